' Stand-in for the CAD program's LayerObject object: names one layer of the design (here a fabrication layer and side).
Namespace MGCPCB
    Public Class LayerObject
        ' A layer of the stack-up: its type number and thickness.
        Public Property Type As Integer
        Public Thickness As Double

        Public ReadOnly Property LayerProperties As LayerProperties
            Get
                Return New LayerProperties() With {.Layer = Me}
            End Get
        End Property

        Public Property FabricationType As EPcbFabricationType
        Public Property Side As EPcbSide

        Public Sub SetFabricationLayer(ByVal type As EPcbFabricationType, ByVal side As EPcbSide)
            FabricationType = type
            Me.Side = side
        End Sub
        Public Property UserLayer As UserLayer
    End Class
End Namespace
