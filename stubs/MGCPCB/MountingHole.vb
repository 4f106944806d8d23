' Stand-in for the CAD program's MountingHole object: a drilled hole of the board at a position.
Namespace MGCPCB
    Public Class MountingHole
        Inherits DesignObject
        Public Property X As Double
        Public Property Y As Double
        Public ReadOnly Property Holes As New Holes()
        Public Property OriginalPadstack As Padstack

        Public ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return X
            End Get
        End Property

        Public ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Y
            End Get
        End Property
    End Class
End Namespace
