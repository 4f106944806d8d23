' Stand-in for the CAD program's FabricationLayerText object.
Namespace MGCPCB
    Public Class FabricationLayerText
        Inherits DesignObject
        Public Property Type As EPcbFabricationType
        Public Property Side As EPcbSide
        Public Property TextString As String
        Public Property Name As String
        Public Property UniqueId As String = Guid.NewGuid().ToString()
        Public Property Format As New TextFormat()
        ' The text's origin, in the document's unit.
        Public X, Y As Double

        ' The component that owns the text.
        Public ReadOnly Property Parent As Component
            Get
                Return Component
            End Get
        End Property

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

        Public Sub Move(ByVal x As Double, ByVal y As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            Me.X = x : Me.Y = y
        End Sub
    End Class
End Namespace
