Imports System.Data.SqlServerCe
''' <summary>
''' Lists the last reading set for the current borehole, one line per depth.
''' </summary>
Public Class FormPrev

    Friend Shared strBorehole
    Friend iA0, iA180, iB0, iB180 As Short
    Dim drR As SqlCeDataReader
    Public dblTop, dblInt As Double

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub FormPrev_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strStatement As String = "select EndDepth,Interval from Borehole where SiteCode = '" + Replace(MiscRoutines.strSiteCode, "'", "''") + "' and BoreholeNo = '" + Replace(FormUse2.strCurrentHole, "'", "''") + "'"
        drR = DataRoutines.readData(strStatement)
        drR.Read()
        dblTop = drR.GetDecimal(0)
        dblInt = drR.GetDecimal(1)
        drR.Close()

        drR = DataRoutines.getLastReadingSet(FormUse2.strCurrentHole)
        showList()
        drR.Close()
        btnBack.Enabled = True
    End Sub

    Private Sub showList()
        Dim dateRdg As DateTime
        Dim s As Short
        ' Argument 5 (depth) comes first, left-aligned with one decimal. The four axis values and
        ' the date follow, matching the Label3 header.
        Dim strLine As String = "{5,-5:##0.0} {0,4:####0} {1,4:####0} {2,4:####0} {3,4:####0} {4}"
        s = 0
        Do While drR.Read
            ' Each axis is the mean of two columns divided by 100, stored as a Short. For example,
            ' 1234 and 1250 give 12.42, shown as 12.
            iA0 = (drR.GetDecimal(2) / 100 + drR.GetDecimal(3) / 100) / 2
            iA180 = (drR.GetDecimal(4) / 100 + drR.GetDecimal(5) / 100) / 2
            iB0 = (drR.GetDecimal(6) / 100 + drR.GetDecimal(7) / 100) / 2
            iB180 = (drR.GetDecimal(8) / 100 + drR.GetDecimal(9) / 100) / 2
            dateRdg = drR.GetDateTime(13)
            ' Depth is EndDepth plus s intervals. With 20.0 and 0.5, s = 2 gives 21.0.
            ListBox1.Items.Add(String.Format(strLine, iA0, iA180, iB0, iB180, dateRdg.ToString("dd/MM/yy"), dblTop + (s * dblInt)))
            s = s + 1
            ' After the row with ReadingNo 1, the next row restarts at the EndDepth value.
            If drR("ReadingNo") = 1 Then s = 0
        Loop
        If ListBox1.Items.Count = 0 Then ListBox1.Items.Add("There are no previous readings.")
    End Sub

    Private Sub showChart()

    End Sub

    Private Sub FormPrev_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        txtHole.Text = FormUse2.strCurrentHole
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.Close()
    End Sub
End Class
