' Stand-in for the CAD program's Padstack object.
Namespace MGCPCB
    Public Class Padstack
        Public Property Name As String
        Public ReadOnly HoleList As New List(Of Hole)
        ' Its pads (layer 0: all) and the via spans that use it.
        Public ReadOnly PadList As New List(Of Pad)
        Public ReadOnly ViaList As New List(Of Via)

        Public Function Pads(Optional ByVal layer As Integer = 0) As Pads
            Return New Pads(PadList.Where(Function(p) layer = 0 OrElse p.Layer = layer))
        End Function

        Public ReadOnly Property Vias As Vias
            Get
                Return New Vias(ViaList)
            End Get
        End Property
        Public ReadOnly Property Holes As Holes
            Get
                Return New Holes(HoleList)
            End Get
        End Property
    End Class
End Namespace
