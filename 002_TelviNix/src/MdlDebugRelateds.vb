Module MdlDebugRelateds

    ''' <summary>
    ''' Debug switches; both timing switches default to off.
    ''' </summary>
    Public DebugSW_ShowBitmapFunctionsTime As Boolean = False
    Public DebugSW_ShowMiscFunctionsTime As Boolean = False
    Public DebugPopupFormsCouter As Integer = 0

End Module
