' Stand-in for the CAD program's PlaneShapes collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class PlaneShapes
        Inherits DesignObjects(Of PlaneShape)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of PlaneShape))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
