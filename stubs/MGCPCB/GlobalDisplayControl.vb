' Stand-in for the CAD program's GlobalDisplayControl object: display switches and per-net colours, kept by name.
Namespace MGCPCB
    Public Class GlobalDisplayControl
        Private ReadOnly items As New Dictionary(Of EPcbDCGlobalMiscItemsType, Boolean)
        Public ReadOnly NetsShown As New Dictionary(Of String, Boolean)
        Public ReadOnly NetColors As New Dictionary(Of String, ColorPattern)

        Public Property Item(ByVal type As EPcbDCGlobalMiscItemsType) As Boolean
            Get
                Return items.ContainsKey(type) AndAlso items(type)
            End Get
            Set(value As Boolean)
                items(type) = value
            End Set
        End Property

        Public Property Net(ByVal byNet As Boolean, ByVal name As String) As Boolean
            Get
                Return NetsShown.ContainsKey(name) AndAlso NetsShown(name)
            End Get
            Set(value As Boolean)
                NetsShown(name) = value
            End Set
        End Property

        ' A copy of the net's colour; setting it stores the one given.
        Public Property NetColor(ByVal byNet As Boolean, ByVal name As String) As ColorPattern
            Get
                Dim c As ColorPattern = Nothing
                If NetColors.TryGetValue(name, c) Then Return New ColorPattern() With {.Red = c.Red, .Green = c.Green, .Blue = c.Blue}
                Return New ColorPattern()
            End Get
            Set(value As ColorPattern)
                NetColors(name) = value
            End Set
        End Property
    End Class
End Namespace
