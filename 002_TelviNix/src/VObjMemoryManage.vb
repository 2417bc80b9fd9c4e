''' <summary>
''' Process-wide memory handling settings, all Shared: full buffering mode, buffering level 0.
''' </summary>
Public Structure VObjMemoryManage
    Public Shared MemoryHadnlingMode As VObjMemoryHadnlingMode = VObjMemoryHadnlingMode.Fast_ModeFullBuffering
    Public Shared ModeAutoBeffering_Level As Long = 0
End Structure
