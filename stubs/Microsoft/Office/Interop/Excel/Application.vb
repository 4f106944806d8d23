' Stand-in for Excel's Application automation type (Microsoft.Office.Interop.Excel); the parts only declare it.
Namespace Microsoft.Office.Interop.Excel
    Public Class Application
    End Class
End Namespace
