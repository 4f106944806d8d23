' Stand-in for the CAD program's ColorPattern object: a colour.
Namespace MGCPCB
    Public Class ColorPattern
        Public Property Red As Integer
        Public Property Green As Integer
        Public Property Blue As Integer
    End Class
End Namespace
