' Stand-in for the CAD program's LayerRange object.
Namespace MGCPCB
    Public Class LayerRange
        Public Property StartLayer As Integer
        Public Property EndLayer As Integer
        Public Property ViaPadstackName As String
    End Class
End Namespace
