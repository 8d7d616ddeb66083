''' <summary>
''' Writes log rows and a stored version string through the shared connector
''' clsGlobal.gdbcConnector, which the constructor first attaches to a log file (Log.dat unless
''' another name is passed). WriteSystemLog builds an INSERT for the SystemLog table with
''' GetSQL_InsertLog, runs it, and counts each successful write in _iLogCounter, and the file is
''' compacted once that per-instance counter passes 1000. UpdateVersion and GetVersion keep and read
''' a VERSION row in the SystemInfo table. When the connector reports a failure, it is raised as its
''' error exception and rethrown to the caller.
''' </summary>
Public Class Processor
    Private _iLogCounter As Integer = 0
    Public Sub New(Optional ByVal sDefaultLogFileName As String = "Log.dat")

        Try
            clsGlobal.ConnectToLogFile(sDefaultLogFileName)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each text value passes through Str2SQL before it is joined in, and the table name is placed
    ''' inside brackets as given. Archived is fixed at 0, DateTime comes from the database's own
    ''' Now(), and LogType is the enum's integer, so ErrorLog is stored as 0, WarningLog as 1 and
    ''' InformationLog as 2.
    ''' </summary>
    Private Function GetSQL_InsertLog(ByVal eType As eLogType, sTableName As String, sSource As String, sDescription As String, sUsername As String) As String
        GetSQL_InsertLog = ""
        Try
            With clsGlobal.gdbcConnector
                GetSQL_InsertLog = "INSERT INTO " + vbCrLf
                GetSQL_InsertLog += "[" + sTableName + "] " + vbCrLf
                GetSQL_InsertLog += "(" + vbCrLf
                GetSQL_InsertLog += "   [Source]" + vbCrLf
                GetSQL_InsertLog += "   ,[Description]" + vbCrLf
                GetSQL_InsertLog += "   ,[Username]" + vbCrLf
                GetSQL_InsertLog += "   ,[Archived]" + vbCrLf
                GetSQL_InsertLog += "   ,[DateTime]" + vbCrLf
                GetSQL_InsertLog += "   ,[LogType]" + vbCrLf
                GetSQL_InsertLog += ")" + vbCrLf
                GetSQL_InsertLog += " VALUES " + vbCrLf
                GetSQL_InsertLog += "(" + vbCrLf
                GetSQL_InsertLog += "   " + .Str2SQL(sSource) + vbCrLf
                GetSQL_InsertLog += "   ," + .Str2SQL(sDescription) + vbCrLf
                GetSQL_InsertLog += "   ," + .Str2SQL(sUsername) + vbCrLf
                GetSQL_InsertLog += "   ,0" + vbCrLf
                GetSQL_InsertLog += "   , Now() " + vbCrLf
                GetSQL_InsertLog += "   , " + CStr(eType) + vbCrLf
                GetSQL_InsertLog += ")" + vbCrLf
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub WriteSystemLog(ByVal eType As eLogType, ByVal sSource As String, sDescription As String,
                              Optional ByVal sUsername As String = "")

        Try
            ' The check runs before the insert, and the counter rises only after a successful
            ' insert. After 1001 good writes the counter is 1001, so the 1002nd call compacts the
            ' file first, resets the counter to 0 and then inserts, leaving the counter at 1.
            If _iLogCounter > 1000 Then
                clsGlobal.CompactLogFile()
                _iLogCounter = 0
            End If
            Dim sSQL As String = GetSQL_InsertLog(eType, "SystemLog", sSource, sDescription, sUsername)
            If clsGlobal.gdbcConnector.ExecSQL(sSQL) = False Then Throw clsGlobal.gdbcConnector.GetErrorException
            _iLogCounter += 1
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub UpdateVersion(ByVal sProductVersion As String)

        Try

            Dim sSQL As String = ""
            sSQL = " INSERT INTO [SystemInfo] ([Code], [Description]) "
            ' The count subquery always returns one row, and the outer SELECT keeps it only when
            ' TOTAL is below 1. The INSERT therefore adds a row only if the count found none, and
            ' the UPDATE below then sets the description whether the row is new or already there.
            sSQL += "   SELECT 'VERSION', " + clsGlobal.gdbcConnector.Str2SQL(sProductVersion) + " FROM (SELECT count(*) AS [TOTAL] FROM [SystemInfo] WHERE [Code] =  'Version') WHERE TOTAL < 1 " + vbCrLf


            If clsGlobal.gdbcConnector.ExecSQL(sSQL) = False Then Throw clsGlobal.gdbcConnector.GetErrorException

            sSQL = " UPDATE [SystemInfo] SET [Description] = " + clsGlobal.gdbcConnector.Str2SQL(sProductVersion) + " WHERE [Code] = 'VERSION' " + vbCrLf
            If clsGlobal.gdbcConnector.ExecSQL(sSQL) = False Then Throw clsGlobal.gdbcConnector.GetErrorException

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function GetVersion() As String
        GetVersion = ""
        Try
            Dim sSQL As String = ""
            sSQL += " SELECT " + vbCrLf
            sSQL += " * " + vbCrLf
            sSQL += " FROM [SystemInfo] WHERE [Code] = 'VERSION' " + vbCrLf

            Dim dsTemp As DataSet
            With clsGlobal.gdbcConnector
                dsTemp = .GetDataSet(sSQL)

                ' A result of -1 is raised as the connector's error, and 0 returns the Description
                ' of the first row. Any other result leaves the empty string.
                Select Case .DatasetIsEmpty(dsTemp)
                    Case -1
                        Throw .GetErrorException
                    Case 0
                        GetVersion = dsTemp.Tables(0).Rows(0).Item("Description").ToString
                End Select

            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
