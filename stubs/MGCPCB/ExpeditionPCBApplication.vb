' Stand-in for the CAD program's layout application (ProgID MGCPCB.ExpeditionPCBApplication): the same
' running program as MGCPCB.Application.
Namespace MGCPCB
    <System.Runtime.InteropServices.ProgId("MGCPCB.ExpeditionPCBApplication")>
    Public Class ExpeditionPCBApplication
        Inherits Application
    End Class
End Namespace
