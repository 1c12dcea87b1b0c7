Imports System.Data.SqlServerCe
''' <summary>
''' Lists the last reading set for the current borehole, one line per depth.
''' </summary>
Public Class FormPrev

    Friend Shared strBorehole
    Friend dblA0, dblA180, dblB0, dblB180 As Double
    Dim drR As SqlCeDataReader
    Public dblTop, dblInt As Double

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub FormPrev_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        drR = DataRoutines.getLastReadingSet(FormUse2.strCurrentHole)
        showList()
        drR.Close()
        btnBack.Enabled = True
    End Sub

    Private Sub showList()
        Dim dateRdg As DateTime
        Dim s As Short
        ' Argument 5 (depth) comes first, left-aligned with one decimal. The four axis values, in
        ' degrees with three decimals, and the date follow, matching the Label3 header.
        Dim strLine As String = "{5,-5:##0.0} {0,7:##0.000} {1,7:##0.000} {2,7:##0.000} {3,7:##0.000} {4}"
        s = 0
        Do While drR.Read
            ' Columns 2 to 5 of getLastReadingSet hold A0, A180, B0 and B180, and column 8 RealDate.
            dblA0 = drR.GetDecimal(2)
            dblA180 = drR.GetDecimal(3)
            dblB0 = drR.GetDecimal(4)
            dblB180 = drR.GetDecimal(5)
            dateRdg = drR.GetDateTime(8)
            ' Depth is dblTop plus s intervals. A tiltplate has no depth, so both stay 0.
            ListBox1.Items.Add(String.Format(strLine, dblA0, dblA180, dblB0, dblB180, dateRdg.ToString("dd/MM/yy"), dblTop + (s * dblInt)))
            s = s + 1
            ' After the row with ReadingNo 1, the next row restarts at dblTop.
            If drR("ReadingNo") = 1 Then s = 0
        Loop
        If ListBox1.Items.Count = 0 Then ListBox1.Items.Add("There are no previous readings.")
    End Sub

    Private Sub showChart()

    End Sub

    Private Sub FormPrev_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus, MyBase.Load
        txtHole.Text = FormUse2.strCurrentHole
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.Close()
    End Sub
End Class
