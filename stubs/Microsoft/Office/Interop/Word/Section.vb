' Stand-in for Microsoft.Office.Interop.Word Section object.
Namespace Microsoft.Office.Interop.Word
    Public Class Section
        Public ReadOnly Property PageSetup As New PageSetup()
    End Class
End Namespace
