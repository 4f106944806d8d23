' Stand-in for the CAD program's Extrema object: the bounding box of an outline.
Namespace MGCPCB
    Public Class Extrema
        Friend X1, Y1, X2, Y2 As Double

        Public ReadOnly Property MinX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return X1
            End Get
        End Property
        Public ReadOnly Property MinY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Y1
            End Get
        End Property
        Public ReadOnly Property MaxX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return X2
            End Get
        End Property
        Public ReadOnly Property MaxY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Y2
            End Get
        End Property
    End Class
End Namespace
