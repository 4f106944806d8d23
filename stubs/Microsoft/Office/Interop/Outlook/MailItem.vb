' Stand-in for Microsoft.Office.Interop.Outlook MailItem object: a message; Send marks it sent.
Namespace Microsoft.Office.Interop.Outlook
    Public Class MailItem
        Public Property Subject As String
        Public Property Body As String
        Public Property [To] As String
        Public Property SaveSentMessageFolder As MAPIFolder
        Public Property Sent As Boolean

        Public Sub Send()
            Sent = True
        End Sub
    End Class
End Namespace
