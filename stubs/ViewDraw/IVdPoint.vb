' Stand-in for a schematic point.
Namespace ViewDraw
    Public Class IVdPoint
        Public Property X As Integer
        Public Property Y As Integer
    End Class
End Namespace
