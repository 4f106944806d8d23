' Stand-in for the CAD program's UserLayerText object.
Namespace MGCPCB
    Public Class UserLayerText
        Inherits DesignObject
        Public Property UserLayer As UserLayer
        Public Property TextString As String
        Public X, Y As Double
    End Class
End Namespace
