' Stand-in for the CAD program's TieLeg object.
Namespace MGCPCB
    Public Class TieLeg
        Inherits DesignObject
    End Class
End Namespace
