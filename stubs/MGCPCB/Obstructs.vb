' Stand-in for the CAD program's Obstructs collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Obstructs
        Inherits DesignObjects(Of Obstruct)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Obstruct))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
