' Stand-in for the CAD program's PadstackObject: a placed padstack (a pin is one), with its position.
Namespace MGCPCB
    Public Class PadstackObject
        Inherits DesignObject
        Implements IMGCPCBPadstackObject
        Public X, Y As Double
        ' What a test or a Put places: the object's pads, one or more per layer.
        Public ReadOnly PadList As New List(Of Pad)

        Public ReadOnly Property Pads(Optional ByVal layer As Integer = 0, Optional ByVal padstackOnly As Boolean = False) As Pads
            Get
                Return New Pads(PadList.Where(Function(p) layer = 0 OrElse p.Layer = layer))
            End Get
        End Property

        Public ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBPadstackObject.PositionX
            Get
                Return X
            End Get
        End Property

        Public ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBPadstackObject.PositionY
            Get
                Return Y
            End Get
        End Property
        Public ReadOnly FabricationPadList As New List(Of FabricationPad)
        Public Overridable ReadOnly Property FabricationPads As FabricationPads
            Get
                Return New FabricationPads(FabricationPadList)
            End Get
        End Property
    End Class
End Namespace
