' Stand-in for Microsoft.Office.Interop.Outlook OlItemType enumeration (plain sequential values; only the members the parts name).
Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlItemType
        olMailItem = 0
    End Enum
End Namespace
