' Stand-in for the CAD program's Padstack object.
Namespace MGCPCB
    Public Class Padstack
        Public Property Name As String
        Public Property Type As EPcbPadstackObjectType
        ' False when the library has no padstack of that name; a via padstack's layer span.
        Public Property IsValid As Boolean = True
        Public Property StartLayer As Integer
        Public Property EndLayer As Integer
        Public ReadOnly HoleList As New List(Of Hole)
        ' Its pads (layer 0: all) and the via spans that use it.
        Public ReadOnly PadList As New List(Of Pad)
        Public ReadOnly ViaList As New List(Of Via)

        Default Public ReadOnly Property Pads(ByVal layer As Integer) As Pads
            Get
                Return New Pads(PadList.Where(Function(p) layer = 0 OrElse p.Layer = layer))
            End Get
        End Property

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
