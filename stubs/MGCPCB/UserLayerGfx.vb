' Stand-in for the CAD program's UserLayerGfx object: a graphic on a user layer.
Namespace MGCPCB
    Public Class UserLayerGfx
        Inherits DesignObject
        Public Property UserLayer As UserLayer
        Public Property UniqueId As String = Guid.NewGuid().ToString()
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Doc IsNot Nothing AndAlso Doc.Objects.Contains(Me)
            End Get
        End Property
    End Class
End Namespace
