' Stand-in for the CAD program's IMGCPCBTrace interface.
Namespace MGCPCB
    Public Interface IMGCPCBTrace
        ReadOnly Property Geometry As Geometry
    End Interface
End Namespace
