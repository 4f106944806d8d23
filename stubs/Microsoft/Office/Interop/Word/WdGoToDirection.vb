' Stand-in for Microsoft.Office.Interop.Word WdGoToDirection enumeration (plain sequential values; only the members the parts name).
Namespace Microsoft.Office.Interop.Word
    Public Enum WdGoToDirection
        wdGoToLast = 0
    End Enum
End Namespace
