' Stand-in for the CAD program's TraceSegments collection: a 1-based list of a trace's segments.
Namespace MGCPCB
    Public Class TraceSegments
        Inherits DesignObjects(Of TraceSegment)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of TraceSegment))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
