' Stand-in for the CAD program's Boards collection: the Board objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class Boards
        Inherits DesignObjects(Of Board)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of Board))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
