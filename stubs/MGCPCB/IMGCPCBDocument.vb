' Stand-in for the CAD program's document interface: the members the parts call through it (Document implements it).
Namespace MGCPCB
    Public Interface IMGCPCBDocument
        Function PutUserLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal userLayer As UserLayer, ByVal height As Double, ByVal orientation As Double, ByVal strokeWidth As Double, ByVal font As String, ByVal attr As EPcbTextAttr, ByVal hJust As EPcbHorizontalJustification, ByVal vJust As EPcbVerticalJustification, ByVal component As Component, ByVal unit As EPcbUnit, ByVal angleUnit As EPcbAngleUnit) As UserLayerText
        Function PutUserLayerGfx(ByVal layer As UserLayer, ByVal width As Double, ByVal count As Integer, ByVal points As Object, ByVal filled As Boolean, ByVal component As Component, ByVal unit As EPcbUnit) As UserLayerGfx
        Function TransactionStart(ByVal drcMode As EPcbDRCMode) As Boolean
        Function TransactionEnd(ByVal commit As Boolean) As Boolean
        Function UserLayerGfxs(ByVal selection As EPcbSelectionType, ByVal layerName As String, ByVal includeComponents As Object) As UserLayerGfxs
        Function UserLayerTexts(ByVal selection As EPcbSelectionType, ByVal layerName As String, ByVal includeComponents As Object) As UserLayerTexts
    End Interface
End Namespace
