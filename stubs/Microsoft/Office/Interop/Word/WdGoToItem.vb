' Stand-in for Microsoft.Office.Interop.Word WdGoToItem enumeration (plain sequential values; only the members the parts name).
Namespace Microsoft.Office.Interop.Word
    Public Enum WdGoToItem
        wdGoToLine = 0
    End Enum
End Namespace
