' Appends timestamped lines to a text file, which is Log.txt in the startup folder when the given
' path is empty or only whitespace. Before each write, a file of 5,000,000 bytes or more is
' renamed with a GUID suffix, so that writing starts in a new file.
Imports System.IO
Imports System.Windows.Forms

Public Class TextFileLog

    Private _sFilename As String = "Log.txt"
    Private _sFilePathAndName As String = Application.StartupPath + "\"
    Private _iMaxFileSize As Integer = 5000000

    Public Sub New(Optional ByVal sLogFilePathAndName As String = "")

        sLogFilePathAndName = sLogFilePathAndName.Trim

        If sLogFilePathAndName = "" Then
            _sFilePathAndName += _sFilename
        Else
            _sFilePathAndName = sLogFilePathAndName
        End If

    End Sub


    Public Sub WriteLog(ByVal sMessage As String)
        Dim sw As StreamWriter = Nothing
        Try
            If File.Exists(_sFilePathAndName) Then
                If Not (New FileInfo(_sFilePathAndName).Length < _iMaxFileSize) Then
                    Try
                        ' If the rename fails, the error is ignored and the line is still appended
                        ' to the oversized file.
                        File.Move(_sFilePathAndName, _sFilePathAndName + "." + Guid.NewGuid.ToString + ".txt")
                    Catch ex As Exception
                        ' At least I've tried
                    End Try
                End If
            End If

            sw = New StreamWriter(_sFilePathAndName, True)

            With sw
                ' Each line holds Now in its default string form, a colon, a tab and the message.
                ' Any write error is swallowed after the writer is closed.
                .WriteLine(Now.ToString + ":" + vbTab + sMessage)
                .Close()
            End With

        Catch ex As Exception
            If Not IsNothing(sw) Then sw.Close()
        Finally
            If Not sw Is Nothing Then
                sw = Nothing
            End If
            GC.Collect()
            GC.Collect()
        End Try
    End Sub
End Class
