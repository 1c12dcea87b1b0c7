' Stand-in for SQL Server CE (System.Data.SqlServerCe), the handheld's database, which this machine
' lacks: the classes and members that the program calls, handing the work to SQLite through
' Mono.Data.Sqlite, with the SQL Server CE functions getdate() and datediff() that its SQL uses.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits Exception
        Public ReadOnly NativeError As Integer
        Public Sub New(ByVal ex As SqliteException)
            MyBase.New(ex.Message, ex)
            NativeError = ex.ErrorCode
        End Sub
    End Class

    Public Class SqlCeConnection
        Friend ReadOnly Inner As SqliteConnection
        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(GetDateFunction))
            SqliteFunction.RegisterFunction(GetType(DateDiffFunction))
        End Sub
        ''' <summary>
        ''' The Data Source is a device path: backslashes separate folders, and a path without a
        ''' leading backslash still starts at the root, as on Windows CE. A missing file is an error.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Dim strPath As String = connectionString.Substring(connectionString.IndexOf("="c) + 1).Trim()
            Inner = New SqliteConnection("Data Source=/" & strPath.Replace("\", "/").TrimStart("/"c) & ";FailIfMissing=True")
        End Sub
        Public Sub Open()
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Sub
        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class SqlCeCommand
        Private ReadOnly myCmd As New SqliteCommand
        Public Sub New()
        End Sub
        Public Sub New(ByVal strSql As String, ByVal conn As SqlCeConnection)
            CommandText = strSql
            Connection = conn
        End Sub
        ''' <summary>
        ''' The date part of datediff is a bare word in SQL Server CE, and becomes text for SQLite.
        ''' </summary>
        Public Property CommandText() As String
            Get
                Return myCmd.CommandText
            End Get
            Set(ByVal value As String)
                myCmd.CommandText = Regex.Replace(value, "datediff\(\s*(\w+)\s*,", "datediff('$1',", RegexOptions.IgnoreCase)
            End Set
        End Property
        Public WriteOnly Property Connection() As SqlCeConnection
            Set(ByVal value As SqlCeConnection)
                myCmd.Connection = value.Inner
            End Set
        End Property
        Public ReadOnly Property Parameters() As SqliteParameterCollection
            Get
                Return myCmd.Parameters
            End Get
        End Property
        Public Function ExecuteNonQuery() As Integer
            Try
                Return myCmd.ExecuteNonQuery()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function
        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Return New SqlCeDataReader(myCmd.ExecuteReader())
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly myReader As SqliteDataReader
        Friend Sub New(ByVal reader As SqliteDataReader)
            myReader = reader
        End Sub
        Public Function Read() As Boolean
            Return myReader.Read()
        End Function
        Public Sub Close()
            myReader.Close()
        End Sub
        ''' <summary>
        ''' A datetime column may hold en-US text such as '12/16/2026 2:00:00 AM', and is read as
        ''' that date.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                If Not myReader.IsDBNull(i) AndAlso String.Compare(myReader.GetDataTypeName(i), "datetime", True) = 0 Then
                    Return DateDiffFunction.toDate(myReader.GetString(i))
                End If
                Return myReader.GetValue(i)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Item(myReader.GetOrdinal(name))
            End Get
        End Property
        Public Function GetDecimal(ByVal i As Integer) As Decimal
            Return Convert.ToDecimal(Item(i), CultureInfo.InvariantCulture)
        End Function
        Public Function GetDateTime(ByVal i As Integer) As Date
            Return Convert.ToDateTime(Item(i), CultureInfo.InvariantCulture)
        End Function
    End Class

    <SqliteFunction(Name:="getdate", Arguments:=0, FuncType:=FunctionType.Scalar)> _
    Friend Class GetDateFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return Date.Now.ToString(CultureInfo.GetCultureInfo("en-US"))
        End Function
    End Class

    ''' <summary>
    ''' datediff(dd, a, b): the whole days from the date of a to the date of b.
    ''' </summary>
    <SqliteFunction(Name:="datediff", Arguments:=3, FuncType:=FunctionType.Scalar)> _
    Friend Class DateDiffFunction
        Inherits SqliteFunction
        Friend Shared Function toDate(ByVal value As Object) As Date
            Return Date.Parse(value.ToString, CultureInfo.GetCultureInfo("en-US"))
        End Function
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Select Case args(0).ToString.ToLower
                Case "dd", "d", "day"
                    Return (toDate(args(2)).Date - toDate(args(1)).Date).Days
                Case Else
                    Throw New NotSupportedException("datediff " & args(0).ToString)
            End Select
        End Function
    End Class

End Namespace
