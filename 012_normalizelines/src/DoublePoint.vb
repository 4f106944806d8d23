''' <summary>
''' Holds a pair of Double coordinates, set together through the constructor.
''' </summary>
Public Class DoublePoint
    
    Public Property X() As Double
    Public Property Y() As Double
    
    Public Sub New(ByVal xValue As Double, ByVal yValue As Double)
        Me.X = xValue
        Me.Y = yValue
    End Sub
    
End Class
