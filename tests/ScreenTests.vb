''' <summary>
''' The screens as the operator uses them, with the probe stand-in answering on the serial port.
''' </summary>
<Collection("Storage card")>
Public Class ScreenTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own Screens: its timer answers any message box the test raises and
    ''' records the text, and Dispose closes what the test left open.
    ''' </summary>
    Private ReadOnly screen As New Screens

    Public Sub New()
        StorageCard.freshDatabase()
        screen.setProbe(34406, 34734)
    End Sub

    ''' <summary>
    ''' All open forms and the serial port are closed here, so the next test finds the welcome
    ''' screen and port in their starting state.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        screen.Dispose()
    End Sub

    <Fact>
    Public Sub WelcomeScreenShowsTheVersionAndEnablesTheModesOnceTheDatabaseOpens()
        Dim frm As New Form1
        frm.Show()
        ' The label is read straight after Show, so the version text is set on loading the form.
        Assert.Equal("Version 1.0.0", frm.labVersion.Text)
        Assert.True(frm.radUser.Enabled AndAlso frm.radSetup.Enabled)
    End Sub

    <Fact>
    Public Sub GoNeedsAModeAndStartAgainComesBackToTheWelcomeScreen()
        Dim frm As New Form1
        frm.Show()
        ' With neither mode checked, Go raises one message box; the timer answers it, and Texts
        ' must then hold exactly that one text.
        frm.btnGo.PerformClick()
        Assert.Equal({"Choose User or Setup."}, screen.Texts)
        frm.radSetup.Checked = True
        frm.btnGo.PerformClick()
        Assert.True(frmSetup1.Visible)
        ' After this item the setup screen must be disposed and the welcome form must be the only
        ' form still open.
        frmSetup1.MenuItem7.PerformClick()
        Assert.True(frmSetup1.IsDisposed)
        Assert.Equal({frm}, Application.OpenForms.Cast(Of Form))
    End Sub

    <Fact>
    Public Sub UserModeShowsTheProbeAndStoresItsCalibration()
        setupUserForm()
        ' The Begin button enables only after the probe answers on the port, so pumpUntil keeps
        ' the message loop running to let the port events and the timer ticks arrive.
        Assert.True(screen.pumpUntil(Function() frmUse1.btnBegin.Enabled))
        Assert.Equal("2071", frmUse1.Label3.Text)
        ' count(*) comes back from SQLite as a 64-bit value, hence 1L; one row means the probe's
        ' calibration was stored once.
        Assert.Equal(1L, StorageCard.scalar("select count(*) from Calibration where ProbeNo = 2071 and Units = 'D'"))
    End Sub

    ''' <summary>
    ''' A one-axis plate: the A0 reading, then, with the probe turned round, the A180 reading.
    ''' 34406 and 34734 are 0.2499 V and 0.3000 V, whose mean at 6 degrees a volt is 1.650.
    ''' The plate is chosen after the screen opens on TP0, and the port still has one handler.
    ''' </summary>
    <Fact>
    Public Sub ReadingsOfAOneAxisPlateAreSavedAndThePlateMarkedRead()
        ' Two plates exist so that index 1 of the plate list is TP1.
        saveTiltplate("TP0", "North", strProbeType, 1, "N")
        saveTiltplate("TP1", "North", strProbeType, 1, "N")
        setBHoleStatus("N", "TP1", 0)
        setupUserForm()
        Assert.True(screen.pumpUntil(Function() frmUse1.btnBegin.Enabled))
        frmUse1.btnBegin.PerformClick()
        frmUse2.cmbTiltplate.SelectedIndex = 1
        ' The port's private event field is read by reflection; a single entry in its invocation
        ' list means that changing the plate did not add a second DataReceived handler.
        Dim handlers As [Delegate] = sPort.GetType.GetField("DataReceivedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(sPort)
        Assert.Single(handlers.GetInvocationList())

        frmUse2.btnRead.PerformClick()
        ' Waiting for the first message box makes sure the A0 reading is stored before the second
        ' Read starts.
        Assert.True(screen.pumpUntil(Function() screen.Texts.Count = 1))
        Assert.StartsWith("A0 reading taken.", screen.Texts(0))
        ' Each count is as far below 32768 as the first counts were above it (32768 − 31130 = 1638
        ' = 34406 − 32768), so A180 comes out as −1.650.
        screen.setProbe(31130, 30802)
        frmUse2.btnRead.PerformClick()
        Assert.True(screen.pumpUntil(Function() screen.Texts.Count = 2))
        ' The two readings are equal and opposite, and the face label is expected to show 0.000.
        Assert.Equal("-1.650º", frmUse2.txtA.Text)
        Assert.Equal("0.000", frmUse2.labAFace.Text)
        Assert.Equal("This tiltplate is done.", screen.Texts(1))

        Dim dr = readData("select A0Reading, A180Reading, B0Reading, B180Reading from Reading")
        dr.Read()
        ' The B columns stay 0 on a one-axis plate; values are rounded to three places before
        ' comparing.
        Assert.Equal({1.65D, -1.65D, 0D, 0D}, {dr.GetDecimal(0), dr.GetDecimal(1), dr.GetDecimal(2), dr.GetDecimal(3)}.Select(Function(d) Math.Round(d, 3)))
        dr.Close()
        Assert.Equal("Y", StorageCard.scalar("select ReadOK from Tiltplate where TiltplateNo = 'TP1'").ToString)
    End Sub

    ''' <summary>
    ''' Bulk read writes a line a record of the probe's memory, the counts above 127 a byte read as
    ''' sent; a second dump that day, of more records than one batch holds, replaces the file.
    ''' </summary>
    <Fact>
    Public Sub BulkReadWritesTheProbesMemoryToTheSitesFileOfTheDay()
        ' The file is named by site code and today's date, so a file already made that day is kept
        ' here and restored in Finally.
        Dim strFile As String = "/Storage Card/BulkReadS1" & Today.ToString("yyyyMMdd") & ".csv"
        Dim kept() As Byte = If(File.Exists(strFile), File.ReadAllBytes(strFile), Nothing)
        Try
            ' Three records of four counts each; each value is written as count − 32768, for
            ' example 32868 gives 100, 65535 gives 32767 and 0 gives −32768.
            screen.setProbe(34406, 34734, "32868 32668 32768 32768, 33768 31768 32769 32767, 32768 32768 65535 0")
            setupUserForm()
            Assert.True(screen.pumpUntil(Function() frmUse1.btnBegin.Enabled))
            frmUse1.MenuItem8.PerformClick()
            Assert.True(screen.pumpUntil(Function() frmUse1.lbComplete.Visible))
            ' Each memory record becomes exactly one CSV line, in probe order.
            Assert.Equal({"100,-100,0,0", "1000,-1000,1,-1", "0,0,32767,-32768"}, File.ReadAllLines(strFile))

            screen.setProbe(34406, 34734, String.Join(",", Enumerable.Repeat("32868 32668 32768 32768", 16)))
            frmUse1.MenuItem8.PerformClick()
            ' Straight after the click the completion label is hidden, which shows that the second
            ' dump reset it.
            Assert.False(frmUse1.lbComplete.Visible)
            Assert.True(screen.pumpUntil(Function() frmUse1.lbComplete.Visible))
            ' Only 16 lines, not 19, so the second dump replaced the file instead of adding to it.
            Assert.Equal(Enumerable.Repeat("100,-100,0,0", 16), File.ReadAllLines(strFile))
        Finally
            If kept Is Nothing Then File.Delete(strFile) Else File.WriteAllBytes(strFile, kept)
        End Try
    End Sub

    ''' <summary>
    ''' A new site needs its plate count, and an amended site is always the one that was read.
    ''' </summary>
    <Fact>
    Public Sub SiteScreenSavesAFilledInSiteAndAmendsOnlyTheSiteThatWasRead()
        ' A second site S0 is saved first so that the site list holds two entries.
        strSiteCode = "S0"
        strSiteName = "Alpha"
        saveSite("N")
        setupSetupForm()
        frmSetup1.radNew.Checked = True
        frmSetup1.txtSiteCode.Text = "S2"
        frmSetup1.txtSiteName.Text = "Quarry"
        ' An empty plate count blocks the save, and only the fill-in message appears.
        frmSetup1.txtTiltPlates.Text = ""
        frmSetup1.btnSetSave.PerformClick()
        Assert.Equal({"Please fill in every field."}, screen.Texts)

        setupSetupForm()
        frmSetup1.radChange.Checked = True
        frmSetup1.cmbSite.SelectedValue = "S1"
        frmSetup1.btnRead.PerformClick()
        ' The No answer applies to the question raised by switching to New, so the screen must
        ' stay in Change mode.
        screen.Answer = DialogResult.No
        frmSetup1.radNew.Checked = True
        Assert.True(frmSetup1.radChange.Checked)
        frmSetup1.txtSiteName.Text = "South bank"
        frmSetup1.btnSetSave.PerformClick()
        Assert.Equal("South bank", StorageCard.scalar("select SiteName from Site where SiteCode = 'S1'"))
        ' Choosing S0 without pressing Read must not retarget the save; S1 is amended again and S0
        ' keeps the name Alpha.
        frmSetup1.cmbSite.SelectedValue = "S0"
        frmSetup1.btnSetSave.PerformClick()
        Assert.Equal("Alpha", StorageCard.scalar("select SiteName from Site where SiteCode = 'S0'"))
    End Sub

    ''' <summary>
    ''' A site of three plates: each new plate counts, Amend loads the chosen plate, a delete gives
    ''' its place back, and after the last plate the screen shows the first.
    ''' </summary>
    <Fact>
    Public Sub PlateScreenCountsAmendsAndDeletesPlatesUntilTheSiteHasThemAll()
        intTiltplates = 3
        setupSetupForm()
        frmSetup2.Show()
        ' Each call names a plate, gives it the direction North and saves it.
        Dim add = Sub(strPlate As String)
                      frmSetup2.txtTiltplate.Text = strPlate
                      frmSetup2.txtA0Dir.Text = "North"
                      frmSetup2.btnSave.PerformClick()
                  End Sub
        add("TP1")
        add("TP2")
        ' Amend with nothing chosen loads the first plate, TP1, so the save below changes its
        ' direction.
        frmSetup2.btnAmend.PerformClick()
        frmSetup2.txtA0Dir.Text = "East"
        frmSetup2.btnSave.PerformClick()
        Dim plate As New Tiltplate("S1", "TP1")
        plate.read()
        Assert.Equal("East", plate.A0Dir)

        frmSetup2.btnAmend.PerformClick()
        frmSetup2.cmbTiltplate.SelectedValue = "TP2"
        ' Deleting TP2 leaves one plate, so TP3 makes two and TP4 the third, which completes the
        ' site.
        frmSetup2.btnDelete.PerformClick()
        add("TP3")
        Assert.Equal("Tiltplate saved.", screen.Texts.Last)
        add("TP4")
        Assert.Equal("All the tiltplates of this site are set up.", screen.Texts.Last)
        ' Once the site is complete, the screen shows the first plate again with its amended
        ' direction.
        Assert.Equal({"TP1", "East"}, {frmSetup2.cmbTiltplate.SelectedValue, frmSetup2.txtA0Dir.Text})
    End Sub

    <Fact>
    Public Sub PlateScreenOfASiteWithAllItsPlatesShowsTheFirstAndDeletesTheLast()
        intTiltplates = 1
        saveTiltplate("TP1", "North", strProbeType, 2, "N")
        setupSetupForm()
        frmSetup2.Show()
        ' A site already holding all its plates opens on the existing plate and its two axes.
        Assert.Equal({"North", "2"}, {frmSetup2.txtA0Dir.Text, frmSetup2.nudAxes2.Text})
        frmSetup2.btnDelete.PerformClick()
        Assert.Equal(0S, countTiltplates("S1"))
        ' A second delete on the now empty site must not fail; Amend then reports that the plate
        ' is not set up and shows the entry box again.
        frmSetup2.btnDelete.PerformClick()
        frmSetup2.btnAmend.PerformClick()
        Assert.Equal("This tiltplate is not set up.", screen.Texts.Last)
        Assert.True(frmSetup2.txtTiltplate.Visible)
    End Sub

    <Fact>
    Public Sub RegisteringAFobShowsBothMessagesThenOK()
        setupSetupForm()
        frmSetup1.mnuRegFob.PerformClick()
        ' Registration finishes asynchronously; the OK button appears only after both messages are
        ' shown.
        Assert.True(screen.pumpUntil(Function() frmSetup1.btnOK.Visible))
        Assert.True(frmSetup1.txtFobMess.Visible AndAlso frmSetup1.txtFobMess2.Visible)
    End Sub

    <Fact>
    Public Sub PreviousReadingsListsYesterdaysReadingsOfThePlate()
        ' Readings 8 days ago, yesterday and today; A0 is iDays + 0.25, so only yesterday's row,
        ' with 1.250, is expected in the list.
        For Each iDays As Integer In {8, 1, 0}
            dtReadingsDate = Now.AddDays(-iDays)
            saveReading(New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = dateToString(dtReadingsDate), .A0Reading = iDays + 0.25, .A180Reading = -1.2, .B0Reading = 0.5, .B180Reading = -0.45}, 180)
        Next
        ' The previous-readings screen takes its plate from this shared field when it opens.
        FormUse2.strCurrentHole = "TP1"
        Dim prev As New FormPrev
        prev.Show()
        Assert.Equal({"0.0     1.250  -1.200   0.500  -0.450 " & Today.AddDays(-1).ToString("dd/MM/yy")}, prev.ListBox1.Items.Cast(Of String))
        Assert.Equal("TP1", prev.txtHole.Text)

        ' TP2 has no readings, so the list holds the single notice.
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
        ' A BindingContext is needed for SelectedValue to work on a combo that belongs to no form.
        Dim cmb As New ComboBox With {.BindingContext = New BindingContext}
        Assert.True(buildSiteList(cmb))
        ' Alpha is listed first though it was saved second, and the first entry's code becomes the
        ' selected value.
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
        ' Counts span 10 V from −5 V over 65536 steps: 32768 is 0 V, and 49152 is 49152 / 65536 ×
        ' 10 − 5 = 2.5 V.
        Assert.Equal({-5.0, 0.0, 2.5}, {convToVolts(0), convToVolts(32768), convToVolts(49152)})
        ' Millimetres are the count minus 32768: 34406 gives 1638 and 30000 gives −2768.
        Assert.Equal({1638S, -2768S}, {convToMM(34406), convToMM(30000)})
    End Sub

End Class
