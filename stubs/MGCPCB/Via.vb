' Stand-in for the CAD program's Via object.
Namespace MGCPCB
    Public Class Via
        Inherits PadstackObject
        Implements IMGCPCBVia

        Public ReadOnly FabricationPadList As New List(Of FabricationPad)
        Public ReadOnly Property FabricationPads As FabricationPads
            Get
                Return New FabricationPads(FabricationPadList)
            End Get
        End Property
        Public Property UniqueId As String = DesignObject.NewId()
        Public Property Anchor As EPcbAnchorType

        Public Sub Move(ByVal x As Double, ByVal y As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            Me.X = x
            Me.Y = y
        End Sub

        ' Setting a position moves the via.
        Public Shadows Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBVia.PositionX
            Get
                Return X
            End Get
            Set(ByVal value As Double)
                X = value
            End Set
        End Property

        Public Shadows Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBVia.PositionY
            Get
                Return Y
            End Get
            Set(ByVal value As Double)
                Y = value
            End Set
        End Property

        ' The traces of the via's net that end at the via.
        Public ReadOnly Property ConnectedObjects As Objects
            Get
                Return New Objects(Doc.Objects.OfType(Of Trace)().Where(Function(t) t.Net Is Net AndAlso t.Touches(X, Y)).Cast(Of Object)())
            End Get
        End Property
        Public Property StartLayer As Integer = 1
        Public Property EndLayer As Integer
        Public Property CurrentPadstack As Padstack
        Public Property OriginalPadstack As Padstack
        Public ReadOnly Property Name As String
            Get
                Return If(CurrentPadstack Is Nothing, "", CurrentPadstack.Name)
            End Get
        End Property
        ' The via's drilled hole: one hole of its padstack's hole size at its position.
        Public ReadOnly Property Holes As Holes
            Get
                If CurrentPadstack Is Nothing Then Return New Holes()
                Return New Holes(CurrentPadstack.HoleList.Select(Function(h) New Hole() With {.Name = h.Name, .DiameterValue = h.DiameterValue, .Plated = h.Plated, .X = X, .Y = Y}))
            End Get
        End Property
    End Class
End Namespace
