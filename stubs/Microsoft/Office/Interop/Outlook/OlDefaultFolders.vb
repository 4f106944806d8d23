' Stand-in for Microsoft.Office.Interop.Outlook OlDefaultFolders enumeration (plain sequential values; only the members the parts name).
Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlDefaultFolders
        olFolderOutbox = 0
    End Enum
End Namespace
