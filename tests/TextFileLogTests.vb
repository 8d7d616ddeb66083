''' <summary>
''' Tests the plain-text log: WriteLog appends one line per call, with a timestamp, a colon, a tab
''' and the message; a write to a folder that does not exist is swallowed; and a file of 5,000,000
''' bytes or more is moved aside before the next write.
''' </summary>
Public Class TextFileLogTests

    <Fact>
    Public Sub WriteLogAppendsTimedLines()
        Dim sDefault As String = Path.Combine(Application.StartupPath, "Log.txt")
        File.Delete(sDefault)
        Dim oLog As New TextFileLog()
        oLog.WriteLog("first")
        oLog.WriteLog("second")
        Dim sLines() As String = File.ReadAllLines(sDefault)
        Assert.Equal(2, sLines.Length)
        Assert.EndsWith(":" & vbTab & "second", sLines(1))
        ' Cutting off the 8 characters of colon, tab and "second" leaves the timestamp.
        Assert.InRange(CDate(sLines(1).Substring(0, sLines(1).Length - 8)), DateTime.Now.AddSeconds(-5), DateTime.Now)

        ' A path that can't be written is swallowed.
        Call New TextFileLog(Path.Combine(Application.StartupPath, "missing", "x.txt")).WriteLog("lost")
    End Sub

    <Fact>
    Public Sub WriteLogRollsOverAt5000000Bytes()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(sDir)
        Dim sFile As String = Path.Combine(sDir, "app.log")

        ' New Byte(4999998) makes 4,999,999 bytes, one byte short of the limit, so there is no
        ' rollover; New Byte(4999999) makes exactly 5,000,000 bytes and rolls.
        File.WriteAllBytes(sFile, New Byte(4999998) {})
        Call New TextFileLog(sFile).WriteLog("kept")
        Assert.Single(Directory.GetFiles(sDir))

        File.WriteAllBytes(sFile, New Byte(4999999) {})
        ' The spaces around the path are expected to be trimmed.
        Call New TextFileLog("  " & sFile & " ").WriteLog("fresh")
        Assert.Single(File.ReadAllLines(sFile))
        Dim sRolled() As String = Directory.GetFiles(sDir, "app.log.*.txt")
        Assert.Single(sRolled)
        Assert.Equal(5000000L, New FileInfo(sRolled(0)).Length)
        Directory.Delete(sDir, True)
    End Sub

End Class
