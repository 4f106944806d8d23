' Stand-in for the CAD program's Holes collection: a 1-based list of a mounting hole's drills.
Namespace MGCPCB
    Public Class Holes
        Inherits DesignObjects(Of Hole)

        Public Sub Add(ByVal hole As Hole)
            List.Add(hole)
        End Sub
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of Hole))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
