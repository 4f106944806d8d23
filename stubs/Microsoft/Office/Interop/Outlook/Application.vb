' Stand-in for Microsoft.Office.Interop.Outlook Application object: the mail program is not rebuilt. All
' instances share the one running program's MAPI folders.
Namespace Microsoft.Office.Interop.Outlook
    Public Class Application
        Private Shared ReadOnly mapi As New [NameSpace]()

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return mapi
        End Function
    End Class
End Namespace
