' Stand-in for Microsoft.Office.Interop.Word InlineShape object.
Namespace Microsoft.Office.Interop.Word
    Public Class InlineShape
        Public Property FileName As String
        Public ReadOnly Property OLEFormat As New OLEFormat()
    End Class
End Namespace
