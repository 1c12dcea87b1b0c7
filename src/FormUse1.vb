' Runs the opening screen for a serial-connected probe. On load it opens the port if needed,
' attaches calsHandler, asks the probe for its calibration record and fills the site list.
' calsHandler assembles the 112-byte "C" record, copies its values into shared variables, detaches
' itself and marshals to guiUpdate. guiUpdate enables Begin and bulk read only once calibrations
' have arrived. Bulk read opens a CSV writer, attaches bulkLoadHandler and sends "F". The handler
' writes one line per record until a record that starts with neither "R" nor "E" closes the file.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.IO.Ports
Imports System.Text

Public Class FormUse1

    ''' <summary>
    ''' Values from the most recent bulk record after convToMM, kept for other code in the assembly.
    ''' </summary>
    Friend iAmax As Short
    Friend iAmin As Short

    Friend iBmax As Short
    Friend iBmin As Short

    ''' <summary>
    ''' Created by the bulk-read menu item and closed by bulkLoadHandler when the end record
    ''' arrives.
    ''' </summary>
    Private f As StreamWriter
    ''' <summary>
    ''' Counts bulk-read DataReceived events and is reset to zero when each bulk read starts.
    ''' </summary>
    Private iTimes As Short = 0

    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub FormUse1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ControlBox = False
        Me.MinimizeBox = False

        ' Bulk read and Begin stay disabled until guiUpdate runs, because both need the
        ' calibration data.
        Me.MenuItem4.Enabled = False
        Me.MenuItem8.Enabled = False

        Me.cmbSite.Enabled = True
        Me.txtOp.Enabled = True

        Me.btnBegin.Enabled = False
        Me.lbComplete.Visible = False
        Me.Show()

        ' A comms failure is shown in frmErr, but loading goes on, so the probe is still
        ' contacted.
        Try
            'actual connection is done when the main form loads.  If error on main form we get to this form anyway
            If Not commsOpened Then openComms()
        Catch ex As Exception
            Dim frm As New frmErr()
            frm.Label2.Text = ex.Message
            frm.Show()
        End Try


        contactProbe()
        buildSiteList(cmbSite)

        ' Relies on buildSiteList having filled cmbSite, because an empty list gives Nothing here
        ' and ToString throws.
        strSiteCode = cmbSite.SelectedValue.ToString

        dtReadingsDate = Now
        strReadingsDate = dateToString(dtReadingsDate)

    End Sub

    Private Sub calsHandler(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        'Handler to pick up calibration details
        'Firstly the operator field, numbers of samples, units and internal
        'temperature of probe are picked up and displayed on from
        'the main screeen for the user.

        Static ibuffer2(255) As Byte
        ' Static, so a record that arrives over several events is built up in the same buffer
        ' across calls.
        Static iReceived As Integer

        ' Each read appends at the current count, so the buffer never holds more than 255 bytes.
        iReceived += sPort.Read(ibuffer2, iReceived, 255 - iReceived)
        ' A calibration record may come in pieces; it is read once all 112 bytes are in.
        If Chr(ibuffer2(0)) = "C" AndAlso iReceived < 112 Then Exit Sub
        ' The count is reset before parsing so the next record starts at offset zero; a first byte
        ' other than "C" is handled at once as an error code.
        iReceived = 0
        If Not ibuffer2 Is Nothing Then
            Dim cmp As Char = Chr(ibuffer2(0))
            Dim dCal As Date

            If cmp = "C" Then
                calsRead = True
                intSamples = get4BytesFromInput(ibuffer2, 1)
                strOperator = Chr(ibuffer2(106)) & Chr(ibuffer2(107)) & Chr(ibuffer2(108))
                cUnits = Chr(ibuffer2(105))
                cProbe = get4BytesFromInput(ibuffer2, 101)

                ' Four-byte fields run in steps of 4 from offset 5. For example, AP3 is at 5 + 3 ×
                ' 4 = 17 and BC5 is at 97.
                AP0 = getFromHiLoMed(ibuffer2, 5)
                AP1 = getFromHiLoMed(ibuffer2, 9)
                AP2 = getFromHiLoMed(ibuffer2, 13)
                AP3 = getFromHiLoMed(ibuffer2, 17)
                AP4 = getFromHiLoMed(ibuffer2, 21)
                AP5 = getFromHiLoMed(ibuffer2, 25)

                AC0 = getFromHiLoMed(ibuffer2, 29)
                AC1 = getFromHiLoMed(ibuffer2, 33)
                AC2 = getFromHiLoMed(ibuffer2, 37)
                AC3 = getFromHiLoMed(ibuffer2, 41)
                AC4 = getFromHiLoMed(ibuffer2, 45)
                AC5 = getFromHiLoMed(ibuffer2, 49)

                BP0 = getFromHiLoMed(ibuffer2, 53)
                BP1 = getFromHiLoMed(ibuffer2, 57)
                BP2 = getFromHiLoMed(ibuffer2, 61)
                BP3 = getFromHiLoMed(ibuffer2, 65)
                BP4 = getFromHiLoMed(ibuffer2, 69)
                BP5 = getFromHiLoMed(ibuffer2, 73)

                BC0 = getFromHiLoMed(ibuffer2, 77)
                BC1 = getFromHiLoMed(ibuffer2, 81)
                BC2 = getFromHiLoMed(ibuffer2, 85)
                BC3 = getFromHiLoMed(ibuffer2, 89)
                BC4 = getFromHiLoMed(ibuffer2, 93)
                BC5 = getFromHiLoMed(ibuffer2, 97)

                ' Day, month and year-after-2000 bytes sit at offsets 109, 110 and 111;
                ' out-of-range bytes make New Date throw on the port thread.
                dCal = New Date(ibuffer2(111) + 2000, ibuffer2(110), ibuffer2(109))
                dtCalDate = dCal

                If DateDiff(DateInterval.Day, dCal, Now()) > 365 Then
                    MessageBox.Show(resMgr.GetString("Caldate"))
                End If
                ' Detaching stops later port data from being parsed as calibration. Invoke is
                ' needed because guiUpdate touches controls from the serial event thread.
                RemoveHandler sPort.DataReceived, New System.IO.Ports.SerialDataReceivedEventHandler(AddressOf calsHandler)
                Me.Label2.Invoke(New EventHandler(AddressOf guiUpdate))
            Else
                myBeep()
                Dim cErr As Integer = ibuffer2(0)
                ' A first byte of &HFF means the probe holds no calibration; any other byte is
                ' shown as a character.
                If cErr = &HFF Then
                    MessageBox.Show(resMgr.GetString("Nocals"))
                Else
                    MessageBox.Show(resMgr.GetString("Probeerr") & vbCrLf & cmp)
                End If
            End If
        End If

    End Sub
    Private Sub guiUpdate(ByVal sender As Object, ByVal e As EventArgs)
        Me.MenuItem4.Enabled = True
        Me.MenuItem8.Enabled = True

        Me.Label3.Text = cProbe.ToString

        Me.btnBegin.Enabled = True
        ' Calibrations are saved only on this path, that is, after a complete "C" record.
        saveCals()


    End Sub
    Private Sub contactProbe()
        ' The handler is attached before the request is sent, so the reply is not missed.
        AddHandler sPort.DataReceived, New System.IO.Ports.SerialDataReceivedEventHandler(AddressOf calsHandler)
        If Not connReqCals() Then
            myBeep()
            MessageBox.Show(resMgr.GetString("Noprobe"), "", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End If
    End Sub
    Private Sub bulkLoadHandler(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        Dim ibuffer() As Byte
        Const BYTES_IN_PACKET As Short = 16
        Dim u As Short
        Dim uByte As Encoding = sPort.Encoding
        Dim strTmp As String
        Static strBatch As String = ""
        iTimes += 1

        ' The handler is detached while this batch is parsed, then attached again for the next
        ' batch. A batch may come in pieces; it is parsed once all 256 characters are in.
        strBatch &= sPort.ReadExisting
        ' A batch is 16 records of 16 characters, so parsing waits for at least 256.
        If strBatch.Length < 16 * BYTES_IN_PACKET Then Exit Sub
        strTmp = strBatch
        strBatch = ""
        DisableWait()
        RemoveHandler sPort.DataReceived, New SerialDataReceivedEventHandler(AddressOf Me.bulkLoadHandler)

        ' Starts at 1, so the first 16 characters of every batch are skipped; for example, u = 2
        ' reads characters 32 to 47.
        For u = 1 To 15

            ibuffer = uByte.GetBytes(strTmp.Substring(u * BYTES_IN_PACKET, BYTES_IN_PACKET))
            ' Any other leading byte ends the load. The file is closed, the handler stays detached
            ' and the completion label is shown on the UI thread.
            If Not (Chr(ibuffer(0)) = "R") And Not (Chr(ibuffer(0)) = "E") Then
                f.Close()
                lbComplete.Invoke(New EventHandler(AddressOf showComplete))
                Exit Sub
            Else
                ' Words at offsets 1, 3, 5 and 7 hold A max, A min, B max and B min, which become
                ' one CSV line.
                iAmax = convToMM(getWordFromString2(ibuffer, 1))
                iAmin = convToMM(getWordFromString2(ibuffer, 3))
                iBmax = convToMM(getWordFromString2(ibuffer, 5))
                iBmin = convToMM(getWordFromString2(ibuffer, 7))

                f.WriteLine(iAmax.ToString & "," & iAmin.ToString & "," & iBmax.ToString & "," & iBmin.ToString)

            End If
        Next

        ' Reattached only after all 15 records were valid, so the next batch is read.
        AddHandler sPort.DataReceived, New System.IO.Ports.SerialDataReceivedEventHandler(AddressOf Me.bulkLoadHandler)
        EnableWait()

    End Sub
    Private Sub showComplete(ByVal sender As Object, ByVal e As EventArgs)
        lbComplete.Visible = True
    End Sub
    Private Sub cmbSite_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSite.SelectedIndexChanged

        strSiteCode = cmbSite.SelectedValue.ToString

    End Sub
    Private Sub btnBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBegin.Click
        ' A typed operator replaces the three-character code read from the probe.
        If Not txtOp.Text = "" Then
            strOperator = txtOp.Text
        End If

        ' Reached only after guiUpdate has enabled Begin or MenuItem4.
        frmUse2.Show()
    End Sub
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        shutDown()

    End Sub


    Private Sub MenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        startAgain()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Goes through the same path as the Begin button.
        btnBegin_Click(Me, New EventArgs)

    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click


        iTimes = 0
        Me.lbComplete.Visible = False

        ' For site "S1" this gives "\<device>\BulkReadS1" followed by today as yyyyMMdd and
        ' ".csv", so a second read on the same day overwrites the file.
        Me.f = New StreamWriter("\" & getStorageDeviceName() & "\BulkRead" & strSiteCode & Today.ToString("yyyyMMdd") & ".csv")


        ' Latin-1 gives one character per byte, so the handler gets the probe's bytes back.
        sPort.Encoding = Encoding.GetEncoding(28591)
        Try
            ' The handler is attached before "F" is sent, so the first batch is caught.
            AddHandler sPort.DataReceived, New SerialDataReceivedEventHandler(AddressOf Me.bulkLoadHandler)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        sPort.Write("F" & vbCr) 'get memory population and first 30 records
        wait(0.01)
        EnableWait()


    End Sub
End Class
