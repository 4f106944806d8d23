' Stand-in for a schematic attribute: a name and its value.
Namespace ViewDraw
    Public Class Attribute
        Public Property Name As String
        Public Property Value As String
    End Class
End Namespace
