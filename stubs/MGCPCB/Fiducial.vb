' Stand-in for the CAD program's Fiducial object.
Namespace MGCPCB
    Public Class Fiducial
        Inherits PadstackObject
        Public ReadOnly PadList As New List(Of Pad)
        Public Function Pads(Optional ByVal layer As Integer = 0, Optional ByVal padstackOnly As Boolean = False) As Pads
            Return New Pads(PadList.Where(Function(p) layer = 0 OrElse p.Layer = layer))
        End Function
    End Class
End Namespace
