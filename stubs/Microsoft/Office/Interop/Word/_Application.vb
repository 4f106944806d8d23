' Stand-in for Microsoft.Office.Interop.Word _Application object.
Namespace Microsoft.Office.Interop.Word
    Public Class _Application
        Public Overridable Sub Quit()
        End Sub
    End Class
End Namespace
