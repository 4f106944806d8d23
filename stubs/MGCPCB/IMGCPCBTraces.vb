' Stand-in for the CAD program's IMGCPCBTraces interface: a collection to go through.
Namespace MGCPCB
    Public Interface IMGCPCBTraces
        Inherits IEnumerable
    End Interface
End Namespace
