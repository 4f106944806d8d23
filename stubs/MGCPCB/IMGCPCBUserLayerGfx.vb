' Stand-in for the CAD program's IMGCPCBUserLayerGfx interface.
Namespace MGCPCB
    Public Interface IMGCPCBUserLayerGfx
        ReadOnly Property UserLayer As UserLayer
    End Interface
End Namespace
