' Stand-in for the CAD program's IMGCPCBUserLayer interface.
Namespace MGCPCB
    Public Interface IMGCPCBUserLayer
        ReadOnly Property Name As String
    End Interface
End Namespace
