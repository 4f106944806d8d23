' Stand-in for the CAD program's PadstackObjects collection: the PadstackObject objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class PadstackObjects
        Inherits DesignObjects(Of PadstackObject)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of PadstackObject))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
