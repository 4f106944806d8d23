' Stand-in for the CAD program's UserLayerTexts collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class UserLayerTexts
        Inherits DesignObjects(Of UserLayerText)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of UserLayerText))
            MyBase.New(items)
        End Sub

        ' Takes every member out of the design.
        Public Sub Delete()
            For Each o As DesignObject In List.ToList()
                o.Delete()
            Next
        End Sub
    End Class
End Namespace
