' Keeps a shared connection to an Access log database stored beside the executable and shows its
' records in a ListView. ConnectToLogFile must run first: it stores the log file name in the
' shared field from which CompactLogFile, IsLogFileExist and CreateBlankLogFile build their paths.
' It then recreates the file from an embedded template when the file is absent, and opens
' gdbcConnector. CompactLogFile copies the current file to a .Backup file and then overwrites it
' with the template. FillLogListView turns the first table of a query result into typed rows with
' icons.
Imports System.IO
Imports System.Reflection

Friend Class clsGlobal

    ''' <summary>
    ''' Bare file name, relative to Application.StartupPath; it is set only by ConnectToLogFile.
    ''' </summary>
    Private Shared _sLogFileName As String
    ''' <summary>
    ''' ConnectToLogFile closes any previous connector and replaces it with a new AccessDatabase;
    ''' its cast when reconnecting assumes the field still holds that type.
    ''' </summary>
    Public Shared gdbcConnector As DBConnector.iDatabaseInterface

    ''' <summary>
    ''' Returns quietly when there is no log file, and any exception is swallowed, so callers get no
    ''' signal that compaction did not happen.
    ''' </summary>
    Friend Shared Sub CompactLogFile()
        Try

            If Not File.Exists(Application.StartupPath & "\" & _sLogFileName) Then
                Return
            End If

            ' File.Copy with two arguments will not overwrite an existing target, so the old
            ' backup is deleted first; only one backup is kept.
            If File.Exists(Application.StartupPath & "\" & _sLogFileName & ".Backup") Then
                Kill(Application.StartupPath & "\" & _sLogFileName & ".Backup")
            End If

            File.Copy(Application.StartupPath & "\" & _sLogFileName, Application.StartupPath & "\" & _sLogFileName & ".Backup")
            ' If the embedded template is missing or empty, CreateBlankLogFile writes nothing and
            ' the original file stays as it was, alongside its copy.
            CreateBlankLogFile()
        Catch ex As Exception
            'Swallow
        End Try
    End Sub

    Friend Shared Sub ConnectToLogFile(Optional ByVal sDefaultLogFileName As String = "Log.dat")
        Try
            ' The name is stored before anything else because IsLogFileExist, CreateBlankLogFile
            ' and the OpenConnection calls below all read it.
            _sLogFileName = sDefaultLogFileName
            ' Closing the previous connection keeps a reconnect, possibly to a different file,
            ' from leaving the old one open.
            If Not gdbcConnector Is Nothing Then CType(gdbcConnector, DBConnector.AccessDatabase).CloseConnection()
            gdbcConnector = New DBConnector.AccessDatabase

            ' A missing file is rebuilt from the embedded template before opening; with no
            ' template embedded, nothing is created and the open is attempted against a file that
            ' does not exist.
            If Not IsLogFileExist() Then
                CreateBlankLogFile()
            End If

            With CType(gdbcConnector, DBConnector.AccessDatabase)
                ' Clearing earlier errors means GetErrorException below reflects only this open
                ' attempt.
                .ClearErrorException()

                'try to open connection
                If Not .OpenConnection(Application.StartupPath & "\" & _sLogFileName) Then
                    ' A failed open with a recorded exception is rethrown at once; a failure with
                    ' no recorded exception is retried once, and a second failure throws whatever
                    ' GetErrorException then returns.
                    If Not .GetErrorException Is Nothing Then
                        Throw .GetErrorException
                    Else
                        If Not .OpenConnection(Application.StartupPath & "\" & _sLogFileName) Then
                            Throw .GetErrorException
                        End If
                    End If
                End If

            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Shared Function IsLogFileExist() As Boolean
        Dim bResult As Boolean = False

        Try
            bResult = File.Exists(Application.StartupPath & "\" & _sLogFileName)
        Catch ex As Exception
            Throw ex
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Copies the embedded resource named after the assembly and the log file to the startup
    ''' folder, replacing any existing file. For example, assembly MyApp with the default name gives
    ''' MyApp.Log.dat. Returns True only when bytes were written; a missing or empty resource leaves
    ''' the disk untouched and returns False.
    ''' </summary>
    Private Shared Function CreateBlankLogFile() As Boolean

        Dim bResult As Boolean = False

        Try

            Dim streamLog As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(Assembly.GetExecutingAssembly.GetName.Name & "." & _sLogFileName)
            Dim a() As Byte = {}
            If Not IsNothing(streamLog) Then
                ' The buffer is sized to the whole resource, and the length is cast to Integer, so
                ' the template must fit within Integer range.
                a = New Byte(CType(streamLog.Length, Integer) - 1) {}
                streamLog.Read(a, 0, CInt(streamLog.Length))
                streamLog.Close()
            End If

            If a.Length > 0 Then
                Dim fStream As FileStream
                ' FileMode.Create truncates an existing file rather than appending to it.
                fStream = New FileStream(Application.StartupPath & "\" & _sLogFileName, FileMode.Create)
                Dim binwriter As New BinaryWriter(fStream)
                binwriter.Write(a)
                binwriter.Flush()
                fStream.Flush()
                binwriter.Close()
                fStream.Close()
                bResult = True
            End If

        Catch ex As Exception
            Throw ex
        Finally
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' The first table must have LogType, DateTime, Description, ID and Source columns. A null
    ''' DataSet, or one with no tables, returns before the ListView is touched.
    ''' </summary>
    Friend Shared Sub FillLogListView(ByRef lvwListView As ListView, ByRef dtsData As DataSet)

        Dim csColumnHeader As ColumnHeader
        Dim tblTable As DataTable
        Dim meItemEnumerator As IEnumerator
        Dim isItems() As String
        Dim lvItem As ListViewItem

        Try

            If IsNothing(dtsData) Then
                Return
            End If

            If dtsData.Tables.Count < 1 Then
                Return
            End If

            With lvwListView
                ' BeginUpdate holds redraws until EndUpdate after the last row. Clear drops the
                ' old columns as well as the items, so the headers are rebuilt on every call.
                .BeginUpdate()
                .Clear()

                tblTable = dtsData.Tables(0)

                'Add first column if this is log (for type, image)
                '--------------------------------------------------
                csColumnHeader = New ColumnHeader

                With csColumnHeader
                    .Text = "Type"
                    .Width = 100
                End With
                lvwListView.Columns.Add(csColumnHeader)

                csColumnHeader = New ColumnHeader
                With csColumnHeader
                    .Text = "Date & Time"
                    .Width = 150
                End With
                lvwListView.Columns.Add(csColumnHeader)

                csColumnHeader = New ColumnHeader
                With csColumnHeader
                    .Text = "Description"
                    .Width = 300
                End With
                lvwListView.Columns.Add(csColumnHeader)

                csColumnHeader = New ColumnHeader
                With csColumnHeader
                    .Text = "Log ID."
                    .Width = 60
                End With

                lvwListView.Columns.Add(csColumnHeader)
                tblTable = Nothing

                ReDim isItems(5)

                'Populate rows
                '--------------------------------------
                meItemEnumerator = dtsData.Tables(0).Rows.GetEnumerator

                While meItemEnumerator.MoveNext
                    ' LogType is converted to the enum and passed to
                    ' Mod_Global.GetLogTypeDescription for the text shown in the Type column.
                    isItems(0) = Mod_Global.GetLogTypeDescription(CType(CType(meItemEnumerator.Current, DataRow)("LogType"), Mod_Global.eLogType))
                    isItems(1) = CType(meItemEnumerator.Current, DataRow)("DateTime").ToString
                    isItems(2) = CType(meItemEnumerator.Current, DataRow)("Description").ToString
                    isItems(3) = CType(meItemEnumerator.Current, DataRow)("ID").ToString
                    ' Subitems follow the four headers in order (type, date, description, ID), and
                    ' Source is placed after them.
                    isItems(4) = CType(meItemEnumerator.Current, DataRow)("Source").ToString

                    lvItem = New ListViewItem(isItems)

                    ' Val reads the leading number of the text and returns 0 for non-numeric
                    ' input. Warning (1) and Information (2) use the image with their number,
                    ' and anything else uses image 0.
                    Select Case Val(CType(meItemEnumerator.Current, DataRow)("LogType").ToString)
                        Case eLogType.InformationLog
                            lvItem.ImageIndex = 2
                        Case eLogType.WarningLog
                            lvItem.ImageIndex = 1
                        Case Else
                            lvItem.ImageIndex = 0

                    End Select

                    .Items.Add(lvItem)
                End While
                .EndUpdate()
            End With

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Sub
End Class
