' Stand-in for the CAD program's EditorControl object.
Namespace MGCPCB
    Public Class EditorControl
        Public Property InteractiveDRC As Boolean = True
        Private ReadOnly grids As New Dictionary(Of EPcbGridType, Double)
        Public Property Grid(ByVal type As EPcbGridType, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return If(grids.ContainsKey(type), grids(type), 0)
            End Get
            Set(ByVal value As Double)
                grids(type) = value
            End Set
        End Property
    End Class
End Namespace
