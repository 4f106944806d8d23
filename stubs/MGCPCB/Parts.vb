' Stand-in for the CAD program's Parts collection: a 1-based list of the design's parts.
Namespace MGCPCB
    Public Class Parts
        Inherits DesignObjects(Of Part)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Part))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
