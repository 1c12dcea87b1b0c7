' Handles SQL Server CE data access for sites, tiltplates and readings, and writes the CSV file
' headers. One module-level connection and one shared SqlCeCommand serve every query, so connOpen
' must succeed before commExec or readData can run. Callers close the readers they get back.
' Readings go in through saveReading, and backupReading keeps a copy in ReadingBackup until
' clearBackup drops it; deleteInterrupted uses that copy to remove an unfinished set.
' downloadReadings passes readings chosen by mode to writeDataFile, and markReadings and
' deleteReadings then flag or purge them.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Globalization

Partial Module DataRoutines
    ''' <summary>
    ''' Created by connOpen and released by connClose; objCmd is bound to it.
    ''' </summary>
    Private objConn As SqlCeConnection
    ''' <summary>
    ''' Holds the most recent reader from readData and is overwritten on each call, so it does not
    ''' track earlier readers.
    ''' </summary>
    Private drCE As SqlCeDataReader
    ''' <summary>
    ''' The current CSV output; writeHeader closes any previous file before opening the next one.
    ''' </summary>
    Private aFile As StreamWriter
    Private objCmd As New SqlCeCommand
    Dim lastDate As Date = Date.Parse("Jan 1,1900")
    ''' <summary>
    ''' Compared with the plate number in writeHeader; a different plate restarts the file counter.
    ''' </summary>
    Dim lastHole As String = ""
    ''' <summary>
    ''' Counter embedded in CSV file names; it is reset to 0 and then incremented, so the first file
    ''' for a new plate uses 1.
    ''' </summary>
    Dim iHoleFileNo As Int16 = 0
    ''' <summary>
    ''' Fixed en-US culture with user overrides off, so numbers and dates written into SQL text use
    ''' a period and a month-first layout whatever the device locale.
    ''' </summary>
    Dim cultureUS As New CultureInfo("en-US", False)
    Dim storageDevice As String = ""
    ''' <summary>
    ''' Probes for the \SD Card folder; when it is absent, the result is Storage Card without
    ''' checking that this folder exists. Both the connection string and the CSV path use this name.
    ''' </summary>
    Friend Function getStorageDeviceName() As String
        Dim strName As String = ""

        If IO.Directory.Exists("\SD Card") Then
            strName = "SD Card"
        Else
            strName = "Storage Card"
        End If
        Return strName
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. it's becomes
    ''' it''s; Nothing is returned unchanged.
    ''' </summary>
    Private Function quoteSql(ByVal strValue As String) As String
        If strValue Is Nothing Then Return strValue
        Return strValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs a non-query on the shared command and returns the affected row count narrowed to Int16,
    ''' so a count above 32767 overflows. On a SqlCeException the SQL text is shown, and the new
    ''' exception carries the SQL error's inner exception, not the SQL error itself.
    ''' </summary>
    Friend Function commExec(ByVal commString As String) As Int16
        objCmd.CommandText = commString
        Try
            Return objCmd.ExecuteNonQuery
        Catch eSql As SqlCeException
            ' SQL error
            MessageBox.Show(commString)
            Throw New Exception("Error in CommExec!", eSql.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Any exception is swallowed, including a call when objConn is already Nothing. The function
    ''' has no Return, so its result is the default False.
    ''' </summary>
    Friend Function connClose() As Boolean
        Try
            objConn.Close()
            objConn = Nothing
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' A SqlCeException is only shown by its native error number and not rethrown; the result
    ''' tells whether objCmd is connected.
    ''' </summary>
    Friend Function connOpen() As Boolean
        Try
            ' The database must be DB_Tiltport.sdf in the folder named by getStorageDeviceName.
            objConn = New SqlCeConnection("Data Source = " & getStorageDeviceName() & "\DB_Tiltport.sdf")
            objConn.Open()
            ' Binding objCmd here is what lets commExec and readData run later.
            objCmd.Connection = objConn
            Return True
        Catch eSql As SqlCeException
            ' Error on Database
            MessageBox.Show(eSql.NativeError.ToString)
        End Try
    End Function

    Friend Function connReadCals(ByVal intProbeId As Short) As Boolean
        Dim shtProbe As Short

        ' The subquery limits rows to this probe's latest CalDate, so more than one row comes back
        ' only when rows share that date.
        objCmd.CommandText = "select ProbeNo, A0, B0, Aplus30, Bplus30, Aminus30, Bminus30, Units,CalDate,Operator from Calibration where ProbeNo = " & intProbeId.ToString & " and CalDate in (Select max(CalDate) from Calibration where ProbeNo = " & intProbeId.ToString & ")"
        drCE = objCmd.ExecuteReader()
        connReadCals = False
        While (drCE.Read())
            shtProbe = drCE.Item(0)
        End While
        drCE.Close()
    End Function

    ''' <summary>
    ''' Looks up the site name first, then writes the readings chosen by strMode under that name. If
    ''' no Site row matches, Read returns False and the Item access throws.
    ''' </summary>
    Friend Function downloadReadings(ByVal strMode As String) As Boolean
        Dim drSite As SqlCeDataReader
        Dim drTab As SqlCeDataReader
        Dim strSql As String
        Dim strSite As String
        strSql = " select SiteName from Site where SiteCode = '" & quoteSql(strSiteCode) & "'"
        drSite = readData(strSql)

        drSite.Read()
        strSite = drSite.Item("SiteName").ToString
        drSite.Close()
        drTab = getReadings(strMode)

        writeDataFile(strSite, drTab)
        drTab.Close()
    End Function

    ''' <summary>
    ''' NEW flags only rows still marked N, while ALL flags every reading of the site.
    ''' </summary>
    Friend Sub markReadings(ByVal strMode As String)
        Dim strSql As String
        Select Case strMode
            Case "NEW"
                strSql = "Update Reading set Downloaded = 'Y'" & "where SiteCode = '" & quoteSql(strSiteCode) & "' and Downloaded = 'N'"
            Case "ALL"
                strSql = "Update Reading set Downloaded = 'Y'" & "where SiteCode = '" & quoteSql(strSiteCode) & "'"
        End Select
        commExec(strSql)
    End Sub

    ''' <summary>
    ''' DL removes only readings already marked downloaded, while ALL removes all of the site's
    ''' readings. The row count from commExec is shown between two resource strings.
    ''' </summary>
    Friend Sub deleteReadings(ByVal strMode As String)

        Dim strSql As String
        Dim iRows As Int16

        Select Case strMode
            Case "DL"
                strSql = "Delete from Reading where SiteCode = '" & quoteSql(strSiteCode) & "' and Downloaded = 'Y'"
            Case "ALL"
                strSql = "Delete from Reading where SiteCode = '" & quoteSql(strSiteCode) & "'"
        End Select
        iRows = commExec(strSql)
        MessageBox.Show(resMgr.GetString("Deldone1") & iRows & resMgr.GetString("Deldone2"))
    End Sub

    Friend Function getLastReadingSet(ByVal strTPlate As String) As SqlCeDataReader

        Dim strSql As String
        ' The two datediff tests keep readings from 1 to 7 days before today and exclude today's.
        ' For example, yesterday's set qualifies but one from eight days ago does not. The newest
        ' RealDate and highest ReadingNo come first, and the caller must close the reader.
        strSql = "select ProbeNo,ReadingNo,A0Reading,A180Reading,B0Reading,B180Reading,ReadingDate,Operator,RealDate from Reading where SiteCode = '" & quoteSql(strSiteCode) & "' and tiltplateNo = '" & quoteSql(strTPlate) & "' and datediff(dd,RealDate,getdate())<=7 and datediff(dd,RealDate,getdate())>0 order by RealDate desc,ReadingNo desc"
        getLastReadingSet = readData(strSql)


    End Function

    Friend Function getLatestReadingDate(ByVal strTPlate As String) As String
        Dim strSql1 As String
        Dim strHolder As String
        ' Over no rows, max yields NULL; assigning that to a String throws, and the catch turns it
        ' into an empty result.
        strSql1 = "Select max(readingdate) from reading where SiteCode = '" & quoteSql(strSiteCode) & "' and TiltplateNo = '" & quoteSql(strTPlate) & "' "
        drCE = readData(strSql1)
        drCE.Read()
        Try
            strHolder = drCE.Item(0)
        Catch ex As Exception
            strHolder = ""
        End Try

        drCE.Close()
        Return strHolder

    End Function

    ''' <summary>
    ''' ALL returns every reading of the site, and any other mode adds Downloaded='N'. The join
    ''' keeps only readings whose plate exists for the same site. Rows are ordered by ReadingDate
    ''' ascending, then ReadingNo descending.
    ''' </summary>
    Friend Function getReadings(ByVal strMode As String) As SqlCeDataReader
        Dim strSql As String
        If strMode = "ALL" Then
            strSql = "select ProbeNo,ReadingNo,Temperature,ReadingDate,r.Operator,A0Reading,A180Reading,B0Reading,B180Reading,r.tiltPlateNo " & _
            " from Reading r, TiltPlate t where r.SiteCode = '" & quoteSql(strSiteCode) & "' and t.SiteCode = r.SiteCode and r.TiltPlateNo=t.TiltplateNo order by ReadingDate,ReadingNo Desc"
        Else
            strSql = "select ProbeNo,ReadingNo,Temperature,ReadingDate,r.Operator,A0Reading,A180Reading,B0Reading,B180Reading,r.tiltPlateNo " & _
            " from Reading r, TiltPlate t where r.SiteCode = '" & quoteSql(strSiteCode) & "' and t.SiteCode = r.SiteCode and r.TiltPlateNo=t.TiltplateNo" & _
            " and Downloaded='N' order by ReadingDate,ReadingNo Desc"
        End If
        getReadings = readData(strSql)

    End Function


    ''' <summary>
    ''' Returns a reader on the shared command and also stores it in drCE; the caller owns closing
    ''' it.
    ''' </summary>
    Friend Function readData(ByVal strComm As String) As SqlCeDataReader
        objCmd.CommandText = strComm
        drCE = objCmd.ExecuteReader
        Return drCE
    End Function

    ''' <summary>
    ''' NorA 'N' inserts a new plate with ReadOK 'Y' and CurrentDir 0. Any other value updates the
    ''' existing row's direction, operator, type and axes. Both branches write Type 'H'. Errors are
    ''' shown and reported as False instead of being thrown.
    ''' </summary>
    Friend Function saveTiltplate(ByVal T_no As String, ByVal strA0Dir As String, ByVal strType As String, ByVal Axes As Int16, ByVal NorA As Char) As Boolean
        Dim strBHoleSql As String

        Try
            If NorA = "N" Then
                strBHoleSql = "insert into Tiltplate (SiteCode,TiltplateNo,A0Dir,Operator,Type,ReadOK,CurrentDir,Axes) values ('" & quoteSql(strSiteCode) & "','" & quoteSql(T_no) & "','" & quoteSql(strA0Dir) & "','" & quoteSql(strOperator) & "' , 'H','Y',0," & Axes & ")"
            Else
                strBHoleSql = "Update Tiltplate set A0Dir = '" & quoteSql(strA0Dir) & "', Operator = '" & quoteSql(strOperator) & "' ,Type = 'H', Axes = " & Axes & " where TiltplateNo = '" & quoteSql(T_no) & "' and SiteCode = '" & quoteSql(strSiteCode) & "'"
            End If
            commExec(strBHoleSql)
            Return True
        Catch eSql As Exception
            MessageBox.Show(eSql.Message)
            Return False
        End Try
    End Function



    Friend Function saveReading(ByRef thisReading As Reading, ByVal strDir As String) As Boolean
        Dim drSR As SqlCeDataReader
        Dim strA0, strA180, strB0, strB180, strCheck As String
        ' dtReadingsDate formatted with the en-US pattern is stored as RealDate.
        Dim strToday As String = (dtReadingsDate.ToString(cultureUS.DateTimeFormat))

        Dim strSql As String
        Dim iMatches As Int16
        Try
            ' The duplicate key is site, probe, plate, sequence number and reading date.
            strCheck = "select count(*) from Reading where SiteCode = '" & quoteSql(strSiteCode) & "' and ProbeNo = " & cProbe & " and TiltplateNo = '" & quoteSql(thisReading.Tiltplate) & "' and ReadingNo = " & thisReading.SeqNo & " and ReadingDate = '" & quoteSql(thisReading.RDate) & "'"
            drSR = readData(strCheck)
            drSR.Read()
            iMatches = drSR.Item(0)
            drSR.Close()
            strA0 = thisReading.A0Reading.ToString
            strA180 = thisReading.A180Reading.ToString
            strB0 = thisReading.B0Reading.ToString
            strB180 = thisReading.B180Reading.ToString
            ' Replacing commas keeps decimals valid in the SQL text under a comma locale, e.g.
            ' 1,25 becomes 1.25.
            strA0 = strA0.Replace(",", ".")
            strA180 = strA180.Replace(",", ".")
            strB0 = strB0.Replace(",", ".")
            strB180 = strB180.Replace(",", ".")
            ' With no match the whole reading is inserted as not downloaded. With a match only the
            ' B values and temperature are updated, and the stored A values are kept.
            If iMatches = 0 Then
                strSql = "Insert into Reading (SiteCode, ProbeNo, TiltplateNo,ReadingNo, A0Reading,A180Reading,B0Reading,B180Reading, Temperature,ReadingDate,Operator,Downloaded,RealDate) Values ('" & _
                quoteSql(strSiteCode) & "', " & cProbe & _
                     ",'" & quoteSql(thisReading.Tiltplate) & _
                     "'," & thisReading.SeqNo & _
                     "," & strA0 & _
                     "," & strA180 & _
                     "," & strB0 & _
                     "," & strB180 & _
                     "," & thisReading.Temp & _
                     ",'" & quoteSql(thisReading.RDate) & _
                     "','" & quoteSql(strOperator) & "','N','" & strToday & "')"
            Else
                strSql = "Update Reading set B0Reading = " & strB0 & ", B180Reading = " & strB180 & ", Temperature = " & thisReading.Temp & " where SiteCode = '" & _
                quoteSql(strSiteCode) & "' and ProbeNo = " & cProbe & " and TiltplateNo = '" & quoteSql(thisReading.Tiltplate) & "' and ReadingNo = " & thisReading.SeqNo & " and ReadingDate = '" & quoteSql(thisReading.RDate) & "'"
            End If
            Try
                commExec(strSql)
            Catch ex As Exception
                Throw New Exception("Error on saving", ex)
            End Try
        Catch ex2 As Exception
            ' A save failure arrives wrapped with an inner exception, so its message and inner are
            ' passed on. A failure during the check has no inner and is wrapped as a checking
            ' error.
            If ex2.InnerException Is Nothing Then
                Throw New Exception("Error on checking reading", ex2)
            Else
                Throw New Exception(ex2.Message, ex2.InnerException)
            End If
        End Try


    End Function

    ''' <summary>
    ''' Writes a copy of the reading to ReadingBackup, with numbers formatted through cultureUS so
    ''' decimals use a period; no duplicate check is made here.
    ''' </summary>
    Friend Function backupReading(ByRef thisReading As Reading, ByVal strDir As String) As Boolean
        Dim strToday As String = (dtReadingsDate.ToString(cultureUS.DateTimeFormat))

        Dim strSql As String

        strSql = "Insert into ReadingBackup (SiteCode, ProbeNo, TiltplateNo,ReadingNo, A0Reading,A180Reading,B0Reading,B180Reading, Temperature,ReadingDate,Operator,RealDate) Values ('" & _
        quoteSql(strSiteCode) & "', " & cProbe & _
             ",'" & quoteSql(thisReading.Tiltplate) & _
             "'," & thisReading.SeqNo & _
             "," & thisReading.A0Reading.ToString(cultureUS) & _
             "," & thisReading.A180Reading.ToString(cultureUS) & _
             "," & thisReading.B0Reading.ToString(cultureUS) & _
             "," & thisReading.B180Reading.ToString(cultureUS) & _
             "," & thisReading.Temp & _
             ",'" & quoteSql(thisReading.RDate) & _
             "','" & quoteSql(strOperator) & "','" & strToday & "')"

        Try
            commExec(strSql)
        Catch ex As Exception
            Throw New Exception("Error on saving", ex)
        End Try

    End Function

    Friend Sub clearBackup(ByVal theReading As Reading)
        ' Erases the backup if the reading is accepted.
        Dim strSql As String
        ' Matches on site, plate and sequence number only, so backup rows with that ReadingNo go
        ' regardless of probe or date.
        strSql = "delete from ReadingBackup where siteCode='" & quoteSql(strSiteCode) & "' and TiltplateNo = '" & quoteSql(theReading.Tiltplate) & "' and ReadingNo = " & theReading.SeqNo
        commExec(strSql)
    End Sub

    ''' <summary>
    ''' The date must be read before the backup rows are deleted, because it comes from them. The
    ''' plate's readings with that date are removed, then all of its backup rows.
    ''' </summary>
    Friend Sub deleteInterrupted(ByVal strTPlate As String)
        Dim strSql As String
        Dim strIntDate As String

        strIntDate = getInterruptDate(strTPlate)
        strSql = "delete from reading where Sitecode = '" & quoteSql(strSiteCode) & "' and TiltplateNo = '" & quoteSql(strTPlate) & "' and ReadingDate = '" & quoteSql(strIntDate) & "'"
        commExec(strSql)
        strSql = "delete from readingbackup where Sitecode='" & quoteSql(strSiteCode) & "' and TiltplateNo='" & quoteSql(strTPlate) & "'"
        commExec(strSql)
    End Sub

    Friend Function getInterruptDate(ByVal strTPlate As String) As String
        ' This is the date of the interrupted readings
        Dim drGetB0 As SqlCeDataReader
        Dim strGetB0 As String
        Dim strReadingDate As String
        ' Takes ReadingDate from the first backup row read for the plate; with no row, Read
        ' returns False and the Item access throws.
        strGetB0 = "select readingdate from ReadingBackup where SiteCode = '" & quoteSql(strSiteCode) & "' and TiltplateNo = '" & quoteSql(strTPlate) & "'"
        drGetB0 = readData(strGetB0)
        drGetB0.Read()
        strReadingDate = drGetB0.Item("ReadingDate").ToString
        drGetB0.Close()
        drGetB0 = Nothing
        Return strReadingDate
    End Function

    ''' <summary>
    ''' Sets ReadOK and CurrentDir for the plate; failures are shown with the plate number and not
    ''' rethrown.
    ''' </summary>
    Friend Sub setBHoleStatus(ByVal chStatus As Char, ByVal T_no As String, ByVal dir As Int16)
        Dim strBHoleSql As String
        strBHoleSql = "Update Tiltplate set ReadOK = '" & quoteSql(chStatus) & "',currentDir=" & dir & " where TiltplateNo = '" & _
               quoteSql(T_no) & "' and SiteCode = '" & quoteSql(strSiteCode) & "'"
        Try
            commExec(strBHoleSql)
        Catch ex As Exception
            MessageBox.Show("Error on borehole " & T_no & " - " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Starts a new CSV file for each header and leaves it open in aFile for the rows that follow.
    ''' </summary>
    Friend Sub writeHeader(ByVal strSite As String, ByRef tPlate As Tiltplate, ByVal iProbe As Int16, ByVal rDate As String, ByVal strOp As String)

        If tPlate.TiltplateNo <> lastHole Then
            iHoleFileNo = 0
        End If
        ' A second header for the same plate makes the counter 2, so that file name differs from
        ' the first.
        iHoleFileNo += 1
        Try
            ' aFile is Nothing before the first file, and the empty catch lets that first Close
            ' fail without stopping the header.
            aFile.Close()
        Catch ex As Exception

        End Try
        Directory.CreateDirectory("\" & getStorageDeviceName() & "\CSV Files")
        ' The file name is the site code, then the plate counter, then rDate as yyyyMMddHHmm.
        ' rDate must parse as a date.
        aFile = New StreamWriter("\" & getStorageDeviceName() & "\CSV Files\" & strSiteCode & iHoleFileNo.ToString & Date.Parse(rDate).ToString("yyyyMMddHHmm") & ".csv")
        aFile.WriteLine("Units = degrees")
        aFile.WriteLine("Site code = " & strSiteCode)
        aFile.WriteLine("Site = " & strSite)
        aFile.WriteLine("Probe serial no. = " & iProbe.ToString)
        aFile.WriteLine("Operator = " & strOp)
        aFile.WriteLine("The B reading will be zero if only one axis is read")
        aFile.WriteLine("")
        aFile.WriteLine("Tiltplate no. , Reading Date , Reading Time , A0 , A180 , B0 , B180  ")


    End Sub

End Module
