' Stand-in for the CAD program's FromTos collection: a 1-based list of netlines.
Namespace MGCPCB
    Public Class FromTos
        Inherits DesignObjects(Of FromTo)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of FromTo))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
