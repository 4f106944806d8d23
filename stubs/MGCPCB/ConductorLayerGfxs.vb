' Stand-in for the CAD program's ConductorLayerGfxs collection: the ConductorLayerGfx objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class ConductorLayerGfxs
        Inherits DesignObjects(Of ConductorLayerGfx)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of ConductorLayerGfx))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
