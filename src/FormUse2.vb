Option Strict Off
Option Explicit On 
Imports System.IO.Ports
Imports System.Threading
Partial Public Class FormUse2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Shared strCurrentHole As String
    Dim decStart As Decimal
    Dim decEnd As Decimal
    Dim decInterval As Decimal
    Dim bholeStat As Char
    Dim bholeDir As Short
    Dim iCurrentReading As Short
    Dim iCurrentTemp As Short
    Dim decCurrentDepth As Decimal

    Dim dblDiffAllowed As Double = 0.15
    Friend strAmax As String
    Friend strAmin As String

    Friend strBmax As String
    Friend strBmin As String

    Friend dblAmax As Double
    Friend dblAmin As Double
    Friend dblBmax As Double
    Friend dblBmin As Double

    Friend iAmax As Short
    Friend iAmin As Short
    Friend iBmax As Short
    Friend iBmin As Short

    Friend iAReading As Short
    Friend iBReading As Short
    Friend dblAReading As Double
    Friend dblBReading As Double
    Friend dblReading As Double

    Friend bReadingFlag As Char
    Friend Start As Double = 0
    Friend Finish As Double = 0
    Friend alReadings As New ArrayList

    Private dblLastA0 As Double
    Private dblLastB0 As Double
    Dim blnLoading As Boolean = False
    Dim blnStartingHole As Boolean = True
    Private iAxes As Short
    Friend blnLowShown, blnVERYLowShown As Boolean
    Friend sngBattery As Single

#Region "Starting and Ending of Sites/Holes"
    Private Sub FormUse2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ControlBox = False
        Me.MinimizeBox = False

        MenuItem5.Enabled = True
        MenuItem6.Enabled = True

        Try
            ' Any failure while closing is ignored so that loading carries on.
            frmUse1.Close()
        Catch ex As Exception
        End Try
        blnLoading = True ' Prevents the call to cmbTiltplate_SelectedIndexChanged.
        popTiltplateCombo(cmbTiltplate)
        blnLoading = False
        If cmbTiltplate.Items.Count > 0 Then
            cmbTiltplate.SelectedIndex = 0
            cmbTiltplate_SelectedIndexChanged(Me, New System.EventArgs)
        Else
            myBeep()
            MessageBox.Show(resMgr.GetString("Noholes"))
        End If
    End Sub
#End Region

#Region "Reading readings"
    ''' <summary>
    ''' DataReceived fires off the UI thread, so the work is marshalled through a control before any
    ''' control is touched.
    ''' </summary>
    Private Sub commReadingsHandler(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        Label2.Invoke(New System.EventHandler(AddressOf showReading))
    End Sub

    Private Sub showReading(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static bReading(255) As Byte ' Holds the string of data received from the tiltmeter.
        Static iReceived As Integer ' How much of it has come so far.

        Try
            ' Read the string from the communications port.
            iReceived += sPort.Read(bReading, iReceived, 255 - iReceived)
        Catch ex As Exception
            Exit Sub
        End Try
        If bReading Is Nothing Then Exit Sub
        ' An "R" frame may come in pieces; it is handled once its battery byte, 13, is in.
        If Chr(bReading(0)) = "R" AndAlso iReceived < 14 Then Exit Sub
        iReceived = 0

        MenuItem5.Enabled = True
        MenuItem6.Enabled = True
        MenuItem7.Enabled = False ' As a reading has been sucessfully taken.

        ' The first byte flags the frame. Only "R" frames are processed; any other frame leaves
        ' the handler attached and the form unchanged.
        bReadingFlag = Chr(bReading(0))
        If bReadingFlag = "R" Then
            txtA.Text = ""
            txtB.Text = ""

            Dim Avg, aRawReading, bRawReading As Double

            ' The plate cannot be changed once a reading arrives. disableRead enables the list
            ' again when the plate is finished.
            cmbTiltplate.Enabled = False
            ' The A word starts at byte 1 and the B word at byte 3.
            aRawReading = convToVolts(getWordFromString2(bReading, 1))
            bRawReading = convToVolts(getWordFromString2(bReading, 3))

            ' Battery volts come from byte 13 and are clamped to 11.2 to 13. For example, byte 60
            ' gives 65 / 5.12 = 12.70, and byte 0 gives 0.98, which is raised to 11.2.
            sngBattery = ((bReading(13) + 5) / 5.12)
            If sngBattery > 13 Then sngBattery = 13
            If sngBattery < 11.2 Then sngBattery = 11.2

            Avg = average(aRawReading, bRawReading)

            dblReading = applyPolynomial(dummyCrossAxis(Avg))

            ' The handler is detached once an 'R' frame is handled. initReadings attaches it
            ' again, so on the finish-plate path no further reading is taken until another plate
            ' is chosen.
            RemoveHandler sPort.DataReceived, AddressOf commReadingsHandler
            If strAxis = "A" Then
                txtA.Text = dblReading.ToString("##0.000º")
            Else
                txtB.Text = dblReading.ToString("##0.000º")
            End If
            ' Timer counts seconds since midnight. This loop holds the UI thread for 2.5 s with
            ' the reading shown before any message box appears, and ends if midnight passes.
            Start = DateAndTime.Timer
            Finish = Start + 2.50
            Do While DateAndTime.Timer < Finish AndAlso DateAndTime.Timer >= Start
            Loop

            processReading()


        End If
    End Sub
    Private Sub processReading()
        Dim i As Short
        Dim bReading As New Reading 'Use blank Reading object (in procedure) to pick up what is in the index from the collection.
                                    ' Then make alterations if necessary.
        If radA180.Checked = True Then ' Then this would have to be an A180 Reading
            ' The 180 pass must follow a 0 pass that put an entry at this same index, or there is
            ' nothing to fetch.
            bReading = alReadings.Item(iCurrentReading - 1)
            i = 180
            If strAxis = "A" Then
                bReading.A180Reading = dblReading
                ' A plate read on the A axis only is saved with both B values at 0.
                bReading.B0Reading = 0
                bReading.B180Reading = 0
            Else
                bReading.B180Reading = dblReading
            End If
            saveReading(bReading, i) ' Save it into the database.
            faceCheck(bReading)
        Else
            ' This reading, then, is an A0 Reading...
            i = 0
            bReading.Tiltplate = strCurrentHole
            bReading.SeqNo = 1
            bReading.RDate = strReadingsDate
            If strAxis = "A" Then
                bReading.A0Reading = dblReading
                bReading.A180Reading = 0
            Else
                bReading.B0Reading = dblReading
                bReading.B180Reading = 0
            End If
            ' This inserts rather than replaces, so a B0 entry goes in front of the earlier A
            ' entry at index 0.
            alReadings.Insert(iCurrentReading - 1, bReading)
            labAFace.Text = ""
        End If

        Try
            ' Now check whether the hole is finished.....
            decCurrentDepth = 0 ' Set up in init Reading in the array.  Depth 0 at start.
            If radA0.Checked = True Then ' Indicates that this was an A0 reading.....
                If strAxis = "A" Then
                    MessageBox.Show(resMgr.GetString("A0done1"))
                Else
                    MessageBox.Show(resMgr.GetString("B0Done"))
                End If

                ' After a 0-direction reading, the next reading is the 180 direction of the same
                ' axis.
                radA180.Checked = True
                labDir.Text = "(" + strAxis + "180 Dir)"
                initReadings()
                btnRead.Enabled = True
            Else
                ' Ask if you want to read the opposite axis for the next sensor.....
                If iAxes = 2 And strAxis = "A" Then ' We are about to read A-axis again
                    If MessageBox.Show("'A' axis read - now read 'B' axis?", "", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = _
                    Windows.Forms.DialogResult.Yes Then ' This is a B-axis to read.....
                        strAxis = "B"

                        radA0.Checked = True
                        labDir.Text = "(" + strAxis + "0 Dir)"
                        initReadings()

                        enableRead()
                    Else
                        ' We have finished with the hole.
                        MessageBox.Show(resMgr.GetString("Bholedone"))
                        ' The list is emptied and the plate is marked 'Y' before reading is
                        ' disabled.
                        alReadings.Clear()
                        ' We must then set the bhole status to Good ('Y')
                        setBHoleStatus("Y", bReading.Tiltplate, 0)
                        disableRead()

                    End If
                Else
                    ' We have finished with the hole.
                    MessageBox.Show(resMgr.GetString("Bholedone"))
                    alReadings.Clear()
                    ' We must then set the bhole status to Good ('Y')
                    setBHoleStatus("Y", bReading.Tiltplate, 0)
                    disableRead()
                End If
            End If
        Catch ex As Exception
            Dim strInner As String = ""
            ' The inner message is added when there is one, since the outer message alone may not
            ' show the cause.
            If ex.InnerException IsNot Nothing Then strInner = ex.InnerException.Message
            MessageBox.Show("Problem! " + ex.Message + vbCrLf + strInner)
        End Try
    End Sub
#End Region

#Region "Initialize certain values ready to begin readings for each hole"
    Private Sub initReadings()
        decCurrentDepth = 0 ' Set up in init Reading in the array.  Depth 0 at start.
        iCurrentReading = 1
        updateDetails()
        txtA.Text = ""
        txtB.Text = ""
        ' Any earlier subscription goes first, so that each frame is handled once; showReading
        ' removes it per 'R' frame.
        RemoveHandler sPort.DataReceived, AddressOf commReadingsHandler
        AddHandler sPort.DataReceived, AddressOf commReadingsHandler
        EnableWait()
    End Sub
#End Region

#Region "Enabling and disabling of fields and buttons etc"
    Private Sub enableRead()
        MenuItem5.Enabled = True
        MenuItem6.Enabled = True
        btnRead.Enabled = True
        labAFace.Text = ""
    End Sub

    Private Sub disableRead()
        cmbTiltplate.Enabled = True
        MenuItem5.Enabled = True
        MenuItem6.Enabled = True
        btnRead.Enabled = False
    End Sub
#End Region

#Region "read details for tiltplate - mostly Site and Hole data"
    Private Sub readTiltplate(ByVal strHole As String)
        Dim myTiltplate As New Tiltplate(strSiteCode, strHole)
        myTiltplate.read() ' Get this hole's data.
        With myTiltplate

            strProbeType = "H"

            bholeStat = .status
            bholeDir = .currentDir
            iAxes = .Axes


        End With
        ' Every plate starts on the A axis in the 0 direction.
        radA0.Checked = True
        strAxis = "A"
        labDir.Text = "(A0 Dir)"
        initReadings()
    End Sub
#End Region

    Private Sub updateDetails()
        txtReading.Text = iCurrentReading
    End Sub

    ''' <summary>
    ''' Readings in opposite directions should roughly cancel. For example, A0 = 1.250 and A180 =
    ''' -1.180 give a face sum of 0.070, which is compared with icheckDiff.
    ''' </summary>
    Private Sub faceCheck(ByVal aReading As Reading)
        Dim dblAFace As Double
        ' Displays the sum of the positive and negative readings.....
        If strAxis = "A" Then
            dblAFace = aReading.A0Reading + aReading.A180Reading
            labAFace.Text = dblAFace.ToString("##0.000")
        Else
            dblAFace = aReading.B0Reading + aReading.B180Reading
            labAFace.Text = dblAFace.ToString("##0.000")
        End If
        ' This only warns. saveReading has already stored the reading before faceCheck runs.
        If Math.Abs(dblAFace) > icheckDiff Then
            MessageBox.Show(resMgr.GetString("Differ") + icheckDiff.ToString, "", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub
#Region "Functions to manipulate values eg averaging..."
    Private Function average(ByVal iHigh As Short, ByVal iLow As Short) As Double
        average = (iHigh + iLow) / 2
    End Function

    Private Function average(ByVal iHigh As Double, ByVal iLow As Double) As Double
        ' Overload the method to deal with doubles and shorts.....
        average = (iHigh + iLow) / 2
    End Function

    Private Function dummyCrossAxis(ByVal aVolts As Double) As Double
        Dim cCross As Double
        ' Every term is multiplied by 0, so aVolts comes back unchanged.
        cCross = 0 + AC1 * 0 + AC2 * 0 + AC3 * 0 + AC4 * 0 + AC5 * 0
        dummyCrossAxis = aVolts - cCross
    End Function

    ''' <summary>
    ''' This is a fifth-degree polynomial. For example, with AP0 = 0, AP1 = 2 and the rest 0, an
    ''' input of 0.5 gives 1.0.
    ''' </summary>
    Private Function applyPolynomial(ByVal dblValue As Double) As Double
        applyPolynomial = AP0 + AP1 * dblValue + AP2 * dblValue ^ 2 + AP3 * dblValue ^ 3 + AP4 * dblValue ^ 4 + AP5 * dblValue ^ 5
    End Function
#End Region
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        startAgain()
    End Sub
    Private Sub cmbTiltplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTiltplate.SelectedIndexChanged
        If blnLoading = False Then
            ' One date is captured per plate selection, and every reading for that plate shares
            ' it.
            strCurrentHole = cmbTiltplate.SelectedValue.ToString
            dtReadingsDate = Now()
            strReadingsDate = dateToString(dtReadingsDate)
            blnStartingHole = True
            readTiltplate(strCurrentHole)
            enableRead()
        End If
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        shutDown()
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        startAgain()
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim tfrmPrev As New FormPrev
        tfrmPrev.Show()
    End Sub
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        ' Get a single reading.....
        btnRead.Enabled = False
        ' "D" followed by a carriage return asks for one reading, and the reply arrives through
        ' DataReceived. The button stays disabled until the next step enables it.
        sPort.Write("D" & vbCr)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' If you want to step back 1 depth.....
        If MessageBox.Show(resMgr.GetString("Sure?"), "", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
            ' iCurrentReading is not changed here; only the shown values are cleared.
            txtReading.Text = iCurrentReading
            txtA.Text = ""
            txtB.Text = ""
            MessageBox.Show(resMgr.GetString("Makesure"))
        End If
    End Sub

End Class
