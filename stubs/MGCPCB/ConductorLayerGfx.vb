' Stand-in for the CAD program's ConductorLayerGfx object: a graphic on a conductor layer (the base of planes, areas, obstructs, borders ...).
Namespace MGCPCB
    Public Class ConductorLayerGfx
        Inherits DesignObject
        ' Which kind of conductor-layer graphic this is.
        Public Property Type2 As EPcbConductorLayerGfxType
    End Class
End Namespace
