Option Strict Off
Option Explicit On

Partial Module ToolRawData
    ''' <summary>
    ''' Module-level, so its value persists between calls and is shared across ToolRawData's partial
    ''' files.
    ''' </summary>
    Private LornetroFile As Boolean
    Private Nbr As Integer
End Module
