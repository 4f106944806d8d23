' Stand-in for the CAD program's Color object: a red, green, blue colour.
Namespace MGCPCB
    Public Class Color
        Public Property Red As Integer
        Public Property Green As Integer
        Public Property Blue As Integer
    End Class
End Namespace
