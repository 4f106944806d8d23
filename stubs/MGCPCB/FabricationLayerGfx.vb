' Stand-in for the CAD program's FabricationLayerGfx object: a graphic on a fabrication layer (soldermask, paste, silkscreen ...).
Namespace MGCPCB
    Public Class FabricationLayerGfx
        Inherits DesignObject
        Public Property Type As EPcbFabricationType
        Public Property Side As EPcbSide
        Public Property Name As String
        Public Property UniqueId As String = Guid.NewGuid().ToString()
    End Class
End Namespace
