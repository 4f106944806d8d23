' Stand-in for the CAD program's Dimensions collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Dimensions
        Inherits DesignObjects(Of Dimension)
        Public Sub New(ByVal items As IEnumerable(Of Dimension))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
