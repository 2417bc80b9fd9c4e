Namespace My
Partial Class MyApplication

    Private Sub myapplication_unhandledexception(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        'Capture the exceptions so Photo POS Pro can handle them better
        Dim ErrorString As String = e.Exception.Source + ", " + e.Exception.Message + ", " + e.Exception.StackTrace
        ' InStr returns 0 when "gong" is absent, so errors mentioning it are never logged.
        If InStr(ErrorString, "gong") <= 0 Then AddErrorToLog(ErrorString, True) 'as the gong library is doing something funny.
        ' Keeps the application running instead of letting the framework shut it down.
        e.ExitApplication = False
    End Sub
End Class
End Namespace
