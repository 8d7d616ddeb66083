' The library's example: does a host program's part. It opens the log database, writes an entry
' of each type and a text log line, stores and prints the product version, then opens the viewer.
Imports System.Windows.Forms
Imports LogSystem

Module Program
    Sub Main()
        Dim oProcessor As New Processor()
        oProcessor.WriteSystemLog(eLogType.InformationLog, "Example", "The example started.")
        oProcessor.WriteSystemLog(eLogType.WarningLog, "Example", "The disk is almost full.", "admin")
        oProcessor.WriteSystemLog(eLogType.ErrorLog, "Example", "Can't reach the server.")

        Dim oTextLog As New TextFileLog()
        oTextLog.WriteLog("The example wrote its log entries.")

        oProcessor.UpdateVersion("1.0.0")
        Console.WriteLine("Version: " & oProcessor.GetVersion())

        Application.Run(New frmLogViewer())
    End Sub
End Module
