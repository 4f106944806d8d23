' Stand-in for the CAD program's GeneratedPlanes collection: the GeneratedPlane objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class GeneratedPlanes
        Inherits DesignObjects(Of GeneratedPlane)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of GeneratedPlane))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
