' Stand-in for the CAD program's PlacementObstructs collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class PlacementObstructs
        Inherits DesignObjects(Of PlacementObstruct)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of PlacementObstruct))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
