' Stand-in for the CAD program's Obstruct object: a route or plane obstruct on a conductor layer.
Namespace MGCPCB
    Public Class Obstruct
        Inherits ConductorLayerGfx
        Public Property ObstructType As EPcbObstructType

        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxPlaneObstruct
        End Sub
    End Class
End Namespace
