Public Module MdlHelpRelateds
    Public HelpDefURL As String
    ''' <summary>
    ''' Opens HelpDefURL with the shell's default handler, so HelpDefURL must be set before the
    ''' first call.
    ''' </summary>
    Public Sub ShowOnlineHelp(Optional ObjectName As String = "")
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Process.Start("xdg-open", HelpDefURL)
    End Sub
End Module
