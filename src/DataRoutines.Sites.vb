Imports System.Data.SqlServerCe
Imports System.Globalization

Partial Module DataRoutines
    ''' <summary>
    ''' The date of the calibration record that arrived last, which saveCals stores.
    ''' </summary>
    Friend dtCalDate As Date

    ''' <summary>
    ''' A command of its own for new SQL, with the values as the parameters @p0, @p1 and so on.
    ''' </summary>
    Friend Function newCommand(ByVal strSql As String, ByVal ParamArray values() As Object) As SqlCeCommand
        Dim cmd As New SqlCeCommand(strSql, objConn)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' "N" inserts the site from strSiteCode, strSiteName, strOperator and intTiltplates; any other
    ''' value updates it.
    ''' </summary>
    Friend Function saveSite(ByVal NorA As Char) As Boolean
        Dim strSql As String = "update Site set SiteName = @p1, Operator = @p2, Tiltplates = @p3 where SiteCode = @p0"
        If NorA = "N" Then strSql = "insert into Site (SiteCode, SiteName, Operator, Tiltplates) values (@p0, @p1, @p2, @p3)"
        Try
            newCommand(strSql, strSiteCode, strSiteName, strOperator, intTiltplates).ExecuteNonQuery()
            Return True
        Catch eSql As SqlCeException
            MessageBox.Show(eSql.Message)
            Return False
        End Try
    End Function

    Friend Function readSite(ByVal strCode As String) As Boolean
        Dim drS As SqlCeDataReader = newCommand("select SiteName, Operator, Tiltplates from Site where SiteCode = @p0", strCode).ExecuteReader()
        readSite = drS.Read()
        If readSite Then
            strSiteCode = strCode
            strSiteName = drS.Item(0).ToString
            strOperator = drS.Item(1).ToString
            intTiltplates = drS.Item(2)
        End If
        drS.Close()
    End Function

    ''' <summary>
    ''' Deletes the site in strSiteCode with its tiltplates and readings.
    ''' </summary>
    Friend Sub deleteSite()
        For Each strTable As String In New String() {"Reading", "Tiltplate", "Site"}
            newCommand("delete from " & strTable & " where SiteCode = @p0", strSiteCode).ExecuteNonQuery()
        Next
        strSiteName = ""
    End Sub

    Friend Function countTiltplates(ByVal strCode As String) As Short
        Dim drC As SqlCeDataReader = newCommand("select count(*) from Tiltplate where SiteCode = @p0", strCode).ExecuteReader()
        drC.Read()
        countTiltplates = drC.Item(0)
        drC.Close()
    End Function

    Friend Sub deleteTiltplate(ByVal T_no As String)
        newCommand("delete from Tiltplate where SiteCode = @p0 and TiltplateNo = @p1", strSiteCode, T_no).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Stores the probe's calibration once for each probe and calibration date. The record holds
    ''' coefficients, so the A0, B0 and 30 degree columns stay empty.
    ''' </summary>
    Friend Sub saveCals()
        Dim drC As SqlCeDataReader = newCommand("select count(*) from Calibration where ProbeNo = @p0 and CalDate = @p1", cProbe, dtCalDate).ExecuteReader()
        drC.Read()
        Dim iFound As Integer = drC.Item(0)
        drC.Close()
        If iFound = 0 Then
            newCommand("insert into Calibration (ProbeNo, CalDate, Units, Operator) values (@p0, @p1, @p2, @p3)", cProbe, dtCalDate, cUnits.ToString, strOperator).ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Writes one CSV file for each tiltplate and reading date of the rows of getReadings, each
    ''' begun by writeHeader, then one line for each reading.
    ''' </summary>
    Friend Sub writeDataFile(ByVal strSite As String, ByVal drReadings As SqlCeDataReader)
        Dim strHole, strDate As String
        Dim dtReading As Date
        lastHole = ""
        While drReadings.Read
            strHole = drReadings.Item(9).ToString
            strDate = drReadings.Item(3).ToString
            dtReading = Date.Parse(strDate)
            If strHole <> lastHole OrElse dtReading <> lastDate Then
                writeHeader(strSite, New Tiltplate(strSiteCode, strHole), drReadings.Item(0), strDate, drReadings.Item(4).ToString)
                lastHole = strHole
                lastDate = dtReading
            End If
            aFile.WriteLine(String.Format(CultureInfo.InvariantCulture, "{0} , {1:dd/MM/yyyy} , {1:HH:mm:ss} , {2} , {3} , {4} , {5}", lastHole, dtReading, drReadings.Item(5), drReadings.Item(6), drReadings.Item(7), drReadings.Item(8)))
        End While
        If aFile IsNot Nothing Then aFile.Close()
    End Sub

End Module
