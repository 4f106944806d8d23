''' <summary>
''' Holds one point as a pair of double-precision x and y coordinates.
''' </summary>
Public Class d_pt
    Public Property x As Double
    Public Property y As Double

    Public Sub New(ByVal x As Double, ByVal y As Double)
        Me.x = x
        Me.y = y
    End Sub
End Class
