''' <summary>
''' Holds two MGCPCB via references together as one pair, with no logic.
''' </summary>
Public Class via_pair


    Public Property via1 As MGCPCB.Via
    Public Property via2 As MGCPCB.Via

End Class
