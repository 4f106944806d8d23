' Stand-in for the CAD program's PanelOutline object.
Namespace MGCPCB
    Public Class PanelOutline
        Inherits DesignObject
    End Class
End Namespace
