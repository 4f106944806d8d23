' Stand-in for the CAD program's PanelBorder object.
Namespace MGCPCB
    Public Class PanelBorder
        Inherits DesignObject
    End Class
End Namespace
