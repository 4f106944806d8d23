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
