' Stand-in for Microsoft.Office.Interop.Outlook MAPIFolder object: a mail folder and its items.
Namespace Microsoft.Office.Interop.Outlook
    Public Class MAPIFolder
        Public ReadOnly Property Items As New Items()
    End Class
End Namespace
