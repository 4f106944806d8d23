' Stand-in for the CAD program's Contours collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Contours
        Inherits DesignObjects(Of Contour)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Contour))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
