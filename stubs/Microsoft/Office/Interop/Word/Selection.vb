' Stand-in for Word's Selection: where typing goes in the active document. GoTo a bookmark name selects
' that bookmark's range; GoTo anything else selects the end of the document (its "end" bookmark).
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

        Public Sub SelectCell()
        End Sub

        Public Sub Delete()
            current.Text = ""
        End Sub

        Public Property Text As String
            Get
                Return current.Text
            End Get
            Set(ByVal value As String)
                current.Text = value
            End Set
        End Property

        Public Sub TypeText(ByVal Text As String)
            current.Text &= Text
        End Sub

        Public ReadOnly Property InlineShapes As InlineShapes
            Get
                Return current.InlineShapes
            End Get
        End Property
    End Class
End Namespace
