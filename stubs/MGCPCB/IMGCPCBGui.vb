' Stand-in for the CAD program's user-interface interface (what Gui implements).
Namespace MGCPCB
    Public Interface IMGCPCBGui
        Function ProcessCommand(ByVal command As Object, Optional ByVal wait As Boolean = False) As Boolean
    End Interface
End Namespace
