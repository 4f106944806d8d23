' Stand-in for the CAD program's BoardOutline object.
Namespace MGCPCB
    Public Class BoardOutline
        Inherits ConductorLayerGfx
        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxBoardOutline
        End Sub
    End Class
End Namespace
