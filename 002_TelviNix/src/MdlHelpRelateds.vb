Public Module MdlHelpRelateds
    Public HelpDefURL As String
    ''' <summary>
    ''' Opens HelpDefURL with the shell's default handler, so HelpDefURL must be set before the
    ''' first call.
    ''' </summary>
    Public Sub ShowOnlineHelp(Optional ObjectName As String = "")
        Process.Start(HelpDefURL)
    End Sub
End Module
