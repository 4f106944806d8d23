' Stand-in for the CAD program's UserLayer object.
Namespace MGCPCB
    Public Class UserLayer
        Implements IMGCPCBUserLayer
        Public Property Name As String Implements IMGCPCBUserLayer.Name
        Friend Doc As Document
        Public Sub Delete()
            If Doc IsNot Nothing Then Doc.RemoveUserLayer(Me)
        End Sub
    End Class
End Namespace
