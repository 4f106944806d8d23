' Stand-in for the CAD program's Teardrop object.
Namespace MGCPCB
    Public Class Teardrop
        Inherits ConductorLayerGfx
        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxTeardrop
        End Sub
    End Class
End Namespace
