' Stand-in for Excel's Sheets automation type (Microsoft.Office.Interop.Excel); the parts only declare it.
Namespace Microsoft.Office.Interop.Excel
    Public Class Sheets
    End Class
End Namespace
