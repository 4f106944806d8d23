' Stand-in for the CAD program's Pads collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Pads
        Inherits DesignObjects(Of Pad)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Pad))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
