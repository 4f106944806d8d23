' Stand-in for the CAD program's Teardrops collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Teardrops
        Inherits DesignObjects(Of Teardrop)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Teardrop))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
