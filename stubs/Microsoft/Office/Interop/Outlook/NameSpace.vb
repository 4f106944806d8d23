' Stand-in for Microsoft.Office.Interop.Outlook NameSpace object: the mail store's default folders.
Namespace Microsoft.Office.Interop.Outlook
    Public Class [NameSpace]
        Private ReadOnly folders As New Dictionary(Of OlDefaultFolders, MAPIFolder)

        Public Sub Logon(Optional ByVal Profile As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing)
        End Sub

        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            If Not folders.ContainsKey(FolderType) Then folders(FolderType) = New MAPIFolder()
            Return folders(FolderType)
        End Function
    End Class
End Namespace
