''' <summary>
''' Plain data holders, one pairing two net names and one describing a component pin swap on a net.
''' </summary>
Public Class crossing
    Property FirstNet As String
    Property SecondNet As String
End Class
Public Class net_pin_swap
    Property Component As String
    Property Net As String
    Property from_pin As String
    Property to_pin As String
End Class
