' Stand-in for the CAD program's user-interface object.
Namespace MGCPCB
    Public Class Gui
    End Class
End Namespace
