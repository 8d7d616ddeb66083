' Stand-in for the maker's CentralHandlerLibrary, which can't be had: Handler keeps the application
' name that it is made with and shows each error that it is handed in a message box, under that name.
Imports System.Windows.Forms

Namespace CentralHandlerLibrary
    Public Class Handler
        Private _sApplicationName As String

        Public Sub New(ByVal sApplicationName As String, ByVal bShowMessage As Boolean, ByVal lTimeout As Long,
                       ByVal bWriteLog As Boolean, ByVal sLogFileName As String, ByVal sLogPath As String)
            _sApplicationName = sApplicationName
        End Sub

        Public Sub Err_Handler(ByVal sMethodName As String, ByVal ex As Exception, ByVal eStyle As MsgBoxStyle)
            MsgBox("Error in " & sMethodName & ": " & ex.Message, eStyle, _sApplicationName)
        End Sub
    End Class
End Namespace
