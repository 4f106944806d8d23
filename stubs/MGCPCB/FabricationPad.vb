' Stand-in for the CAD program's FabricationPad object: a pin's soldermask or paste pad.
Namespace MGCPCB
    Public Class FabricationPad
        Public Property Type As EPcbFabricationPadType
        Public Property Side As EPcbSide
        Public ReadOnly GeometryList As New List(Of Geometry)

        Public ReadOnly Property Geometries As Geometries
            Get
                Return New Geometries(GeometryList)
            End Get
        End Property
    End Class
End Namespace
