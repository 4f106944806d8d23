''' <summary>
''' Holds two MGCPCB pin references together as one pair, with no logic.
''' </summary>
Public Class pin_pair


    Public Property pin1 As MGCPCB.Pin
    Public Property pin2 As MGCPCB.Pin

End Class
