' Stand-in for the CAD program's PlaneClass object.
Namespace MGCPCB
    Public Class PlaneClass
        Public Property Name As String
        ' The plane class's width.
        Public WidthValue As Double
        Default Public ReadOnly Property Width(ByVal unit As EPcbUnit) As Double
            Get
                Return WidthValue
            End Get
        End Property
    End Class
End Namespace
