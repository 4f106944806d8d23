' Stand-in for the CAD program's ActualPlaneShapes collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class ActualPlaneShapes
        Inherits DesignObjects(Of ActualPlaneShape)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of ActualPlaneShape))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
