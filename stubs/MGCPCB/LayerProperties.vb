' Stand-in for the CAD program's LayerProperties object: the stack-up values of one layer. Its default
' member is the layer's thickness in the unit asked for.
Namespace MGCPCB
    Public Class LayerProperties
        Friend Layer As LayerObject
        Public Property DielectricConstant As Double

        Default Public ReadOnly Property Item(ByVal unit As EPcbUnit) As Double
            Get
                Return Layer.Thickness
            End Get
        End Property

        Public ReadOnly Property Thickness(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Layer.Thickness
            End Get
        End Property
    End Class
End Namespace
