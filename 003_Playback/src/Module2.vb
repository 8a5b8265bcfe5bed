Module Module2
    ' Playback opens Expressview's .ini and .mdb under DBPath.
    Public Const APPName As String = "Expressview"
    ' Channels chosen in the search or event list dialog; 0 when none. PBList has 4 slots.
    Public PlaybackChannel As Integer
    Public MaxPlaybackChannel As Integer = 4
End Module
