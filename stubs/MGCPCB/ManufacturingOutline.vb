' Stand-in for the CAD program's ManufacturingOutline object.
Namespace MGCPCB
    Public Class ManufacturingOutline
        Inherits DesignObject
    End Class
End Namespace
