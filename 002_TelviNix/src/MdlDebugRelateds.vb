Module MdlDebugRelateds

    ''' <summary>
    ''' Debug switches; both timing switches default to off.
    ''' </summary>
    Public DebugSW_ShowBitmapFunctionsTime As Boolean = False
    Public DebugSW_ShowMiscFunctionsTime As Boolean = False
    Public DebugPopupFormsCouter As Integer = 0

    Public Sub ShowActionTime(ByVal ActionTime As TimeSpan)
        Debug.WriteLine("Action time: " & ActionTime.TotalMilliseconds & " ms")
    End Sub

    ''' <summary>
    ''' Reports the current Err to the debug output; the caller decides how to go on.
    ''' </summary>
    Public Sub DefErrHandler()
        Debug.WriteLine("Error " & Err.Number & ": " & Err.Description)
    End Sub

End Module
