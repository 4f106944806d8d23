' Stand-in for the CAD program's UserLayers collection: a 1-based list of the design's user layers.
Namespace MGCPCB
    Public Class UserLayers
        Inherits DesignObjects(Of UserLayer)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of UserLayer))
            MyBase.New(items)
        End Sub

        ' A user layer by its name.
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As UserLayer
            Get
                Return List.FirstOrDefault(Function(u) u.Name = name)
            End Get
        End Property
    End Class
End Namespace
