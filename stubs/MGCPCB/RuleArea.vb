' Stand-in for the CAD program's RuleArea object.
Namespace MGCPCB
    Public Class RuleArea
        Inherits ConductorLayerGfx
        Public Property Name As String
        Public Property UniqueId As String = Guid.NewGuid().ToString()

        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxRuleArea
        End Sub
    End Class
End Namespace
