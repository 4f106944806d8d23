' Stand-in for Microsoft.Office.Interop.Word Application object: the word processor is not rebuilt; it
' opens and keeps documents in memory (see Document).
Namespace Microsoft.Office.Interop.Word
    Public Class Application
        Inherits _Application
        Public Property Visible As Boolean
        Public ReadOnly Property Documents As New Documents()

        Public Overrides Sub Quit()
            For Each d As Document In Documents
                Document.OpenDocuments.Remove(d)
            Next
            Documents.Clear()
        End Sub
        Private sel As Selection
        Public ReadOnly Property Selection As Selection
            Get
                If sel Is Nothing Then sel = New Selection() With {.App = Me}
                Return sel
            End Get
        End Property
    End Class
End Namespace
