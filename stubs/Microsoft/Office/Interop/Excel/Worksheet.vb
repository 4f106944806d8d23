' Stand-in for Excel's Worksheet automation type (Microsoft.Office.Interop.Excel); the parts only declare it.
Namespace Microsoft.Office.Interop.Excel
    Public Class Worksheet
    End Class
End Namespace
