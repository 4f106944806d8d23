''' <summary>
''' Point of two doubles, set together through its only constructor.
''' </summary>
Public Class d_pt
    Public Property x As Double
    Public Property y As Double
    Public Sub New(ByVal x As Double, ByVal y As Double)
        Me.x = x : Me.y = y
    End Sub
End Class
