' Stand-in for the CAD program's ConductorLayerTexts collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class ConductorLayerTexts
        Inherits DesignObjects(Of ConductorLayerText)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of ConductorLayerText))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
