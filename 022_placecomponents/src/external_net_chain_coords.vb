''' <summary>
''' Net-chain coordinate record named by the module's placement fields; nothing reads it yet.
''' </summary>
Public Class external_net_chain_coords
End Class
