' Stand-in for a schematic connection: the component pin it meets.
Namespace ViewDraw
    Public Class Connection
        Public Property CompPin As ComponentPin
    End Class
End Namespace
