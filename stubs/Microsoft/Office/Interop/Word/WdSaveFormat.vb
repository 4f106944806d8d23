' Stand-in for Microsoft.Office.Interop.Word WdSaveFormat enumeration (plain sequential values; only the members the parts name).
Namespace Microsoft.Office.Interop.Word
    Public Enum WdSaveFormat
        wdFormatPDF = 0
    End Enum
End Namespace
