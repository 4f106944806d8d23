' Stand-in for Word's Font of the selection.
Namespace Microsoft.Office.Interop.Word
    Public Class Font
        Public Property Underline As Object
        Public Property Name As String
        Public Property Size As Single
    End Class
End Namespace
