' Shows rows of the SystemLog table in a list view, filtered by a date range and newest first, and
' lets the user open, step through and delete entries. On load the form connects to a log file,
' sets the pickers to today and runs Search. Search gets a DataSet through GetLog and
' GetSQL_GetLog, hands it to clsGlobal.FillLogListView, then widens a column to fill the view. The
' refresh button, the menu items and changes to either picker all rerun Search. GetLogInfo,
' GetNextLogInfo and GetPreviousLogInfo are Friend so other forms can read the selected row or
' move the selection, and every handler passes exceptions to gchlHandler.Err_Handler with the
' current method name.
Option Strict Off
Option Explicit On

Public Class frmLogViewer

    Private cmlFunction As New CommonLibrary.CommonFunctions

    ''' <summary>
    ''' Backing field for DefaultLogFileName; if it is still Nothing when the form loads, "Log.dat"
    ''' is used instead.
    ''' </summary>
    Private _sDefaultLogFileName As String
    ''' <summary>
    ''' Read only once, in the Load handler, so it must be set before the form is shown to have any
    ''' effect.
    ''' </summary>
    Property DefaultLogFileName() As String
        Get
            Return _sDefaultLogFileName
        End Get
        Set(ByVal Value As String)
            _sDefaultLogFileName = Value
        End Set
    End Property

    Private Sub Initialise()
        Try
            ' From is midnight today and To is 23:59:59 today, so the default range covers the
            ' whole current day. Assigning Value raises ValueChanged when the value differs, so
            ' each of these lines can trigger a Search of its own.
            Me.dtpFrom.Value = New DateTime(Now.Year, Now.Month, Now.Day)
            Me.dtpTo.Value = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmLogViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Only Nothing selects the default; an empty string is passed to ConnectToLogFile
            ' unchanged.
            If IsNothing(_sDefaultLogFileName) Then
                Call clsGlobal.ConnectToLogFile("Log.dat")
            Else
                Call clsGlobal.ConnectToLogFile(_sDefaultLogFileName)
            End If

            ' The connection must be made first because Search queries through
            ' clsGlobal.gdbcConnector.
            Call Initialise()
            Call Search()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "SELECT * FROM [SystemLog]" with sCondition appended verbatim, so the caller must
    ''' include its own WHERE and ORDER BY keywords. With no condition every row is returned in no
    ''' set order.
    ''' </summary>
    Private Function GetSQL_GetLog(Optional ByVal sCondition As String = "") As String
        Dim sSQL As String = ""
        Try
            sSQL = " SELECT "
            sSQL = sSQL & " * "
            sSQL = sSQL & " FROM "
            sSQL = sSQL & " [SystemLog] "
            sSQL = sSQL & sCondition
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sSQL

    End Function

    Private Function GetLog() As DataSet
        Dim oDataSet As DataSet = Nothing
        Try

            'Build the condition SQL

            Dim sCondition As String = ""
            ' The filter is added when either picker is visible, and both bounds are then applied,
            ' inclusive at each end. Date2SQL turns each picker value into a date literal the
            ' connector accepts.
            If Me.dtpFrom.Visible Or Me.dtpTo.Visible Then
                sCondition = " WHERE " & vbCrLf
                sCondition = sCondition & " [DateTime] >= " & clsGlobal.gdbcConnector.Date2SQL(Me.dtpFrom.Value) & vbCrLf
                sCondition = sCondition & " AND " & vbCrLf
                sCondition = sCondition & " [DateTime] <= " & clsGlobal.gdbcConnector.Date2SQL(Me.dtpTo.Value) & vbCrLf
            End If

            ' Highest ID first; this clause follows the WHERE clause and is added even when there
            ' is no date filter.
            sCondition = sCondition & " ORDER BY ID DESC " & vbCrLf

            Dim sGetLogSQL As String = GetSQL_GetLog(sCondition)

            oDataSet = clsGlobal.gdbcConnector.GetDataSet(sGetLogSQL)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        ' Stays Nothing if building the query or GetDataSet throws.
        Return oDataSet
    End Function

    Private Sub Search()
        Try
            Me.Cursor = Cursors.WaitCursor
            ' GetLog runs first and its DataSet is passed straight to FillLogListView; the column
            ' layout that fill produces is what GetLogInfo reads back by sub-item index.
            Call clsGlobal.FillLogListView(Me.lvwListing, GetLog)
            Call ResizeListview()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        ' Outside the Try so the wait cursor is cleared even after an error.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Gives any spare width to the third column. The column widths, the vertical scrollbar width
    ''' and a 4 pixel margin are summed, and if the list is wider, the difference is added to column
    ''' 2. Example: columns 100+150+200+50 plus a 17 pixel scrollbar plus 4 gives 521; at a list
    ''' width of 700, column 2 grows by 179 to 379. It only ever grows a column and never shrinks
    ''' one.
    ''' </summary>
    Private Sub ResizeListview()
        Try
            Dim i As Integer
            Dim iColumnsWidth As Integer

            With Me.lvwListing

                For i = 0 To .Columns.Count - 1

                    iColumnsWidth = iColumnsWidth + .Columns(i).Width

                Next

                iColumnsWidth = iColumnsWidth + SystemInformation.VerticalScrollBarWidth + 4

                ' The column count check keeps Columns(2) within range.
                If .Width > iColumnsWidth And .Columns.Count > 2 Then

                    .Columns(2).Width = .Columns(2).Width + (.Width - iColumnsWidth)

                End If

            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub frmLogViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            Call ResizeListview()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            Call Search()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub dtpFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFrom.ValueChanged
        Try
            Call Search()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub dtpTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpTo.ValueChanged
        Try
            Call Search()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mnuView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.Click
        Try
            Call ShowDetail()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Try
            Call DeleteSelectedLog()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mnuDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAll.Click
        Try
            Call DeleteAllLog()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        Try
            Call Search()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub lvwListing_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwListing.DoubleClick
        Try
            Call ShowDetail()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a LogInformationType from the first selected item: sub-item 1 is the date, 2 the
    ''' description, 3 the ID and 4 the source, and the item's image index is the log type. CLng and
    ''' CDate parse the displayed text, so that text must convert in the current culture. With
    ''' nothing selected, SelectedItems(0) throws, the error goes to Err_Handler, and the unfilled
    ''' structure is returned.
    ''' </summary>
    Friend Function GetLogInfo() As LogInformationType
        Dim uLog As New LogInformationType
        Try
            uLog.ID = CLng(Me.lvwListing.SelectedItems(0).SubItems(3).Text)
            uLog.Source = Me.lvwListing.SelectedItems(0).SubItems(4).Text
            uLog.LogType = Me.lvwListing.SelectedItems(0).ImageIndex
            uLog.DateAndTime = CDate(Me.lvwListing.SelectedItems(0).SubItems(1).Text)
            uLog.Description = Me.lvwListing.SelectedItems(0).SubItems(2).Text

            ' LastLog and FirstLog flag the bottom and top rows of the list, e.g. with 10 items,
            ' index 9 is last and index 0 is first.
            uLog.LastLog = (Me.lvwListing.SelectedItems(0).Index >= (Me.lvwListing.Items.Count - 1))
            uLog.FirstLog = (Me.lvwListing.SelectedItems(0).Index < 1)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return uLog

    End Function

    Private Sub ShowDetail()
        Try
            ' Nothing selected means there is no row to show, so no dialog opens.
            If Me.lvwListing.SelectedItems.Count < 1 Then Exit Sub
            Dim frmDetail As New frmLogDetail
            frmDetail.LogInfo = Me.GetLogInfo
            ' Gives the detail form a reference to this viewer; the dialog is modal, and it is
            ' disposed once it closes.
            frmDetail.frmParentObject = Me
            frmDetail.ShowDialog(Me)
            frmDetail.Dispose()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Friend Function GetNextLogInfo() As LogInformationType
        Dim uLog As New LogInformationType
        Try
            Dim iSelectedIndex As Integer
            With Me.lvwListing
                If .Items.Count > 0 Then
                    ' The index must be read before Clear, which empties SelectedItems.
                    iSelectedIndex = .SelectedItems(0).Index
                    .SelectedItems.Clear()
                    ' Only moves down when a later row exists; on the last row the selection is
                    ' simply cleared.
                    If iSelectedIndex < (.Items.Count - 1) Then
                        .Items(iSelectedIndex + 1).Selected = True
                    End If
                End If
            End With

            uLog = Me.GetLogInfo()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return uLog

    End Function

    Friend Function GetPreviousLogInfo() As LogInformationType
        Dim uLog As New LogInformationType
        Try

            Dim iSelectedIndex As Integer
            With Me.lvwListing
                If .Items.Count > 0 Then
                    iSelectedIndex = .SelectedItems(0).Index
                    .SelectedItems.Clear()
                    ' Only moves up when an earlier row exists; on the first row the selection is
                    ' simply cleared.
                    If iSelectedIndex > 0 Then
                        .Items(iSelectedIndex - 1).Selected = True
                    End If
                End If
            End With


            uLog = Me.GetLogInfo()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return uLog

    End Function

    Private Sub DeleteSelectedLog()
        Try
            Dim sConfirmMsg As String
            ' The plural wording is used only when more than one row is selected.
            If Me.lvwListing.SelectedItems.Count > 1 Then
                sConfirmMsg = "Are you sure you want to delete selected log(s)?"
            Else
                sConfirmMsg = "Are you sure you want to delete selected log?"
            End If

            ' DefaultButton2 makes No the default, so pressing Enter cancels the delete.
            If Not (MsgBox(sConfirmMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Nothing) = MsgBoxResult.Yes) Then
                Exit Sub
            End If

            Dim sSQL As String = ""
            Dim sDeleteList As String = ""

            With Me.lvwListing
                ' Collects the ID column of each selected row into a comma list.
                For Each lvwItem As ListViewItem In .SelectedItems()
                    sDeleteList = sDeleteList & ", " & lvwItem.SubItems(3).Text
                Next
                ' Mid from position 2 drops the leading comma: ", 12, 15" becomes " 12, 15", which
                ' trims to "12, 15". With no rows selected the list stays empty and nothing is
                ' deleted.
                sDeleteList = Trim(Mid(sDeleteList, 2))
            End With


            If sDeleteList <> "" Then
                sSQL = " DELETE FROM [SystemLog] WHERE [ID] IN (" & sDeleteList & ") "
                ' ExecSQL reports failure by returning False, so the connector's stored exception
                ' is rethrown here to reach Err_Handler. On success the list is reloaded so the
                ' deleted rows disappear.
                If clsGlobal.gdbcConnector.ExecSQL(sSQL) Then
                    Call Search()
                Else
                    Throw clsGlobal.gdbcConnector.GetErrorException
                End If
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub DeleteAllLog()
        Try
            Dim sConfirmMsg As String
            sConfirmMsg = "Are you sure you want to delete all logs?"

            If Not (MsgBox(sConfirmMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Nothing) = MsgBoxResult.Yes) Then
                Exit Sub
            End If

            Dim sSQL As String = ""


            ' There is no WHERE clause, so this removes every row in SystemLog, not only those in
            ' the current date range.
            sSQL = " DELETE FROM [SystemLog] "

            ' As in DeleteSelectedLog, a False result is turned into the connector's exception,
            ' and success reloads the now-empty list.
            If clsGlobal.gdbcConnector.ExecSQL(sSQL) Then
                Call Search()
            Else
                Throw clsGlobal.gdbcConnector.GetErrorException
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
