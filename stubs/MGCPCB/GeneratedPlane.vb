' Stand-in for the CAD program's GeneratedPlane object.
Namespace MGCPCB
    Public Class GeneratedPlane
        Inherits DesignObject
    End Class
End Namespace
