' Stand-in for the maker's DBConnector library, which can't be had: Access can't run here, so
' AccessDatabase hands the given SQL, unchanged, to SQLite through Mono.Data.Sqlite, with a Now()
' SQL function. Failures are stored for GetErrorException and reported by the return value.
Imports Mono.Data.Sqlite

Namespace DBConnector
    Public Interface iDatabaseInterface
        Function Str2SQL(ByVal sText As String) As String
        Function Date2SQL(ByVal dtDate As DateTime) As String
        Function ExecSQL(ByVal sSQL As String) As Boolean
        Function GetDataSet(ByVal sSQL As String) As DataSet
        Function DatasetIsEmpty(ByVal dsData As DataSet) As Integer
        Function GetErrorException() As Exception
    End Interface

    ''' <summary>
    ''' Now() as the database gives it, in the text form that DATETIME columns are stored in.
    ''' </summary>
    <SqliteFunction(Name:="Now", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class NowFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateTime.Now.ToString(AccessDatabase.DateFormat)
        End Function
    End Class

    Public Class AccessDatabase
        Implements iDatabaseInterface

        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"
        Private _cnConnection As SqliteConnection
        Private _exError As Exception

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(NowFunction))
        End Sub

        ''' <summary>
        ''' The caller's path may join its parts with "\", which SQLite does not map, so the
        ''' separator is made this system's. As with Access, a missing file fails to open and is not made.
        ''' </summary>
        Public Function OpenConnection(ByVal sDatabaseFile As String) As Boolean
            Try
                _cnConnection = New SqliteConnection("Data Source=" & sDatabaseFile.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
                _cnConnection.Open()
                Return True
            Catch ex As Exception
                _exError = ex
                Return False
            End Try
        End Function

        Public Sub CloseConnection()
            If Not _cnConnection Is Nothing Then _cnConnection.Close()
        End Sub

        Public Sub ClearErrorException()
            _exError = Nothing
        End Sub

        Public Function GetErrorException() As Exception Implements iDatabaseInterface.GetErrorException
            Return _exError
        End Function

        Public Function Str2SQL(ByVal sText As String) As String Implements iDatabaseInterface.Str2SQL
            Return "'" & Replace(sText, "'", "''") & "'"
        End Function

        Public Function Date2SQL(ByVal dtDate As DateTime) As String Implements iDatabaseInterface.Date2SQL
            Return "'" & dtDate.ToString(DateFormat) & "'"
        End Function

        Public Function ExecSQL(ByVal sSQL As String) As Boolean Implements iDatabaseInterface.ExecSQL
            Try
                Using cmd As New SqliteCommand(sSQL, _cnConnection)
                    cmd.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                _exError = ex
                Return False
            End Try
        End Function

        Public Function GetDataSet(ByVal sSQL As String) As DataSet Implements iDatabaseInterface.GetDataSet
            Try
                Dim dsData As New DataSet
                Using daAdapter As New SqliteDataAdapter(sSQL, _cnConnection)
                    daAdapter.Fill(dsData)
                End Using
                Return dsData
            Catch ex As Exception
                _exError = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' -1 when the query failed, 0 when it returned rows, 1 when it returned none.
        ''' </summary>
        Public Function DatasetIsEmpty(ByVal dsData As DataSet) As Integer Implements iDatabaseInterface.DatasetIsEmpty
            If dsData Is Nothing Then Return -1
            If dsData.Tables.Count = 0 OrElse dsData.Tables(0).Rows.Count = 0 Then Return 1
            Return 0
        End Function
    End Class
End Namespace
