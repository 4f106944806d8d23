' Stand-in for the CAD program's document (continued): the document interface.
Namespace MGCPCB
    Partial Public Class Document
        Implements IMGCPCBDocument

        Private Function IPutUserLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal userLayer As UserLayer, ByVal height As Double, ByVal orientation As Double, ByVal strokeWidth As Double, ByVal font As String, ByVal attr As EPcbTextAttr, ByVal hJust As EPcbHorizontalJustification, ByVal vJust As EPcbVerticalJustification, ByVal component As Component, ByVal unit As EPcbUnit, ByVal angleUnit As EPcbAngleUnit) As UserLayerText Implements IMGCPCBDocument.PutUserLayerText
            Return PutUserLayerText(text, x, y, userLayer, height, orientation, strokeWidth, font, CInt(attr), hJust, vJust, component, unit, angleUnit)
        End Function

        Private Function IPutUserLayerGfx(ByVal layer As UserLayer, ByVal width As Double, ByVal count As Integer, ByVal points As Object, ByVal filled As Boolean, ByVal component As Component, ByVal unit As EPcbUnit) As UserLayerGfx Implements IMGCPCBDocument.PutUserLayerGfx
            Return PutUserLayerGfx(layer, width, count, points, filled, component, unit)
        End Function
        Private Function ITransactionStart(ByVal drcMode As EPcbDRCMode) As Boolean Implements IMGCPCBDocument.TransactionStart
            Return TransactionStart(drcMode)
        End Function
        Private Function ITransactionEnd(ByVal commit As Boolean) As Boolean Implements IMGCPCBDocument.TransactionEnd
            Return TransactionEnd(commit)
        End Function
        Private Function IUserLayerGfxs(ByVal selection As EPcbSelectionType, ByVal layerName As String, ByVal includeComponents As Object) As UserLayerGfxs Implements IMGCPCBDocument.UserLayerGfxs
            Return UserLayerGfxs(selection, layerName, includeComponents)
        End Function
        Private Function IUserLayerTexts(ByVal selection As EPcbSelectionType, ByVal layerName As String, ByVal includeComponents As Object) As UserLayerTexts Implements IMGCPCBDocument.UserLayerTexts
            Return UserLayerTexts(selection, layerName, includeComponents)
        End Function
    End Class
End Namespace
