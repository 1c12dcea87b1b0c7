Imports System.Data.SqlServerCe

''' <summary>
''' A tiltplate of a site, as the Tiltplate table holds it.
''' </summary>
Public Class Tiltplate
    Public ReadOnly SiteCode As String
    Public ReadOnly TiltplateNo As String
    Public A0Dir As String
    Public Axes As Short
    Public status As Char
    Public currentDir As Short

    Public Sub New(ByVal strSite As String, ByVal strTiltplate As String)
        SiteCode = strSite
        TiltplateNo = strTiltplate
    End Sub

    ''' <summary>
    ''' Returns False when the site has no such plate.
    ''' </summary>
    Public Function read() As Boolean
        Dim drT As SqlCeDataReader = newCommand("select A0Dir, Axes, ReadOK, CurrentDir from Tiltplate where SiteCode = @p0 and TiltplateNo = @p1", SiteCode, TiltplateNo).ExecuteReader()
        read = drT.Read()
        If read Then
            A0Dir = drT.Item(0).ToString
            Axes = drT.Item(1)
            status = drT.Item(2).ToString
            currentDir = drT.Item(3)
        End If
        drT.Close()
    End Function
End Class
