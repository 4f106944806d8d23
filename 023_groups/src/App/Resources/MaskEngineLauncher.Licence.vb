Namespace App.Resources
Partial Module MaskEngineLauncher
    ' The document's licence, as the sibling tools take it: the document's key buys a token from the
    ' licensing server, and the document must accept that token. 1 when it does; any refusal gives -1.
    Public Function ValidateServer(ByVal doc As MGCPCB.Document) As Integer
        Try
            Dim key As Integer = doc.Validate(0)
            Dim licensing As Object = CreateObject("MGCPCBAutomationLicensing.Application")
            doc.Validate(licensing.GetToken(key))
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
End Module
End Namespace
