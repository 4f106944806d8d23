' Stand-in for Microsoft.Office.Interop.Word Bookmarks collection: a document's bookmarks by name.
Namespace Microsoft.Office.Interop.Word
    Public Class Bookmarks
        Inherits List(Of Bookmark)

        Public Function Exists(ByVal Name As String) As Boolean
            Return Any(Function(b) b.Name = Name)
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Name As Object) As Bookmark
            Get
                Return Find(Function(b) b.Name = CStr(Name))
            End Get
        End Property

        ' A bookmark of the same name is moved to the range.
        Public Overloads Function Add(ByVal Name As String, Optional ByVal Range As Object = Nothing) As Bookmark
            RemoveAll(Function(x) x.Name = Name)
            Dim b As New Bookmark() With {.Name = Name, .Range = If(Range, New Range())}
            MyBase.Add(b)
            Return b
        End Function
    End Class
End Namespace
