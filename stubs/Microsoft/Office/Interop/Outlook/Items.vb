' Stand-in for Microsoft.Office.Interop.Outlook Items collection: the items of a folder.
Namespace Microsoft.Office.Interop.Outlook
    Public Class Items
        Inherits List(Of MailItem)

        Public Overloads Function Add(Optional ByVal Type As Object = Nothing) As MailItem
            Dim m As New MailItem()
            MyBase.Add(m)
            Return m
        End Function
    End Class
End Namespace
