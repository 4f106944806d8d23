' Stand-in for the CAD program's MountingHoles collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class MountingHoles
        Inherits DesignObjects(Of MountingHole)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of MountingHole))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
