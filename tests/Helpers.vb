Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests use /Storage Card, as the program does: what the machine holds there is kept aside
''' while they run, and put back.
''' </summary>
Public Class StorageCard
    Implements IDisposable
    Friend Const Db As String = "/Storage Card/DB_Tiltport.sdf"
    Friend Const CsvFolder As String = "/Storage Card/CSV Files"

    Public Sub New()
        Directory.CreateDirectory("/Storage Card")
        If File.Exists(Db) Then File.Move(Db, Db & ".kept")
        If Directory.Exists(CsvFolder) Then Directory.Move(CsvFolder, CsvFolder & ".kept")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        connClose()
        If File.Exists(Db) Then File.Delete(Db)
        If Directory.Exists(CsvFolder) Then Directory.Delete(CsvFolder, True)
        If File.Exists(Db & ".kept") Then File.Move(Db & ".kept", Db)
        If Directory.Exists(CsvFolder & ".kept") Then Directory.Move(CsvFolder & ".kept", CsvFolder)
    End Sub

    ''' <summary>
    ''' A new database made from the schema, opened as the program opens it, with the site S1.
    ''' </summary>
    Friend Shared Sub freshDatabase()
        connClose()
        If File.Exists(Db) Then File.Delete(Db)
        If Directory.Exists(CsvFolder) Then Directory.Delete(CsvFolder, True)
        Using conn As New SqliteConnection("Data Source=" & Db)
            conn.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")), conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        connOpen()
        strSiteCode = "S1"
        strSiteName = "North bank"
        strOperator = "JDB"
        intTiltplates = 2
        saveSite("N")
    End Sub

    Friend Shared Function scalar(ByVal strSql As String) As Object
        Dim dr = readData(strSql)
        dr.Read()
        scalar = dr.Item(0)
        dr.Close()
    End Function
End Class

<CollectionDefinition("Storage card")>
Public Class StorageCardCollection
    Implements ICollectionFixture(Of StorageCard)
End Class

''' <summary>
''' Answers the message boxes that the program shows while a test runs, and keeps their texts;
''' closes every screen at the end.
''' </summary>
Friend Class Screens
    Implements IDisposable
    Friend ReadOnly Texts As New List(Of String)
    Friend Answer As DialogResult = DialogResult.OK
    Private WithEvents myTimer As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub answerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs) Handles myTimer.Tick
        For Each frm As Form In New ArrayList(Application.OpenForms)
            If frm.GetType.Name = "MessageBoxForm" AndAlso frm.DialogResult = DialogResult.None Then
                Texts.Add(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
                frm.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the screens until done is true, or the seconds are over.
    ''' </summary>
    Friend Function pumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim dtUntil As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < dtUntil
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' The probe's file, as the probe stand-in reads it, with a calibration of ten days ago whose
    ''' A polynomial is 6 degrees a volt, and the records of its memory.
    ''' </summary>
    Friend Sub setProbe(ByVal iACount As Integer, ByVal iBCount As Integer, Optional ByVal strMemory As String = "")
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "tiltport-probe.txt")
        File.WriteAllLines(strFile, {"ProbeNo = 2071", "Operator = JDB", "Units = D", "CalDate = " & Today.AddDays(-10).ToString("yyyy-MM-dd"), "Samples = 50",
                                     "AP = 0 6 0 0 0 0", "AC = 0 0 0 0 0 0", "BP = 0 6 0 0 0 0", "BC = 0 0 0 0 0 0",
                                     "ACount = " & iACount, "BCount = " & iBCount, "Battery = 60", "Memory = " & strMemory})
        Environment.SetEnvironmentVariable("TILTPORT_PROBE", strFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        myTimer.Dispose()
        For Each frm As Form In New ArrayList(Application.OpenForms)
            frm.Close()
        Next
        closeComms()
    End Sub
End Class
