' Stand-in for the CAD program's IMGCPCBPadstacks interface: a collection to go through.
Namespace MGCPCB
    Public Interface IMGCPCBPadstacks
        Inherits IEnumerable
    End Interface
End Namespace
