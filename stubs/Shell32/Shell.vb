' Stand-in for the Windows shell's automation object (Shell32.Shell): a folder of the file system by its path.
Namespace Shell32
    Public Class Shell
        Public Function [NameSpace](ByVal dir As Object) As Folder
            Return New Folder(CStr(dir))
        End Function
    End Class
End Namespace
