' Stand-in for Excel's Workbooks automation type (Microsoft.Office.Interop.Excel); the parts only declare it.
Namespace Microsoft.Office.Interop.Excel
    Public Class Workbooks
    End Class
End Namespace
