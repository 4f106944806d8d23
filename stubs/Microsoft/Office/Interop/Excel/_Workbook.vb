' Stand-in for Excel's _Workbook automation type (Microsoft.Office.Interop.Excel); the parts only declare it.
Namespace Microsoft.Office.Interop.Excel
    Public Class _Workbook
    End Class
End Namespace
