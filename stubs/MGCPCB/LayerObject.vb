' Stand-in for the CAD program's LayerObject object: names one layer of the design (here a fabrication layer and side).
Namespace MGCPCB
    Public Class LayerObject
        ' A layer of the stack-up: its type number and thickness.
        Public Property Type As Integer
        Public Thickness As Double

        ' One set of properties per layer, so a value put on it (the dielectric constant) stays.
        Private props As LayerProperties
        Public ReadOnly Property LayerProperties As LayerProperties
            Get
                If props Is Nothing Then props = New LayerProperties() With {.Layer = Me}
                Return props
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
