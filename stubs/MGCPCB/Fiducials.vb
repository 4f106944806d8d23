' Stand-in for the CAD program's Fiducials collection: the Fiducial objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class Fiducials
        Inherits DesignObjects(Of Fiducial)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of Fiducial))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
