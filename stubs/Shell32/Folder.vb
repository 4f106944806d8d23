' Stand-in for the Windows shell's Folder object: the files of one folder.
Namespace Shell32
    Public Class Folder
        Private ReadOnly dir As String

        Friend Sub New(ByVal dir As String)
            Me.dir = dir
        End Sub

        Public Function Items() As FolderItems
            Return New FolderItems(dir)
        End Function
    End Class
End Namespace
