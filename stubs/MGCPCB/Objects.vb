' Stand-in for the CAD program's Objects collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Objects
        Inherits DesignObjects(Of Object)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Object))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
