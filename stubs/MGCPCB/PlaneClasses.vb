' Stand-in for the CAD program's PlaneClasses collection: the PlaneClass objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class PlaneClasses
        Inherits DesignObjects(Of PlaneClass)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of PlaneClass))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
