Imports System.Globalization
Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' The routines module: the screens, the state they share, their messages and the probe link.
''' </summary>
Module MiscRoutines

    Friend frmWelcome As Form1
    Friend frmSetup1 As FormSet1
    Friend frmSetup2 As FormSet2
    Friend frmUse1 As FormUse1
    Friend frmUse2 As FormUse2

    Friend strSiteCode As String = ""
    Friend strSiteName As String = ""
    Friend strOperator As String = ""
    Friend intTiltplates As Short
    Friend strProbeType As String = "H"
    ''' <summary>
    ''' "A" or "B", the axis being read.
    ''' </summary>
    Friend strAxis As String = "A"
    ''' <summary>
    ''' The largest face sum, in degrees, that passes without a warning.
    ''' </summary>
    Friend icheckDiff As Double = 0.15
    Friend dtReadingsDate As Date
    Friend strReadingsDate As String

    Friend calsRead As Boolean
    Friend intSamples As Integer
    Friend cUnits As Char
    Friend cProbe As Short
    Friend AP0, AP1, AP2, AP3, AP4, AP5 As Single
    Friend AC0, AC1, AC2, AC3, AC4, AC5 As Single
    Friend BP0, BP1, BP2, BP3, BP4, BP5 As Single
    Friend BC0, BC1, BC2, BC3, BC4, BC5 As Single

    Friend resMgr As New Resources.ResourceManager("Tilt_Port.Strings", GetType(MiscRoutines).Assembly)

    Friend sPort As SerialPort
    Friend commsOpened As Boolean

#Region "Screens"
    Friend Sub setupSetupForm()
        frmSetup1 = New FormSet1
        frmSetup2 = New FormSet2
        frmSetup1.Show()
    End Sub

    Friend Sub setupUserForm()
        frmUse1 = New FormUse1
        frmUse2 = New FormUse2
        frmUse1.Show()
    End Sub

    Friend Sub setupDumpForm()
        Dim frmDump As New FormDump1
        frmDump.Show()
    End Sub

    ''' <summary>
    ''' Closes every screen but the welcome screen and the probe link, and shows the welcome screen.
    ''' </summary>
    Friend Sub startAgain()
        For Each frm As Form In New ArrayList(Application.OpenForms)
            If frm IsNot frmWelcome Then frm.Close()
        Next
        closeComms()
        frmWelcome.Show()
    End Sub

    Friend Sub shutDown()
        connClose()
        closeComms()
        Application.Exit()
    End Sub
#End Region

#Region "Messages"
    Friend Sub myBeep()
        Beep()
    End Sub

    Friend Sub EnableWait()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Friend Sub DisableWait()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Holds the screen for the given seconds.
    ''' </summary>
    Friend Sub wait(ByVal dblSeconds As Double)
        Thread.Sleep(CInt(dblSeconds * 1000))
    End Sub

    ''' <summary>
    ''' Text that sorts as it reads, and that Date.Parse reads back in any culture.
    ''' </summary>
    Friend Function dateToString(ByVal dtValue As Date) As String
        Return dtValue.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "Probe link"
    ''' <summary>
    ''' A new port each time, so the handlers of closed screens go with the old one.
    ''' </summary>
    Friend Sub openComms()
        sPort = New SerialPort("COM1", 9600)
        sPort.Open()
        commsOpened = True
    End Sub

    Friend Sub closeComms()
        If sPort IsNot Nothing AndAlso sPort.IsOpen Then sPort.Close()
        commsOpened = False
    End Sub

    Friend Sub commSend(ByVal strText As String)
        sPort.Write(strText)
    End Sub

    ''' <summary>
    ''' Asks the probe for its calibration record; False when the port can't take the request.
    ''' </summary>
    Friend Function connReqCals() As Boolean
        Try
            commSend("C" & vbCr)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Four bytes from iStart, high byte first.
    ''' </summary>
    Friend Function get4BytesFromInput(ByVal bytes() As Byte, ByVal iStart As Integer) As Long
        Return (CLng(bytes(iStart)) << 24) Or (CLng(bytes(iStart + 1)) << 16) Or (CLng(bytes(iStart + 2)) << 8) Or bytes(iStart + 3)
    End Function

    ''' <summary>
    ''' A coefficient: an IEEE single from iStart, high byte first.
    ''' </summary>
    Friend Function getFromHiLoMed(ByVal bytes() As Byte, ByVal iStart As Integer) As Single
        Dim value() As Byte = {bytes(iStart + 3), bytes(iStart + 2), bytes(iStart + 1), bytes(iStart)}
        If Not BitConverter.IsLittleEndian Then Array.Reverse(value)
        Return BitConverter.ToSingle(value, 0)
    End Function

    ''' <summary>
    ''' A 16-bit word from iStart, high byte first.
    ''' </summary>
    Friend Function getWordFromString2(ByVal bytes() As Byte, ByVal iStart As Integer) As Integer
        Return bytes(iStart) * 256 + bytes(iStart + 1)
    End Function

    ''' <summary>
    ''' A count in volts: 32768 is 0 V, and the full span is -5 V to +5 V.
    ''' </summary>
    Friend Function convToVolts(ByVal iCount As Integer) As Double
        Return (iCount - 32768) * 5 / 32768
    End Function

    Friend Function convToMM(ByVal iCount As Integer) As Short
        Return CShort(iCount - 32768)
    End Function
#End Region

#Region "Lists"
    Friend Function buildSiteList(ByVal cmbSite As ComboBox) As Boolean
        Dim drSites As SqlServerCe.SqlCeDataReader = readData("select SiteCode, SiteName from Site order by SiteCode")
        buildSiteList = build_combo(drSites, cmbSite)
        drSites.Close()
    End Function

    Friend Function popTiltplateCombo(ByVal cmbTiltplate As ComboBox) As Boolean
        Dim drPlates As SqlServerCe.SqlCeDataReader = newCommand("select TiltplateNo, TiltplateNo from Tiltplate where SiteCode = @p0 order by TiltplateNo", strSiteCode).ExecuteReader()
        popTiltplateCombo = build_combo(drPlates, cmbTiltplate)
        drPlates.Close()
    End Function
#End Region

End Module
