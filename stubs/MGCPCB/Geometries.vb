' Stand-in for the CAD program's Geometries collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Geometries
        Inherits DesignObjects(Of Geometry)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Geometry))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
