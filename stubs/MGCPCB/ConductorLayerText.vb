' Stand-in for the CAD program's ConductorLayerText object: a text on a conductor layer.
Namespace MGCPCB
    Public Class ConductorLayerText
        Inherits DesignObject
        Public Property TextString As String
        Public X, Y As Double
        Public Property UniqueId As String = Guid.NewGuid().ToString()
        Public Property Format As New TextFormat()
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
