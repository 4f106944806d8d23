' Stand-in for the CAD program's Tracedrops collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Tracedrops
        Inherits DesignObjects(Of Tracedrop)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Tracedrop))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
