' Stand-in for the CAD program's FabricationLayerGfxs collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class FabricationLayerGfxs
        Inherits DesignObjects(Of FabricationLayerGfx)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of FabricationLayerGfx))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
