' Stand-in for the CAD program's DRCWindow object: a window DRC runs in.
Namespace MGCPCB
    Public Class DRCWindow
        Inherits DesignObject
        Implements IMGCPCBDRCWindow

        Private ReadOnly Property WindowGeometry As Geometry Implements IMGCPCBDRCWindow.Geometry
            Get
                Return Geometry
            End Get
        End Property

        Private Sub DeleteWindow() Implements IMGCPCBDRCWindow.Delete
            Delete()
        End Sub
    End Class
End Namespace
