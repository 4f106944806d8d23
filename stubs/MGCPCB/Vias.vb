' Stand-in for the CAD program's Vias collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Vias
        Inherits DesignObjects(Of Via)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Via))
            MyBase.New(items)
        End Sub
        ' By position: x, then y.
        Public Sub Sort()
            List.Sort(Function(a, b) If(a.X = b.X, a.Y.CompareTo(b.Y), a.X.CompareTo(b.X)))
        End Sub
    End Class
End Namespace
