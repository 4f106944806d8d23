' Stand-in for Word's Selection: where typing goes in the active document. GoTo a bookmark name selects
' that bookmark's range; GoTo anything else, or no GoTo yet, the end of the document (its "end" bookmark).
Namespace Microsoft.Office.Interop.Word
    Public Class Selection
        Friend App As Application
        Private current As Range
        Public ReadOnly Property Font As New Font()
        Public ReadOnly Property Sections As New Sections()

        Public Sub [GoTo](Optional ByVal What As Object = Nothing, Optional ByVal Which As Object = Nothing)
            Dim doc As Document = App.Documents.Last()
            Dim name As String = If(TypeOf What Is String, CStr(What), "end")
            If Not doc.Bookmarks.Exists(name) Then doc.Bookmarks.Add(name)
            current = doc.Bookmarks(name).Range
        End Sub

        Private Function Here() As Range
            If current Is Nothing Then [GoTo]()
            Return current
        End Function

        Public Sub SelectCell()
        End Sub

        Public Sub Delete()
            Here().Text = ""
        End Sub

        Public Property Text As String
            Get
                Return Here().Text
            End Get
            Set(ByVal value As String)
                Here().Text = value
            End Set
        End Property

        Public Sub TypeText(ByVal Text As String)
            Here().Text &= Text
        End Sub

        Public ReadOnly Property InlineShapes As InlineShapes
            Get
                Return Here().InlineShapes
            End Get
        End Property
    End Class
End Namespace
