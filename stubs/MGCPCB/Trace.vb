' Stand-in for the CAD program's Trace object: one routed segment.
Namespace MGCPCB
    Public Class Trace
        Inherits ConductorLayerGfx
        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxTrace
        End Sub

        Public Property UniqueId As String = Guid.NewGuid().ToString()
        Public Property Anchor As EPcbAnchorType
        ' Its characteristic impedance.
        Public Property Zo As Double

        ' One segment per pair of neighbouring points of the trace's path.
        Public Function Segments(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As TraceSegments
            Dim p As Object = Geometry.Points
            Dim list As New List(Of TraceSegment)
            For i As Integer = 0 To UBound(p, 2) - 1
                list.Add(New TraceSegment() With {.X1 = p(0, i), .Y1 = p(1, i), .X2 = p(0, i + 1), .Y2 = p(1, i + 1), .Trace = Me})
            Next
            Return New TraceSegments(list)
        End Function

        ' The segments as the trace's own collection, each with the trace's width.
        Public Function TraceSegments(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As TraceSegments
            Return Segments(selection)
        End Function

        ' The length of its path.
        Public ReadOnly Property Length(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Dim p As Object = Geometry.Points
                Return Enumerable.Range(0, UBound(p, 2)).Sum(Function(i) Math.Sqrt((CDbl(p(0, i + 1)) - CDbl(p(0, i))) ^ 2 + (CDbl(p(1, i + 1)) - CDbl(p(1, i))) ^ 2))
            End Get
        End Property

        ' The object type number the parts tell traces apart by.
        Public ReadOnly Property Type As Integer = 20

        ' True when (x, y) is one end of the trace.
        Friend Function Touches(ByVal x As Double, ByVal y As Double) As Boolean
            Dim p As Object = Geometry.Points
            Dim n As Integer = UBound(p, 2)
            Return (CDbl(p(0, 0)) = x AndAlso CDbl(p(1, 0)) = y) OrElse (CDbl(p(0, n)) = x AndAlso CDbl(p(1, n)) = y)
        End Function

        ' The pins and vias of the trace's net at either end of the trace.
        Public ReadOnly Property ConnectedObjects As Objects
            Get
                Return New Objects(Doc.Objects.Where(Function(o) o.Net Is Net AndAlso ((TypeOf o Is Pin AndAlso Touches(CType(o, Pin).X, CType(o, Pin).Y)) OrElse (TypeOf o Is Via AndAlso Touches(CType(o, Via).X, CType(o, Via).Y)))).Cast(Of Object)())
            End Get
        End Property
    End Class
End Namespace
