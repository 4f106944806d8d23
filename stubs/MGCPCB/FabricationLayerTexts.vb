' Stand-in for the CAD program's FabricationLayerTexts collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class FabricationLayerTexts
        Inherits DesignObjects(Of FabricationLayerText)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of FabricationLayerText))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
