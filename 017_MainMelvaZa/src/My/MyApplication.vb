' Handles any exception that escapes the application by setting up the default file log writer and
' then writing that exception to the log as a critical entry.
Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(ByVal sender As System.Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            With My.Application.Log.DefaultFileLogWriter
                .BaseFileName = My.Resources.LogFileBaseName
                ' The log file goes in the current user's local application data directory rather
                ' than beside the executable.
                .Location = Microsoft.VisualBasic.Logging.LogFileLocation.LocalUserApplicationDirectory
                ' Measured in bytes; this is the platform default of about 5 MB per log file.
                .MaxFileSize = 5000000
                .IncludeHostName = True
                .Name = My.Resources.LogFileTraceListenerName
                .TraceOutputOptions = TraceOptions.None
            End With
            ' The entry text joins the title resource, a newline, the exception source, the
            ' message resource and the stack trace, in that order.
            My.Application.Log.WriteException(e.Exception, TraceEventType.Critical, My.Resources.LogErrorTitle & vbNewLine & e.Exception.Source & My.Resources.LogErrorMessage & e.Exception.StackTrace)
        End Sub
    End Class
End Namespace
