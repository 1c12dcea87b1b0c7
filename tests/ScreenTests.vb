''' <summary>
''' The screens as the operator uses them, with the probe stand-in answering on the serial port.
''' </summary>
<Collection("Storage card")>
Public Class ScreenTests
    Implements IDisposable
    Private ReadOnly screen As New Screens

    Public Sub New()
        StorageCard.freshDatabase()
        screen.setProbe(34406, 34734)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        screen.Dispose()
    End Sub

    <Fact>
    Public Sub WelcomeScreenShowsTheVersionAndEnablesTheModesOnceTheDatabaseOpens()
        Dim frm As New Form1
        frm.Show()
        Assert.Equal("Version 1.0.0", frm.labVersion.Text)
        Assert.True(frm.radUser.Enabled AndAlso frm.radSetup.Enabled)
    End Sub

    <Fact>
    Public Sub GoNeedsAModeAndStartAgainComesBackToTheWelcomeScreen()
        Dim frm As New Form1
        frm.Show()
        frm.btnGo.PerformClick()
        Assert.Equal({"Choose User or Setup."}, screen.Texts)
        frm.radSetup.Checked = True
        frm.btnGo.PerformClick()
        Assert.True(frmSetup1.Visible)
        frmSetup1.MenuItem7.PerformClick()
        Assert.True(frmSetup1.IsDisposed)
        Assert.Equal({frm}, Application.OpenForms.Cast(Of Form))
    End Sub

    <Fact>
    Public Sub UserModeShowsTheProbeAndStoresItsCalibration()
        setupUserForm()
        Assert.True(screen.pumpUntil(Function() frmUse1.btnBegin.Enabled))
        Assert.Equal("2071", frmUse1.Label3.Text)
        Assert.Equal(1L, StorageCard.scalar("select count(*) from Calibration where ProbeNo = 2071 and Units = 'D'"))
    End Sub

    ''' <summary>
    ''' A one-axis plate: the A0 reading, then, with the probe turned round, the A180 reading.
    ''' 34406 and 34734 are 0.2499 V and 0.3000 V, whose mean at 6 degrees a volt is 1.650.
    ''' </summary>
    <Fact>
    Public Sub ReadingsOfAOneAxisPlateAreSavedAndThePlateMarkedRead()
        saveTiltplate("TP1", "North", strProbeType, 1, "N")
        setBHoleStatus("N", "TP1", 0)
        setupUserForm()
        Assert.True(screen.pumpUntil(Function() frmUse1.btnBegin.Enabled))
        frmUse1.btnBegin.PerformClick()

        frmUse2.btnRead.PerformClick()
        Assert.True(screen.pumpUntil(Function() screen.Texts.Count = 1))
        Assert.StartsWith("A0 reading taken.", screen.Texts(0))
        screen.setProbe(31130, 30802)
        frmUse2.btnRead.PerformClick()
        Assert.True(screen.pumpUntil(Function() screen.Texts.Count = 2))
        Assert.Equal("-1.650º", frmUse2.txtA.Text)
        Assert.Equal("0.000", frmUse2.labAFace.Text)
        Assert.Equal("This tiltplate is done.", screen.Texts(1))

        Dim dr = readData("select A0Reading, A180Reading, B0Reading, B180Reading from Reading")
        dr.Read()
        Assert.Equal({1.65D, -1.65D, 0D, 0D}, {dr.GetDecimal(0), dr.GetDecimal(1), dr.GetDecimal(2), dr.GetDecimal(3)}.Select(Function(d) Math.Round(d, 3)))
        dr.Close()
        Assert.Equal("Y", StorageCard.scalar("select ReadOK from Tiltplate").ToString)
    End Sub

    <Fact>
    Public Sub RegisteringAFobShowsBothMessagesThenOK()
        setupSetupForm()
        frmSetup1.mnuRegFob.PerformClick()
        Assert.True(screen.pumpUntil(Function() frmSetup1.btnOK.Visible))
        Assert.True(frmSetup1.txtFobMess.Visible AndAlso frmSetup1.txtFobMess2.Visible)
    End Sub

    <Fact>
    Public Sub PreviousReadingsListsYesterdaysReadingsOfThePlate()
        For Each iDays As Integer In {8, 1, 0}
            dtReadingsDate = Now.AddDays(-iDays)
            saveReading(New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = dateToString(dtReadingsDate), .A0Reading = iDays + 0.25, .A180Reading = -1.2, .B0Reading = 0.5, .B180Reading = -0.45}, 180)
        Next
        FormUse2.strCurrentHole = "TP1"
        Dim prev As New FormPrev
        prev.Show()
        Assert.Equal({"0.0     1.250  -1.200   0.500  -0.450 " & Today.AddDays(-1).ToString("dd/MM/yy")}, prev.ListBox1.Items.Cast(Of String))
        Assert.Equal("TP1", prev.txtHole.Text)

        FormUse2.strCurrentHole = "TP2"
        prev = New FormPrev
        prev.Show()
        Assert.Equal({"There are no previous readings."}, prev.ListBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub SiteListFillsTheComboWithNamesAndCodes()
        strSiteCode = "S0"
        strSiteName = "Alpha"
        saveSite("N")
        Dim cmb As New ComboBox With {.BindingContext = New BindingContext}
        Assert.True(buildSiteList(cmb))
        Assert.Equal({"Alpha", "North bank"}, cmb.Items.Cast(Of Object).Select(Function(o) cmb.GetItemText(o)))
        Assert.Equal("S0", cmb.SelectedValue)
    End Sub

    <Fact>
    Public Sub DecodersReadBackARecordBuiltByHand()
        ' 4-byte count 16909060, the single 1.5 and -6.25, and the word 34406, high byte first.
        Dim rec() As Byte = {&H43, 1, 2, 3, 4, &H3F, &HC0, 0, 0, &HC0, &HC8, 0, 0, &H86, &H66}
        Assert.Equal(16909060L, get4BytesFromInput(rec, 1))
        Assert.Equal(1.5F, getFromHiLoMed(rec, 5))
        Assert.Equal(-6.25F, getFromHiLoMed(rec, 9))
        Assert.Equal(34406, getWordFromString2(rec, 13))
        Assert.Equal({-5.0, 0.0, 2.5}, {convToVolts(0), convToVolts(32768), convToVolts(49152)})
        Assert.Equal({1638S, -2768S}, {convToMM(34406), convToMM(30000)})
    End Sub

End Class
