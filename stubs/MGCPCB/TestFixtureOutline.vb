' Stand-in for the CAD program's TestFixtureOutline object.
Namespace MGCPCB
    Public Class TestFixtureOutline
        Inherits DesignObject
    End Class
End Namespace
