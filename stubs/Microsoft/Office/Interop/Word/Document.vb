' Stand-in for Microsoft.Office.Interop.Word Document object. The stand-in keeps a document as its
' bookmarks, one "name<TAB>text" line each in the file it opens and saves; the layout is not kept.
Namespace Microsoft.Office.Interop.Word
    Public Class Document
        Inherits _Document
        Public ReadOnly Property Bookmarks As New Bookmarks()
        Public Property FullName As String = ""
        ' Every document made (New, or an application's Open/Add) and not yet closed or quit.
        Public Shared ReadOnly Property OpenDocuments As New List(Of Document)

        Public Sub New()
            OpenDocuments.Add(Me)
        End Sub

        Friend Sub Load(ByVal file As String)
            FullName = file
            For Each line As String In System.IO.File.ReadAllLines(file)
                Dim parts() As String = line.Split(ControlChars.Tab)
                If parts(0) <> "" Then Bookmarks.Add(parts(0), New Range() With {.Text = If(parts.Length > 1, parts(1), "")})
            Next
        End Sub

        Public Sub SaveAs(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing)
            If FileName IsNot Nothing Then FullName = CStr(FileName)
            System.IO.File.WriteAllLines(FullName, Bookmarks.Select(Function(b) b.Name & ControlChars.Tab & b.Range.Text))
        End Sub

        Public Overrides Sub Close()
            OpenDocuments.Remove(Me)
        End Sub
        ' Saves in the given format (the stand-in writes the same bookmark lines).
        Public Sub SaveAs2(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing)
            SaveAs(FileName, FileFormat)
        End Sub
    End Class
End Namespace
