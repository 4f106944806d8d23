' Stand-in for the CAD program's EPcbObjectType enumeration (only the members the parts name). A
' conductive area answers its kind through Type2, so this member takes that value.
Namespace MGCPCB
    Public Enum EPcbObjectType
        epcbConductiveAreaGeometry = EPcbConductorLayerGfxType.epcbGfxConductiveShape
    End Enum
End Namespace
