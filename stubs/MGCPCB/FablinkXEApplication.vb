' Stand-in for the CAD program's fabrication editor (ProgID MGCPCB.FablinkXEApplication): a program of its
' own, with its own open, empty design as ActiveDocument.
Namespace MGCPCB
    <System.Runtime.InteropServices.ProgId("MGCPCB.FablinkXEApplication")>
    Public Class FablinkXEApplication
        Inherits Application
    End Class
End Namespace
