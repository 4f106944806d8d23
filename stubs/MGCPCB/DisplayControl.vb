' Stand-in for the CAD program's DisplayControl object.
Namespace MGCPCB
    Public Class DisplayControl
        Public ReadOnly Property [Global] As New GlobalDisplayControl()

        ' Whether each user layer is shown.
        Private ReadOnly userLayerShown As New Dictionary(Of String, Boolean)
        Public Property UserLayer(ByVal name As String) As Boolean
            Get
                Dim v As Boolean
                userLayerShown.TryGetValue(name, v)
                Return v
            End Get
            Set(ByVal value As Boolean)
                userLayerShown(name) = value
            End Set
        End Property

        ' The state of each named display option and display item.
        Private ReadOnly optionState As New Dictionary(Of String, EPcbGraphicsItemState)
        Private ReadOnly visibleState As New Dictionary(Of String, EPcbGraphicsItemState)
        Public Property [Option](ByVal name As String) As EPcbGraphicsItemState
            Get
                Dim v As EPcbGraphicsItemState
                optionState.TryGetValue(name, v)
                Return v
            End Get
            Set(ByVal value As EPcbGraphicsItemState)
                optionState(name) = value
            End Set
        End Property
        Public Property Visible(ByVal name As String) As EPcbGraphicsItemState
            Get
                Dim v As EPcbGraphicsItemState
                visibleState.TryGetValue(name, v)
                Return v
            End Get
            Set(ByVal value As EPcbGraphicsItemState)
                visibleState(name) = value
            End Set
        End Property
    End Class
End Namespace
