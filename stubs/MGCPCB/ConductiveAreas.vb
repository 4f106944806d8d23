' Stand-in for the CAD program's ConductiveAreas collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class ConductiveAreas
        Inherits DesignObjects(Of ConductiveArea)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of ConductiveArea))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
