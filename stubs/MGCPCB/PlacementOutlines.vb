' Stand-in for the CAD program's PlacementOutlines collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class PlacementOutlines
        Inherits DesignObjects(Of PlacementOutline)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of PlacementOutline))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
