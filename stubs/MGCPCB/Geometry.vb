' Stand-in for the CAD program's Geometry object: one outline of a design object, kept as the CAD
' program's points array (row 0 X, row 1 Y, row 2 an arc radius at an arc's centre) in the document's
' unit, with its line width, fill and cut-outs.
Namespace MGCPCB
    Public Class Geometry
        ' The outline; Points and PointsArray hand it out.
        Friend PointsValue As Object
        Friend Width As Double
        Friend ReadOnly CutoutList As New List(Of Object)
        Public Property Filled As Boolean = True

        Public Sub New(ByVal points As Object, Optional ByVal width As Double = 0, Optional ByVal filled As Boolean = True)
            Me.PointsValue = points
            Me.Width = width
            Me.Filled = filled
        End Sub

        ' A copy, as the program hands out: changing it leaves the design as it is.
        Default Public ReadOnly Property PointsArray(ByVal unit As EPcbUnit) As Object
            Get
                Return CType(PointsValue, Array).Clone()
            End Get
        End Property

        Public ReadOnly Property Points(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Object
            Get
                Return PointsValue
            End Get
        End Property
        Public ReadOnly Property Pnts(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Object
            Get
                Return PointsValue
            End Get
        End Property
        Public ReadOnly Property Coords(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Object
            Get
                Return PointsValue
            End Get
        End Property

        ' The length of the outline's path.
        Public ReadOnly Property LineLength(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Enumerable.Range(0, UBound(PointsValue, 2)).Sum(Function(i) Math.Sqrt((CDbl(PointsValue(0, i + 1)) - CDbl(PointsValue(0, i))) ^ 2 + (CDbl(PointsValue(1, i + 1)) - CDbl(PointsValue(1, i))) ^ 2))
            End Get
        End Property

        Public ReadOnly Property LineWidth(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Width
            End Get
        End Property

        ' Closed when the last point repeats the first.
        Public ReadOnly Property IsClosed As Boolean
            Get
                Dim n As Integer = UBound(PointsValue, 2)
                Return n > 1 AndAlso CDbl(PointsValue(0, 0)) = CDbl(PointsValue(0, n)) AndAlso CDbl(PointsValue(1, 0)) = CDbl(PointsValue(1, n))
            End Get
        End Property

        Public ReadOnly Property Extrema As Extrema
            Get
                Dim e As New Extrema() With {.X1 = Double.MaxValue, .Y1 = Double.MaxValue, .X2 = Double.MinValue, .Y2 = Double.MinValue}
                For i As Integer = 0 To UBound(PointsValue, 2)
                    Dim x As Double = PointsValue(0, i), y As Double = PointsValue(1, i), r As Double = Math.Abs(CDbl(PointsValue(2, i)))
                    e.X1 = Math.Min(e.X1, x - r) : e.Y1 = Math.Min(e.Y1, y - r)
                    e.X2 = Math.Max(e.X2, x + r) : e.Y2 = Math.Max(e.Y2, y + r)
                Next
                Return e
            End Get
        End Property

        Public Sub PutCutout(ByVal points As Object, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            CutoutList.Add(points)
        End Sub

        ' Each cut-out as a geometry of its own.
        Public ReadOnly Property Cutouts As Geometries
            Get
                Return New Geometries(CutoutList.Select(Function(c) New Geometry(c)))
            End Get
        End Property

        ' A circle: arcs only, every other point the one centre with the one radius.
        Public Function IsCircle() As Boolean
            Dim n As Integer = UBound(PointsValue, 2)
            If n < 2 Then Return False
            For i As Integer = 0 To n
                Dim r As Double = CDbl(PointsValue(2, i))
                If (i Mod 2 = 1) <> (r <> 0) Then Return False
                If i Mod 2 = 1 AndAlso (CDbl(PointsValue(0, i)) <> CDbl(PointsValue(0, 1)) OrElse CDbl(PointsValue(1, i)) <> CDbl(PointsValue(1, 1)) OrElse Math.Abs(r) <> Math.Abs(CDbl(PointsValue(2, 1)))) Then Return False
            Next
            Return True
        End Function
        ' A circle's centre and radius: its first arc's.
        Public ReadOnly Property CircleX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return CDbl(PointsValue(0, 1))
            End Get
        End Property
        Public ReadOnly Property CircleY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return CDbl(PointsValue(1, 1))
            End Get
        End Property
        Public ReadOnly Property CircleR(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Math.Abs(CDbl(PointsValue(2, 1)))
            End Get
        End Property

        ' Inside the outline (arcs taken as their chords) and not inside a cut-out.
        Public Function IsPointEnclosed(ByVal x As Double, ByVal y As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Boolean
            If Not Inside(Points, x, y) Then Return False
            Return Not CutoutList.Any(Function(c) Inside(c, x, y))
        End Function

        Private Shared Function Inside(ByVal pts As Object, ByVal x As Double, ByVal y As Double) As Boolean
            Dim n As Integer = UBound(pts, 2) + 1, j As Integer = n - 1, c As Boolean = False
            For i As Integer = 0 To n - 1
                Dim xi As Double = pts(0, i), yi As Double = pts(1, i), xj As Double = pts(0, j), yj As Double = pts(1, j)
                If ((yi > y) <> (yj > y)) AndAlso (x < (xj - xi) * (y - yi) / (yj - yi) + xi) Then c = Not c
                j = i
            Next
            Return c
        End Function
        ' Some point of the outline is an arc's centre (a radius in row 2).
        Public ReadOnly Property IsArced As Boolean
            Get
                For i As Integer = 0 To UBound(PointsValue, 2)
                    If CDbl(PointsValue(2, i)) <> 0 Then Return True
                Next
                Return False
            End Get
        End Property
        ' A closed outline of four straight sides along the axes.
        Public ReadOnly Property IsRect As Boolean
            Get
                If Not IsClosed OrElse UBound(PointsValue, 2) <> 4 OrElse IsArced Then Return False
                For i As Integer = 0 To 3
                    If CDbl(PointsValue(0, i)) <> CDbl(PointsValue(0, i + 1)) AndAlso CDbl(PointsValue(1, i)) <> CDbl(PointsValue(1, i + 1)) Then Return False
                Next
                Return True
            End Get
        End Property
        ' An open path (a trace) holds the points within half its width of it.
        Public Function IsPointInside(ByVal x As Double, ByVal y As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Boolean
            If Not Filled AndAlso Not IsClosed Then Return Enumerable.Range(0, UBound(PointsValue, 2)).Any(Function(i) SegmentDistance(i, x, y) <= Width / 2)
            Return IsPointEnclosed(x, y, unit)
        End Function

        Private Function SegmentDistance(ByVal i As Integer, ByVal x As Double, ByVal y As Double) As Double
            Dim x1 As Double = PointsValue(0, i), y1 As Double = PointsValue(1, i), dx As Double = PointsValue(0, i + 1) - x1, dy As Double = PointsValue(1, i + 1) - y1
            Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, Math.Max(0, Math.Min(1, ((x - x1) * dx + (y - y1) * dy) / (dx * dx + dy * dy))))
            Return Math.Sqrt((x1 + t * dx - x) ^ 2 + (y1 + t * dy - y) ^ 2)
        End Function
    End Class
End Namespace
