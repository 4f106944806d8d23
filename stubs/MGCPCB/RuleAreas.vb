' Stand-in for the CAD program's RuleAreas collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class RuleAreas
        Inherits DesignObjects(Of RuleArea)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of RuleArea))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
