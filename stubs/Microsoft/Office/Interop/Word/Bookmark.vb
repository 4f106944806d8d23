' Stand-in for Microsoft.Office.Interop.Word Bookmark object: a named range.
Namespace Microsoft.Office.Interop.Word
    Public Class Bookmark
        Public Property Name As String
        Public Property Range As Range
    End Class
End Namespace
