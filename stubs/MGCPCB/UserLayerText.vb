' Stand-in for the CAD program's UserLayerText object.
Namespace MGCPCB
    Public Class UserLayerText
        Inherits DesignObject
        Public Property UserLayer As UserLayer
        Public Property TextString As String
        Public X, Y As Double
        Public Property UniqueId As String = Guid.NewGuid().ToString()
        Public Property Format As New TextFormat()
        Public Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return X
            End Get
            Set(ByVal value As Double)
                X = value
            End Set
        End Property
        Public Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Y
            End Get
            Set(ByVal value As Double)
                Y = value
            End Set
        End Property
    End Class
End Namespace
