Option Explicit On
Module modLog

    ''' <summary>
    ''' Appends the entry to a .log file beside the executable. If that fails, the failure and the
    ''' message go to the Windows event log instead.
    ''' </summary>
    Public Sub LogEvent(ByVal strLogMessage As String, ByVal strType As String)
        Dim sw As System.IO.StreamWriter
        Dim strLogFilename As String
        On Error GoTo PROC_ERR
        ' Replace is case-sensitive, so Report.exe gives Report.log.
        strLogFilename = Replace(System.Windows.Forms.Application.ExecutablePath, ".exe", ".log")
        sw = System.IO.File.AppendText(strLogFilename)
        LogError(strLogMessage, strType, sw)
        sw.Close()
PROC_EXIT:
        Exit Sub
PROC_ERR:
        ' An error raised inside this handler is not caught by it and goes to the caller. Creating
        ' an event source needs administrative rights.
        Dim EventLogger As System.Diagnostics.EventLog = New System.Diagnostics.EventLog()
        ' Create Source for Event Log 
        If Not System.Diagnostics.EventLog.SourceExists("Evdavia Web Application") Then
            System.Diagnostics.EventLog.CreateEventSource("Evdavia Web Application", "Evdavia Web Application Log")
        End If
        ' Write a log
        EventLogger.Source = "Evdavia Web Application"
        EventLogger.WriteEntry("Unable to log to " & strLogFilename & " due to the following error: " & Err.Description & vbCrLf & "Attempted to the log the following: " & strLogMessage, System.Diagnostics.EventLogEntryType.Error)
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Writes one entry block and flushes it before the caller closes the stream. If writing
    ''' fails, the stream is closed here before the error is passed on.
    ''' </summary>
    Private Sub LogError(ByVal logMessage As String, ByVal strType As String, ByVal w As System.IO.TextWriter)
        Try
            w.Write(vbCrLf & strType & ": ")
            w.WriteLine(strType)
            w.WriteLine("{0} {1}", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString())
            w.WriteLine("  :")
            w.WriteLine("  :{0}", logMessage)
            w.WriteLine("-------------------------------")
            w.Flush()
        Catch
            w.Close()
            Throw
        End Try
    End Sub

End Module
