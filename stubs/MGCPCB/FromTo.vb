' Stand-in for the CAD program's FromTo object: an unrouted connection (netline) of a net between two
' points, each usually a pin.
Namespace MGCPCB
    Public Class FromTo
        Inherits DesignObject
        Implements IMGCPCBFromTo
        Public X1, Y1, X2, Y2 As Double

        Public ReadOnly Property FromX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBFromTo.FromX
            Get
                Return X1
            End Get
        End Property
        Public ReadOnly Property FromY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBFromTo.FromY
            Get
                Return Y1
            End Get
        End Property
        Public ReadOnly Property ToX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBFromTo.ToX
            Get
                Return X2
            End Get
        End Property
        Public ReadOnly Property ToY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBFromTo.ToY
            Get
                Return Y2
            End Get
        End Property
    End Class
End Namespace
