''' <summary>
''' Pairs two automation Pin objects, both starting as Nothing.
''' </summary>
Public Class pin_pair
    Public Property pin1 As MGCPCB.Pin
    Public Property pin2 As MGCPCB.Pin
End Class
