' Stand-in for the CAD program's Cells collection: the Cell objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class Cells
        Inherits DesignObjects(Of Cell)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of Cell))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
