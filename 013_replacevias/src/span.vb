''' <summary>
''' A layer range from a start layer to an end layer, with a default via name.
''' </summary>
Public Class span

    Public Property start_layer As Integer
    Public Property end_layer As Integer
    Public Property name As String
    Public Property span As MGCPCB.LayerRange
    Public Property default_via_name As String

    ''' <summary>
    ''' A start of 1 and an end of 4 give the name "1 - 4".
    ''' </summary>
    Sub set_span_name()
        Dim n As String = start_layer & " - " & end_layer
        name = n

    End Sub
End Class
