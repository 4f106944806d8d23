' Stand-in for Microsoft.Office.Interop.Word _Document object.
Namespace Microsoft.Office.Interop.Word
    Public Class _Document
        Public Overridable Sub Close()
        End Sub
    End Class
End Namespace
