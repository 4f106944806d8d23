' Stand-in for the CAD program's PlacementOutline object.
Namespace MGCPCB
    Public Class PlacementOutline
        Inherits DesignObject
        Public ReadOnly Property Name As String = "Placement Outline"
    End Class
End Namespace
