' Stand-in for Microsoft.Office.Interop.Word Range object: a stretch of text.
Namespace Microsoft.Office.Interop.Word
    Public Class Range
        Public Property Text As String = ""
        Public ReadOnly Property InlineShapes As New InlineShapes()
    End Class
End Namespace
