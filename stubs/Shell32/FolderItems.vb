' Stand-in for the Windows shell's FolderItems collection: a folder's files by name.
Namespace Shell32
    Public Class FolderItems
        Private ReadOnly dir As String

        Friend Sub New(ByVal dir As String)
            Me.dir = dir
        End Sub

        Public Function Item(ByVal name As Object) As FolderItem
            Dim p As String = System.IO.Path.Combine(dir, CStr(name))
            Return If(System.IO.File.Exists(p), New FolderItem(p), Nothing)
        End Function
    End Class
End Namespace
