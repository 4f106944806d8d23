' Stand-in for the CAD program's setup parameters object: the design's layer setup.
Namespace MGCPCB
    Public Class SetupParameter
        Friend Doc As Document

        Public Function PutUserLayer(ByVal name As String) As UserLayer
            Return Doc.SetupUserLayer(name)
        End Function
        Public ReadOnly Property ViaLayerRanges As LayerRanges
            Get
                Return New LayerRanges(Doc.LayerRangeList)
            End Get
        End Property
    End Class
End Namespace
