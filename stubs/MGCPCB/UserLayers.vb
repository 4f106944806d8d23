' Stand-in for the CAD program's UserLayers collection: a 1-based list of the design's user layers.
Namespace MGCPCB
    Public Class UserLayers
        Inherits DesignObjects(Of UserLayer)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of UserLayer))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
