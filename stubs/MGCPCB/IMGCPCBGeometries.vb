' Stand-in for the CAD program's IMGCPCBGeometries interface: a collection to go through.
Namespace MGCPCB
    Public Interface IMGCPCBGeometries
        Inherits IEnumerable
    End Interface
End Namespace
