' Stand-in for the CAD program's EPcbLayerType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbLayerType
        epcbLayerTypeConductor = 0
        epcbLayerTypeInsulation = 1
        epcbLayerTypeSignal = 2
    End Enum
End Namespace
