' Stand-in for the CAD program's IMGCPCBPins interface: a collection to go through.
Namespace MGCPCB
    Public Interface IMGCPCBPins
        Inherits IEnumerable
    End Interface
End Namespace
