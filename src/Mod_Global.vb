' Holds the shared logging definitions: three log levels, a function that turns a level into a
' display word, the fields of one log entry, and a single module-wide handler object.
Imports System.Windows.Forms
Imports CentralHandlerLibrary

Public Module Mod_Global
    Public Enum eLogType
        ErrorLog
        WarningLog
        InformationLog
    End Enum

    ''' <summary>
    ''' InformationLog and WarningLog get their own words, and every other value, including ErrorLog
    ''' or an out-of-range integer cast to the enum, returns "Error".
    ''' </summary>
    Public Function GetLogTypeDescription(ByVal eType As eLogType) As String
        Dim sType As String = ""
        Try

            Select Case eType
                Case eLogType.InformationLog
                    sType = "Information"
                Case eLogType.WarningLog
                    sType = "Warning"
                Case Else
                    sType = "Error"
            End Select

        Catch ex As Exception
            Throw ex
        End Try
        Return sType
    End Function

    Public Structure LogInformationType
        Dim DateAndTime As DateTime
        Dim Source As String
        Dim Description As String
        Dim LogType As eLogType
        Dim LastLog As Boolean
        Dim FirstLog As Boolean
        Dim ID As Long
    End Structure

    ''' <summary>
    ''' Built once for the module with the product name and the file name "Log.dat".
    ''' </summary>
    Friend gchlHandler As New CentralHandlerLibrary.Handler(Application.ProductName, True, 15000L, False, "Log.dat", "")

End Module
