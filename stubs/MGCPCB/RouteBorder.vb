' Stand-in for the CAD program's RouteBorder object: the outline routing stays inside.
Namespace MGCPCB
    Public Class RouteBorder
        Inherits ConductorLayerGfx
        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxRouteBorder
        End Sub
    End Class
End Namespace
