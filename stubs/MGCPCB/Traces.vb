' Stand-in for the CAD program's Traces collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Traces
        Inherits DesignObjects(Of Trace)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Trace))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
