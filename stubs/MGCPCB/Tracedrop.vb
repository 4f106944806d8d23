' Stand-in for the CAD program's Tracedrop object.
Namespace MGCPCB
    Public Class Tracedrop
        Inherits ConductorLayerGfx
    End Class
End Namespace
