' Stand-in for the CAD program's Pin object: a component pin with its pads.
Namespace MGCPCB
    Public Class Pin
        Inherits PadstackObject
        Implements IMGCPCBPin
        Public Property Name As String
        Public Property UniqueId As String = DesignObject.NewId()
        Public Property IsSMD As Boolean
        Public Property OrientationValue As Double
        Public ReadOnly Property Orientation(Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As Double
            Get
                Return OrientationValue
            End Get
        End Property
        Public Property CurrentPadstack As Padstack Implements IMGCPCBPin.CurrentPadstack
        Public Property OriginalPadstack As Padstack Implements IMGCPCBPin.OriginalPadstack
        ' What a test or a Put places: the pin's paste/mask pads.
        Public Shadows ReadOnly FabricationPadList As New List(Of FabricationPad)
        Public ReadOnly TieLegs As New Dictionary(Of Integer, EPcbTieLegType)
        Public Property ThermallyRelieved As Boolean

        Public Overrides ReadOnly Property FabricationPads As FabricationPads
            Get
                Return New FabricationPads(FabricationPadList)
            End Get
        End Property

        Public Shadows ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBPin.PositionX
            Get
                Return X
            End Get
        End Property

        Public Shadows ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBPin.PositionY
            Get
                Return Y
            End Get
        End Property

        Public Property TieLegType(ByVal layer As Integer) As EPcbTieLegType
            Get
                Dim t As EPcbTieLegType
                TieLegs.TryGetValue(layer, t)
                Return t
            End Get
            Set(ByVal value As EPcbTieLegType)
                TieLegs(layer) = value
            End Set
        End Property

        ' Gives the pin back its thermal ties: the buried overrides go.
        Public Sub MakeThermallyRelieved(Optional ByVal layer As Integer = 0)
            If layer = 0 Then TieLegs.Clear() Else TieLegs.Remove(layer)
            ThermallyRelieved = True
        End Sub

        ' The traces and vias of the pin's net that meet the pin.
        Public ReadOnly Property ConnectedObjects As Objects
            Get
                Return New Objects(Doc.Objects.Where(Function(o) o.Net Is Net AndAlso ((TypeOf o Is Trace AndAlso CType(o, Trace).Touches(X, Y)) OrElse (TypeOf o Is Via AndAlso CType(o, Via).X = X AndAlso CType(o, Via).Y = Y))).Cast(Of Object)())
            End Get
        End Property
        Public ReadOnly Property Holes As Holes
            Get
                If CurrentPadstack Is Nothing Then Return New Holes()
                Return New Holes(CurrentPadstack.HoleList.Select(Function(h) New Hole() With {.Name = h.Name, .DiameterValue = h.DiameterValue, .Plated = h.Plated, .X = X, .Y = Y}))
            End Get
        End Property
        Public Property Side As EPcbSide = EPcbSide.epcbSideTop
        Public ReadOnly TieLegWidths As New Dictionary(Of Integer, Double)
        Public ReadOnly Property TieLegWidth(ByVal layer As Integer, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return If(TieLegWidths.ContainsKey(layer), TieLegWidths(layer), 0)
            End Get
        End Property

        Private Function PinPads(Optional ByVal layer As Integer = 0, Optional ByVal padstackOnly As Boolean = False) As Pads Implements IMGCPCBPin.Pads
            Return Pads(layer, padstackOnly)
        End Function
    End Class
End Namespace
