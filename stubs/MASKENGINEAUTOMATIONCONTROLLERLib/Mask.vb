' Stand-in for the mask engine's Mask: a region (outlines and holes) kept as Clipper2 paths, in the
' document's current unit.
Imports Clipper2Lib

Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Class Mask
        Friend Const Precision As Integer = 6
        Friend Region As New PathsD()

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        ' Grows (positive) or shrinks (negative) every outline by amount.
        Public Sub Oversize(ByVal amount As Double, Optional ByVal type As EMaskEngineOversizeType = EMaskEngineOversizeType.emeOversizeTypeRound, Optional ByVal unit As EMaskEngineUnit = EMaskEngineUnit.emeUnitCurrent)
            Dim join As JoinType = If(type = EMaskEngineOversizeType.emeOversizeTypeRound, JoinType.Round, JoinType.Miter)
            ' Points left within the arc tolerance of their neighbours' line are dropped, so repeated round steps
            ' do not double the outline's points each time.
            Region = Clipper.SimplifyPaths(Clipper.Union(Clipper.InflatePaths(Region, amount, join, EndType.Polygon, 2.0, Precision, ArcTolerance(amount)), New PathsD(), FillRule.NonZero, Precision), ArcTolerance(amount))
        End Sub

        ' Round corners drawn with about 50 steps a full circle.
        Friend Shared Function ArcTolerance(ByVal radius As Double) As Double
            Return Math.Max(Math.Abs(radius) / 500, 0.000001)
        End Function

        Public Sub BooleanOp(ByVal op As EMaskEngineBooleanOp, ByVal other As Mask)
            Select Case op
                Case EMaskEngineBooleanOp.emeBooleanOpOR
                    Region = Clipper.Union(Region, other.Region, FillRule.NonZero, Precision)
                Case EMaskEngineBooleanOp.emeBooleanOpSubtract
                    Region = Clipper.Difference(Region, other.Region, FillRule.NonZero, Precision)
            End Select
        End Sub

        ' Moves corners of the mask onto their cut, a quarter along each of their two edges. op picks them by
        ' the piece the cut takes off, as if that piece were put into the mask by op: ExclusiveOr moves every
        ' corner; OR those whose piece lies outside other, Subtract those whose piece lies inside it.
        Public Sub MoveCorners(ByVal op As EMaskEngineBooleanOp, ByVal other As Mask)
            Dim moved As New PathsD()
            For Each p As PathD In Region
                Dim q As New PathD()
                For i As Integer = 0 To p.Count - 1
                    Dim c As PointD = p(i), a As PointD = p((i + p.Count - 1) Mod p.Count), b As PointD = p((i + 1) Mod p.Count)
                    Dim ca As New PointD(c.x + (a.x - c.x) / 4, c.y + (a.y - c.y) / 4), cb As New PointD(c.x + (b.x - c.x) / 4, c.y + (b.y - c.y) / 4)
                    If op = EMaskEngineBooleanOp.eMaskEngineExclusiveOr OrElse (op = EMaskEngineBooleanOp.emeBooleanOpOR) <> other.ContainsPoint((ca.x + c.x + cb.x) / 3, (ca.y + c.y + cb.y) / 3) Then
                        q.Add(ca)
                        q.Add(cb)
                    Else
                        q.Add(c)
                    End If
                Next
                moved.Add(q)
            Next
            Region = Clipper.Union(moved, New PathsD(), FillRule.NonZero, Precision)
        End Sub

        ' Fills every hole.
        Public Sub AbsorbHoles()
            Region = New PathsD(Region.Where(Function(p) Clipper.IsPositive(p)))
        End Sub

        Public Sub Clear()
            Region = New PathsD()
        End Sub

        ' The mask's area: its outlines less its holes.
        Default Public ReadOnly Property Area(ByVal unit As EMaskEngineUnit) As Double
            Get
                Return Clipper.Area(Region)
            End Get
        End Property

        ' True when the two masks overlap.
        Public Function Touch(ByVal other As Mask) As Boolean
            Return Clipper.Intersect(Region, other.Region, FillRule.NonZero, Precision).Count > 0
        End Function
        ' Inside an outline and not inside one of its holes.
        Public Function ContainsPoint(ByVal x As Double, ByVal y As Double, Optional ByVal unit As EMaskEngineUnit = EMaskEngineUnit.emeUnitCurrent) As Boolean
            Dim n As Integer = 0
            For Each p As PathD In Region
                If Clipper.PointInPolygon(New PointD(x, y), p) <> PointInPolygonResult.IsOutside Then n += If(Clipper.IsPositive(p), 1, -1)
            Next
            Return n > 0
        End Function
    End Class
End Namespace
