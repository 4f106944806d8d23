' Stand-in for the Windows shell's FolderItem object: one file, and the shortcut it holds.
Namespace Shell32
    Public Class FolderItem
        Private ReadOnly file As String

        Friend Sub New(ByVal file As String)
            Me.file = file
        End Sub

        ' The file read as a shell link (.lnk); a file that is no link raises an error.
        Public ReadOnly Property GetLink As ShellLinkObject
            Get
                Return New ShellLinkObject(file)
            End Get
        End Property
    End Class
End Namespace
