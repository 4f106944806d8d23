' Stand-in for the CAD program's ActualPlaneShape object: a plane as poured.
Namespace MGCPCB
    Public Class ActualPlaneShape
        Inherits ConductorLayerGfx
        Public ReadOnly GeneratedPlaneList As New List(Of GeneratedPlane)
        Public ReadOnly Property GeneratedPlanes As GeneratedPlanes
            Get
                Return New GeneratedPlanes(GeneratedPlaneList)
            End Get
        End Property
    End Class
End Namespace
