''' <summary>
''' Global flag that, when True, stops model setters recording changes.
''' </summary>
Public Module FormGlobals
    Public g_IgnoreDuringLoad As Boolean = False
End Module
