' Stand-in for the CAD program's ConductiveArea object: a copper area on a conductor layer.
Namespace MGCPCB
    Public Class ConductiveArea
        Inherits ConductorLayerGfx
        Public Property Anchor As Integer

        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxConductiveShape
        End Sub
    End Class
End Namespace
