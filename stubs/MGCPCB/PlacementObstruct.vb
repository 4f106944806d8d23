' Stand-in for the CAD program's PlacementObstruct object.
Namespace MGCPCB
    Public Class PlacementObstruct
        Inherits DesignObject
        Public Property PlacementObstructType As Integer
        Public HeightValue As Double

        Public ReadOnly Property Height(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return HeightValue
            End Get
        End Property
    End Class
End Namespace
