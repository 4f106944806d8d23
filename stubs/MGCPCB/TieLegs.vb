' Stand-in for the CAD program's TieLegs collection: the TieLeg objects of the in-memory design that the call asked for.
Namespace MGCPCB
    Public Class TieLegs
        Inherits DesignObjects(Of TieLeg)
        Public Sub New()
        End Sub
        Public Sub New(ByVal items As IEnumerable(Of TieLeg))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
