' Stand-in for the CAD program's LayerRanges collection: the LayerRange objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class LayerRanges
        Inherits DesignObjects(Of LayerRange)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of LayerRange))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
