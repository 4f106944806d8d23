' Stand-in for the CAD program's FabricationPads collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class FabricationPads
        Inherits DesignObjects(Of FabricationPad)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of FabricationPad))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
