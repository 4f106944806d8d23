' Stand-in for the CAD program's TraceSegment object: one straight piece of a trace.
Namespace MGCPCB
    Public Class TraceSegment
        Implements IMGCPCBTraceSegment
        Friend X1, Y1, X2, Y2 As Double
        Public Property Trace As Trace

        ' Its two ends as an open path with the trace's width.
        Public ReadOnly Property Geometry As Geometry
            Get
                Return New Geometry(New Object(,) {{X1, X2}, {Y1, Y2}, {0.0, 0.0}}, Trace.Geometry.LineWidth, False)
            End Get
        End Property

        Public ReadOnly Property Point1X(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBTraceSegment.Point1X
            Get
                Return X1
            End Get
        End Property
        Public ReadOnly Property Point1Y(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBTraceSegment.Point1Y
            Get
                Return Y1
            End Get
        End Property
        Public ReadOnly Property Point2X(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBTraceSegment.Point2X
            Get
                Return X2
            End Get
        End Property
        Public ReadOnly Property Point2Y(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBTraceSegment.Point2Y
            Get
                Return Y2
            End Get
        End Property
    End Class
End Namespace
