Imports Mono.Data.Sqlite

' The log database is one shared file, so the test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts by deleting Log.dat and its backup in the startup folder, so no state carries
''' over from an earlier test.
''' </summary>
Public Class ProcessorTests

    ''' <summary>
    ''' ViewerTests reads this same path through Query to check what the viewer deleted.
    ''' </summary>
    Friend Shared ReadOnly LogPath As String = Path.Combine(Application.StartupPath, "Log.dat")

    ''' <summary>A host's first start: no log file yet, so the Processor makes it from the template.</summary>
    Friend Shared Function NewLog() As Processor
        File.Delete(LogPath)
        ' File.Delete does nothing when the file is absent, so a first run with neither file
        ' present passes through.
        File.Delete(LogPath & ".Backup")
        Return New Processor()
    End Function

    ''' <summary>
    ''' Opens a separate connection on each call, so it reads what Processor has written to the
    ''' file.
    ''' </summary>
    Friend Shared Function Query(ByVal sFile As String, ByVal sSQL As String) As DataTable
        Dim dt As New DataTable
        Using cn As New SqliteConnection("Data Source=" & sFile)
            cn.Open()
            Using da As New SqliteDataAdapter(sSQL, cn)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    <Fact>
    Public Sub OpensLogMadeFromTemplate_AndThrowsForNameWithoutTemplate()
        NewLog()
        Assert.True(File.Exists(LogPath))
        Assert.Equal(0, Query(LogPath, "SELECT * FROM SystemLog").Rows.Count)
        ' A file name with no matching template must throw from the constructor and leave no file
        ' behind.
        Assert.ThrowsAny(Of Exception)(Function() New Processor("Other.dat"))
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "Other.dat")))
    End Sub

    <Fact>
    Public Sub WriteSystemLogStoresOneRowAsGiven()
        Dim dtBefore As DateTime = DateTime.Now.AddSeconds(-1)
        NewLog().WriteSystemLog(eLogType.WarningLog, "Tests", "Can't open the file", "alice")
        Dim rows = Query(LogPath, "SELECT * FROM SystemLog").Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal("Tests", rows(0)("Source"))
        Assert.Equal("Can't open the file", rows(0)("Description"))
        Assert.Equal("alice", rows(0)("Username"))
        ' SQLite returns integer columns as Long, hence 0L and 1L; WarningLog is stored as 1.
        Assert.Equal(0L, rows(0)("Archived"))
        Assert.Equal(1L, rows(0)("LogType"))
        ' One second of slack each way covers a time stored without fractions of a second.
        Assert.InRange(CDate(rows(0)("DateTime")), dtBefore, DateTime.Now.AddSeconds(1))
    End Sub

    <Fact>
    Public Sub WriteAfterMoreThan1000WritesBacksUpAndResetsLog()
        Dim oProcessor As Processor = NewLog()
        ' A stale backup is planted so that the later 1001-row count shows it was overwritten, not
        ' kept.
        File.WriteAllText(LogPath & ".Backup", "an older backup")
        ' 1001 writes leave every row in place; the reset comes only on the write after that.
        For i As Integer = 1 To 1001
            oProcessor.WriteSystemLog(eLogType.InformationLog, "Tests", "Entry " & i)
        Next
        Assert.Equal(1001, Query(LogPath, "SELECT * FROM SystemLog").Rows.Count)

        oProcessor.WriteSystemLog(eLogType.ErrorLog, "Tests", "After compaction")
        ' The backup holds the 1001 rows from before, and the live log keeps only the entry whose
        ' write triggered the reset.
        Assert.Equal(1001, Query(LogPath & ".Backup", "SELECT * FROM SystemLog").Rows.Count)
        Dim rows = Query(LogPath, "SELECT * FROM SystemLog").Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal("After compaction", rows(0)("Description"))
    End Sub

    <Fact>
    Public Sub UpdateVersionInsertsOnceThenUpdates()
        Dim oProcessor As Processor = NewLog()
        oProcessor.UpdateVersion("1.0")
        oProcessor.UpdateVersion("2.0")
        Dim rows = Query(LogPath, "SELECT * FROM SystemInfo").Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal("2.0", rows(0)("Description"))
    End Sub

    <Fact>
    Public Sub GetVersionGivesStoredVersionOrEmpty()
        Dim oProcessor As Processor = NewLog()
        Assert.Equal("", oProcessor.GetVersion())
        oProcessor.UpdateVersion("3.1")
        Assert.Equal("3.1", oProcessor.GetVersion())
    End Sub

    <Fact>
    Public Sub GetLogTypeDescriptionNamesEachType()
        Assert.Equal("Information", GetLogTypeDescription(eLogType.InformationLog))
        Assert.Equal("Warning", GetLogTypeDescription(eLogType.WarningLog))
        Assert.Equal("Error", GetLogTypeDescription(eLogType.ErrorLog))
        ' 7 is outside the enum and the expected text is Error, so an unknown type falls through
        ' to that label.
        Assert.Equal("Error", GetLogTypeDescription(CType(7, eLogType)))
    End Sub

End Class
