' Stand-in for Word's InlineShapes of a range: pictures added and the check boxes a template holds.
Namespace Microsoft.Office.Interop.Word
    Public Class InlineShapes
        Inherits List(Of InlineShape)
        Public Function AddPicture(ByVal FileName As String, Optional ByVal LinkToFile As Object = Nothing, Optional ByVal SaveWithDocument As Object = Nothing) As InlineShape
            Dim s As New InlineShape() With {.FileName = FileName}
            Add(s)
            Return s
        End Function
    End Class
End Namespace
