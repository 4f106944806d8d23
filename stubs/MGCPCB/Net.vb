' Stand-in for the CAD program's Net object.
Namespace MGCPCB
    Public Class Net
        Inherits DesignObject
        Public Property Name As String
        Public Property NetClass As New NetClass()
        ' The other net of its differential pair, if any.
        Public Property DiffPair As Net

        Public Function PlaneShapes(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Integer = 0) As PlaneShapes
            Return New PlaneShapes(Doc.Find(Of PlaneShape)(selection, layer).Where(Function(p) p.Net Is Me))
        End Function

        Public Function Pins(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Pins
            Return New Pins(Doc.Find(Of Pin)(selection).Where(Function(p) p.Net Is Me))
        End Function

        Public Function FromTos(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal type As EPcbFromToType = EPcbFromToType.epcbFromToAll) As FromTos
            Return New FromTos(Doc.Find(Of FromTo)(selection).Where(Function(f) f.Net Is Me))
        End Function

        Public Function Traces(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As Traces
            Return New Traces(Doc.Find(Of Trace)(selection, layer).Where(Function(t) t.Net Is Me))
        End Function

        Public Function ConductiveAreas(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Integer = 0) As ConductiveAreas
            Return New ConductiveAreas(Doc.Find(Of ConductiveArea)(selection, layer).Where(Function(p) p.Net Is Me))
        End Function
        Public Function ActualPlaneShapes(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Integer = 0) As ActualPlaneShapes
            Return New ActualPlaneShapes(Doc.Find(Of ActualPlaneShape)(selection, layer).Where(Function(p) p.Net Is Me))
        End Function
        Public Function Vias(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Vias
            Return New Vias(Doc.Find(Of Via)(selection).Where(Function(v) v.Net Is Me))
        End Function
    End Class
End Namespace
