Namespace App.Resources
Partial Module MaskEngineLauncher
    ' The document's licence, as the sibling tools take it: the document's key buys a token from the
    ' licensing server, and the document must accept that token. Any refusal raises, and the caller
    ' drops the document.
    Public Function ValidateServer(ByVal doc As MGCPCB.Document) As Integer
        Dim key As Integer = doc.Validate(0)
        Dim licensing As Object = CreateObject("MGCPCBAutomationLicensing.Application")
        doc.Validate(licensing.GetToken(key))
        Return 1
    End Function
End Module
End Namespace
