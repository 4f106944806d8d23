' Stand-in for the CAD program's IMGCPCBDRCWindow interface.
Namespace MGCPCB
    Public Interface IMGCPCBDRCWindow
        ReadOnly Property Geometry As Geometry
        Sub Delete()
    End Interface
End Namespace
