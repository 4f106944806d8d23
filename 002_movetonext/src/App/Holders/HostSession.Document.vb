Namespace App.Holders
    Partial Module HostSession
        ''' <summary>
        ''' The kind of document attached: 1 for an open layout design, 0 for none. InitializeSession
        ''' compares it with a value it reads from its hidden numbers.
        ''' </summary>
        Function GetDocumentType(ByVal doc As MGCPCB.Document) As Integer
            Return If(doc Is Nothing, 0, 1)
        End Function
    End Module
End Namespace
