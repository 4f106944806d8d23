' Stand-in for the CAD program's IMGCPCBPads interface: a collection to go through.
Namespace MGCPCB
    Public Interface IMGCPCBPads
        Inherits IEnumerable
    End Interface
End Namespace
