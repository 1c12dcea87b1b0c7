Imports System.Data.SqlServerCe

''' <summary>
''' Sites, tiltplates, readings and downloads through DataRoutines, as the screens call it.
''' </summary>
<Collection("Storage card")>
Public Class DataTests

    ''' <summary>
    ''' xUnit makes a new instance per test, so each starts from a fresh database; 2071 reappears in
    ''' the download header.
    ''' </summary>
    Public Sub New()
        StorageCard.freshDatabase()
        cProbe = 2071
    End Sub

    <Fact>
    Public Sub SiteIsSavedReadAmendedAndDeletedWithItsPlatesAndReadings()
        ' Nothing is saved first, so site S1, North bank, with two plates comes from the fresh
        ' database.
        Assert.True(readSite("S1"))
        Assert.Equal("North bank", strSiteName)
        Assert.Equal(2S, intTiltplates)
        strSiteName = "South bank"
        intTiltplates = 3
        saveSite("A")
        ' Blanked so the next read must refill it from the table.
        strSiteName = ""
        Assert.True(readSite("S1"))
        Assert.Equal("South bank", strSiteName)
        Assert.Equal(3S, intTiltplates)

        saveTiltplate("TP1", "North", strProbeType, 1, "N")
        saveReading(New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = "2026-12-01 10:00:00"}, 180)
        deleteSite()
        Assert.Equal("", strSiteName)
        Assert.False(readSite("S1"))
        Assert.Equal(0S, countTiltplates("S1"))
        Assert.Equal(0L, StorageCard.scalar("select count(*) from Reading"))
    End Sub

    <Fact>
    Public Sub TiltplateIsAddedAmendedAndDeleted()
        Assert.True(saveTiltplate("TP1", "North", strProbeType, 1, "N"))
        ' Same key with "A" amends the plate: East and two axes, as read back below.
        Assert.True(saveTiltplate("TP1", "East", strProbeType, 2, "A"))
        Using screen As New Screens
            ' A second insert of TP1 fails and returns False without changing the row.
            Assert.False(saveTiltplate("TP1", "West", strProbeType, 1, "N"))
        End Using
        Dim plate As New Tiltplate("S1", "TP1")
        Assert.True(plate.read())
        Assert.Equal("East", plate.A0Dir)
        Assert.Equal(2S, plate.Axes)
        Assert.Equal(1S, countTiltplates("S1"))
        deleteTiltplate("TP1")
        ' A new instance, since read leaves the fields alone when no row matches.
        Assert.False(New Tiltplate("S1", "TP1").read())
    End Sub

    ''' <summary>
    ''' On a two-axis plate FormUse2 saves the A readings, then the B readings under the same key.
    ''' </summary>
    <Fact>
    Public Sub BReadingsUpdateTheRowOfTheAReadings()
        strReadingsDate = "2026-12-01 10:00:00"
        saveReading(New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = strReadingsDate, .A0Reading = 1.25, .A180Reading = -1.2}, 180)
        ' The A fields are zero here, yet the row keeps 1.25 and -1.2, so the B save leaves the A
        ' columns alone.
        saveReading(New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = strReadingsDate, .B0Reading = 0.5, .B180Reading = -0.45}, 180)
        Dim dr = readData("select A0Reading, A180Reading, B0Reading, B180Reading from Reading")
        Assert.True(dr.Read())
        ' Convert.ToDecimal keeps 15 significant digits of a double, so -1.2 compares exactly.
        Assert.Equal({1.25D, -1.2D, 0.5D, -0.45D}, {dr.GetDecimal(0), dr.GetDecimal(1), dr.GetDecimal(2), dr.GetDecimal(3)})
        Assert.False(dr.Read())
        dr.Close()
    End Sub

    ''' <summary>
    ''' Where the device writes 1,25 for 1.25, a reading and its backup are still stored.
    ''' </summary>
    <Fact>
    Public Sub ReadingAndItsBackupAreStoredUnderADecimalCommaCulture()
        Dim r As New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = "2026-12-01 10:00:00", .A0Reading = 1.25, .A180Reading = -1.2}
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using screen As New Screens
                saveReading(r, 180)
                backupReading(r, 180)
            End Using
        Finally
            ' Restored in Finally so a failed assertion can't leave later tests under de-DE.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' Matching 1.25 as a number shows both tables got the value, not text written as 1,25.
        Assert.Equal(1L, StorageCard.scalar("select count(*) from Reading r, ReadingBackup b where r.A0Reading = 1.25 and b.A0Reading = 1.25 and b.A180Reading = -1.2"))
    End Sub

    <Fact>
    Public Sub DownloadWritesAFilePerPlateOnceAndDeletesTheDownloaded()
        saveTiltplate("TP1", "North", strProbeType, 1, "N")
        saveTiltplate("TP2", "North", strProbeType, 1, "N")
        saveReading(New Reading With {.Tiltplate = "TP1", .SeqNo = 1, .RDate = "2026-12-01 10:00:00", .A0Reading = 1.25, .A180Reading = -1.2}, 180)
        saveReading(New Reading With {.Tiltplate = "TP2", .SeqNo = 1, .RDate = "2026-12-01 10:05:00", .A0Reading = 0.5, .A180Reading = -0.5}, 180)

        downloadReadings("NEW")
        markReadings("NEW")
        Dim files() As String = Directory.GetFiles(StorageCard.CsvFolder)
        Array.Sort(files)
        ' One file for each plate and reading time; the names sort by time, so files(0) is TP1's.
        Assert.Equal({StorageCard.CsvFolder & "/S11202612011000.csv", StorageCard.CsvFolder & "/S11202612011005.csv"}, files)
        Dim lines() As String = File.ReadAllLines(files(0))
        Assert.Equal({"Units = degrees", "Site code = S1", "Site = North bank", "Probe serial no. = 2071", "Operator = JDB"}, lines.Take(5))
        ' writeDataFile's invariant format turns 2026-12-01 10:00:00 into 01/12/2026 , 10:00:00;
        ' the unset B readings print as 0.
        Assert.Equal("TP1 , 01/12/2026 , 10:00:00 , 1.25 , -1.2 , 0 , 0", lines.Last)

        Directory.Delete(StorageCard.CsvFolder, True)
        ' After markReadings nothing is new, so no file is written and the folder stays gone.
        downloadReadings("NEW")
        Assert.False(Directory.Exists(StorageCard.CsvFolder))

        Using screen As New Screens
            deleteReadings("DL")
            ' Both readings carry the mark, so deleteReadings("DL") removes the two and reports
            ' it.
            Assert.Equal({"Deleted 2 readings."}, screen.Texts)
        End Using
        Assert.Equal(0L, StorageCard.scalar("select count(*) from Reading"))
    End Sub

    <Fact>
    Public Sub SqlErrorComesBackAsSqlCeException()
        Assert.Throws(Of SqlCeException)(Function() readData("select EndDepth from Borehole"))
    End Sub

    <Fact>
    Public Sub OpeningWithoutTheDatabaseShowsTheErrorNumberAndMakesNoFile()
        connClose()
        File.Delete(StorageCard.Db)
        Using screen As New Screens
            ' FailIfMissing=True makes Open fail; the single message shown is a positive error
            ' number, and no empty database file is created.
            connOpen()
            Assert.Equal(1, screen.Texts.Count)
            Assert.True(Integer.Parse(screen.Texts(0)) > 0)
        End Using
        Assert.False(File.Exists(StorageCard.Db))
    End Sub

End Class
