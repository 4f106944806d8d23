' Stand-in for the CAD program's LayerRange object.
Namespace MGCPCB
    Public Class LayerRange
        Public Property StartLayer As Integer
        Public Property EndLayer As Integer
    End Class
End Namespace
