' Stand-in for the CAD program's NetClasses collection: a 1-based list of the design's net classes.
Namespace MGCPCB
    Public Class NetClasses
        Inherits DesignObjects(Of NetClass)
        Public Sub New(ByVal items As IEnumerable(Of NetClass))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
