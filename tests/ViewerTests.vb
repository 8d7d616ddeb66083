Imports System.Threading

''' <summary>
''' Drives the real viewer and detail forms on a UI thread, finds controls by name or caption,
''' answers message boxes by pressing their buttons, and then checks both the list and the database.
''' </summary>
Public Class ViewerTests

    ''' <summary>
    ''' Runs a test's body on a UI thread of its own, as a host's, and fails it when the body hangs
    ''' in a dialog that nothing answered.
    ''' </summary>
    Private Shared Sub OnUiThread(ByVal body As Action)
        ' An exception on the UI thread does not fail the test by itself, so it is stored here and
        ' rethrown on the test's thread after Join.
        Dim exFailure As Exception = Nothing
        Dim thrUi As New Thread(Sub()
                                    Try
                                        body()
                                    Catch ex As Exception
                                        exFailure = ex
                                    End Try
                                End Sub)
        ' Windows Forms and its message boxes need a single-threaded apartment.
        thrUi.SetApartmentState(ApartmentState.STA)
        thrUi.Start()
        ' A modal box that no OnDialog answers would block the body forever; after 60 seconds the
        ' thread is aborted and the test fails.
        If Not thrUi.Join(60000) Then
            thrUi.Abort()
            Throw New TimeoutException("A dialog was left open.")
        End If
        ' The original exception is kept as InnerException so that its stack trace still shows.
        If exFailure IsNot Nothing Then Throw New Exception(exFailure.Message, exFailure)
    End Sub

    ''' <summary>
    ''' Runs the trigger, and hands the first form that it opens to answer, as a user would.
    ''' Returns whether a form opened.
    ''' </summary>
    Private Shared Function OnDialog(ByVal answer As Action(Of Form), ByVal trigger As Action) As Boolean
        ' Forms already open are remembered, so the first visible form not in this list is taken
        ' as the one the trigger opened.
        Dim lstBefore As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim bOpened As Boolean = False
        ' A Windows Forms timer ticks on this thread's message loop, which a modal dialog keeps
        ' pumping, so the tick runs while the trigger is still blocked inside that dialog.
        Dim tmrWatch As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler tmrWatch.Tick, Sub()
                                      Dim frmNew As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso Not lstBefore.Contains(f))
                                      If frmNew Is Nothing Then Return
                                      ' The timer is stopped first, so a later tick cannot hand
                                      ' the same form, or a following one, to answer again.
                                      tmrWatch.Stop()
                                      bOpened = True
                                      answer(frmNew)
                                  End Sub
        tmrWatch.Start()
        ' Returns once the dialog has been closed by answer; if no form ever opens, bOpened stays
        ' False.
        trigger()
        tmrWatch.Dispose()
        Return bOpened
    End Function

    Private Shared Sub Press(ByVal frmDialog As Form, ByVal sButton As String)
        ' Ampersand mnemonics are stripped, so a caption of &Next matches Next; with no match,
        ' Control returns Nothing and the click throws, which fails the test.
        Control(Of Button)(frmDialog, Function(b) b.Text.Replace("&", "") = sButton).PerformClick()
    End Sub

    ''' <summary>
    ''' Searches nested containers depth-first and returns the first match in Controls order, or
    ''' Nothing.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(ByVal ctlParent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each ctlChild As Control In ctlParent.Controls
            If TypeOf ctlChild Is T AndAlso match(CType(ctlChild, T)) Then Return CType(ctlChild, T)
            Dim ctlFound As T = Control(Of T)(ctlChild, match)
            If ctlFound IsNot Nothing Then Return ctlFound
        Next
        Return Nothing
    End Function

    Private Shared Function Named(Of T As Control)(ByVal ctlParent As Control, ByVal sName As String) As T
        Return Control(Of T)(ctlParent, Function(c) c.Name = sName)
    End Function

    ''' <summary>Opens the viewer on a fresh log with three entries, oldest first.</summary>
    Private Shared Function OpenViewer() As frmLogViewer
        ' Starts from an empty log made by NewLog; the three writes are expected to get IDs 1, 2
        ' and 3, as the detail test checks.
        Dim oProcessor As Processor = ProcessorTests.NewLog()
        oProcessor.WriteSystemLog(eLogType.ErrorLog, "Disk", "First")
        oProcessor.WriteSystemLog(eLogType.WarningLog, "Network", "Second")
        oProcessor.WriteSystemLog(eLogType.InformationLog, "Start", "Third")
        Dim frmViewer As New frmLogViewer
        frmViewer.Show()
        ' Handles the messages queued by Show before the test reads the form.
        Application.DoEvents()
        Return frmViewer
    End Function

    Private Shared Function Listing(ByVal frmViewer As frmLogViewer) As ListView
        Return Named(Of ListView)(frmViewer, "lvwListing")
    End Function

    Private Shared Function Menu(ByVal frmViewer As frmLogViewer, ByVal sText As String) As MenuItem
        ' Menu items are looked up on the list's context menu by caption with ampersands removed;
        ' First throws when none matches.
        Return Listing(frmViewer).ContextMenu.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text.Replace("&", "") = sText)
    End Function

    Private Shared Function Descriptions(ByVal frmViewer As frmLogViewer) As String
        ' SubItems(2) is the Description column; SubItems(0) is the item's own text, which is the
        ' type.
        Return String.Join(",", Listing(frmViewer).Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
    End Function

    <Fact>
    Public Sub ListsEveryEntryNewestFirst()
        OnUiThread(Sub()
                       Dim frmViewer As frmLogViewer = OpenViewer()
                       Dim lvw As ListView = Listing(frmViewer)
                       Assert.Equal({"Type", "Date & Time", "Description", "Log ID."}, lvw.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray)
                       Assert.Equal("Third,Second,First", Descriptions(frmViewer))
                       Assert.Equal({"Information", "Warning", "Error"}, lvw.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                       ' Information, Warning and Error use images 2, 1 and 0 of the three in the
                       ' list.
                       Assert.Equal({2, 1, 0}, lvw.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).ToArray)
                       ' SubItems(4), past the four headed columns, holds the source.
                       Assert.Equal("Start", lvw.Items(0).SubItems(4).Text)
                       Assert.Equal(3, lvw.SmallImageList.Images.Count)
                       Assert.True(lvw.Columns(2).Width > 300)
                       frmViewer.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub RefreshShowsEntriesWrittenSince()
        OnUiThread(Sub()
                       Dim frmViewer As frmLogViewer = OpenViewer()
                       ' A second Processor writes to the same file, so the refresh must reread
                       ' the database to show the new entry.
                       Dim oProcessor As New Processor()
                       oProcessor.WriteSystemLog(eLogType.InformationLog, "Tests", "Fourth")
                       Named(Of Button)(frmViewer, "btnRefresh").PerformClick()
                       Assert.Equal("Fourth,Third,Second,First", Descriptions(frmViewer))
                       oProcessor.WriteSystemLog(eLogType.InformationLog, "Tests", "Fifth")
                       Menu(frmViewer, "Refresh").PerformClick()
                       Assert.Equal("Fifth,Fourth,Third,Second,First", Descriptions(frmViewer))
                       frmViewer.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ViewShowsEntryAndWalksTheList()
        OnUiThread(Sub()
                       Dim frmViewer As frmLogViewer = OpenViewer()
                       ' View opens the detail form on the selected entry, here the newest.
                       Listing(frmViewer).Items(0).Selected = True
                       Dim lstSeen As New List(Of String)
                       Dim see = Sub(frmDetail As Form)
                                     lstSeen.Add(String.Join("|", {"lblType", "lblSource", "lblID", "txtDescription"}.Select(Function(n) Named(Of Control)(frmDetail, n).Text)) &
                                                 "|" & Named(Of Button)(frmDetail, "btnPrevious").Enabled & "|" & Named(Of Button)(frmDetail, "btnNext").Enabled)
                                 End Sub
                       Assert.True(OnDialog(Sub(frmDetail)
                                                see(frmDetail)
                                                Press(frmDetail, "Next")
                                                see(frmDetail)
                                                Press(frmDetail, "Next")
                                                see(frmDetail)
                                                Press(frmDetail, "Previous")
                                                see(frmDetail)
                                                Press(frmDetail, "Close")
                                            End Sub, Sub() Menu(frmViewer, "View").PerformClick()))
                       ' Trace: the form opens on Third, first in the list, with Previous off;
                       ' Next goes to Second with both buttons on; Next again goes to First, the
                       ' last entry, with Next off; Previous returns to Second.
                       Assert.Equal({"Information|Start|3|Third|False|True",
                                     "Warning|Network|2|Second|True|True",
                                     "Error|Disk|1|First|True|False",
                                     "Warning|Network|2|Second|True|True"}, lstSeen.ToArray)
                       frmViewer.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub DeleteSelectedRemovesOnlySelectedAfterYes()
        OnUiThread(Sub()
                       Dim frmViewer As frmLogViewer = OpenViewer()
                       Dim lvw As ListView = Listing(frmViewer)
                       lvw.Items(0).Selected = True
                       lvw.Items(2).Selected = True
                       ' Items 0 and 2 are Third and First; answering No leaves all three, and
                       ' answering Yes removes both, leaving Second in the list and one row in the
                       ' file.
                       Assert.True(OnDialog(Sub(f) Press(f, "No"), Sub() Menu(frmViewer, "Delete Selected").PerformClick()))
                       Assert.Equal("Third,Second,First", Descriptions(frmViewer))
                       Assert.True(OnDialog(Sub(f) Press(f, "Yes"), Sub() Menu(frmViewer, "Delete Selected").PerformClick()))
                       Assert.Equal("Second", Descriptions(frmViewer))
                       Assert.Equal(1, ProcessorTests.Query(ProcessorTests.LogPath, "SELECT * FROM SystemLog").Rows.Count)

                       ' Nothing selected: the question still comes, and no statement runs.
                       Assert.True(OnDialog(Sub(f) Press(f, "Yes"), Sub() Menu(frmViewer, "Delete Selected").PerformClick()))
                       Assert.Equal("Second", Descriptions(frmViewer))
                       frmViewer.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAllEmptiesTheLogAfterYes()
        OnUiThread(Sub()
                       Dim frmViewer As frmLogViewer = OpenViewer()
                       ' No leaves all three entries; Yes empties both the list and the SystemLog
                       ' table.
                       Assert.True(OnDialog(Sub(f) Press(f, "No"), Sub() Menu(frmViewer, "Delete All").PerformClick()))
                       Assert.Equal(3, Listing(frmViewer).Items.Count)
                       Assert.True(OnDialog(Sub(f) Press(f, "Yes"), Sub() Menu(frmViewer, "Delete All").PerformClick()))
                       Assert.Equal(0, Listing(frmViewer).Items.Count)
                       Assert.Equal(0, ProcessorTests.Query(ProcessorTests.LogPath, "SELECT * FROM SystemLog").Rows.Count)
                       frmViewer.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ExitClosesTheViewer()
        OnUiThread(Sub()
                       Dim frmViewer As frmLogViewer = OpenViewer()
                       Named(Of Button)(frmViewer, "btnExit").PerformClick()
                       ' Exit is expected to close the form, so the form is no longer visible.
                       Assert.False(frmViewer.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub FailureIsReportedInAnErrorBox()
        OnUiThread(Sub()
                       ' Other.dat has no template, the same name the Processor test expects to
                       ' throw for, so this test expects an error box during Show and answers it
                       ' with OK.
                       Dim frmViewer As New frmLogViewer With {.DefaultLogFileName = "Other.dat"}
                       Assert.True(OnDialog(Sub(f) Press(f, "OK"), Sub() frmViewer.Show()))
                       frmViewer.Close()
                   End Sub)
    End Sub

End Class
