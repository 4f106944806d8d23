' Stand-in for the CAD program's IMGCPCBPadstack interface.
Namespace MGCPCB
    Public Interface IMGCPCBPadstack
        ReadOnly Property Name As String
        Function Pads(Optional ByVal layer As Integer = 0) As Pads
    End Interface
End Namespace
