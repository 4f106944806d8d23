' Stand-in for the mask engine's Shapes: the outlines (solid) and holes of one mask, and the ways to add
' to it. Point arrays are the CAD program's: row 0 X, row 1 Y, row 2 an arc radius at an arc's centre.
Imports Clipper2Lib

Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Class Shapes
        Implements IEnumerable
        Private ReadOnly owner As Mask

        Friend Sub New(ByVal owner As Mask)
            Me.owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return owner.Region.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return owner.Region.Select(Function(p) New Shape(p)).GetEnumerator()
        End Function

        ' A closed outline; solid False cuts it out of the mask. Hands back the outline added.
        Public Function AddByPointsArray(ByVal count As Integer, ByVal points As Object, Optional ByVal solid As Boolean = True, Optional ByVal unit As EMaskEngineUnit = EMaskEngineUnit.emeUnitCurrent) As Shape
            Dim path As PathD = ToPath(count, points)
            If Not Clipper.IsPositive(path) Then path.Reverse()
            Combine(New PathsD From {path}, solid)
            Return New Shape(path)
        End Function

        ' An open path drawn with the given width.
        Public Sub AddByPath(ByVal count As Integer, ByVal points As Object, ByVal width As Double, Optional ByVal solid As Boolean = True, Optional ByVal type As EMaskEngineOversizeType = EMaskEngineOversizeType.emeOversizeTypeRound, Optional ByVal unit As EMaskEngineUnit = EMaskEngineUnit.emeUnitCurrent)
            Dim ends As EndType = If(type = EMaskEngineOversizeType.emeOversizeTypeRound, EndType.Round, EndType.Square)
            Dim joins As JoinType = If(type = EMaskEngineOversizeType.emeOversizeTypeRound, JoinType.Round, JoinType.Miter)
            Combine(Clipper.InflatePaths(New PathsD From {ToPath(count, points)}, width / 2, joins, ends, 2.0, Mask.Precision, Mask.ArcTolerance(width / 2)), solid)
        End Sub

        ' Removes every shape.
        Public Sub Delete()
            owner.Region = New PathsD()
        End Sub

        Public Sub AddByMask(ByVal source As Mask, Optional ByVal solid As Boolean = True)
            Combine(source.Region, solid)
        End Sub

        Private Sub Combine(ByVal paths As PathsD, ByVal solid As Boolean)
            If solid Then
                owner.Region = Clipper.Union(owner.Region, paths, FillRule.NonZero, Mask.Precision)
            Else
                owner.Region = Clipper.Difference(owner.Region, paths, FillRule.NonZero, Mask.Precision)
            End If
        End Sub

        ' Points in order; a point whose row 2 holds a radius is an arc's centre, drawn from the point
        ' before it to the point after it (counter-clockwise for a positive radius).
        Friend Shared Function ToPath(ByVal count As Integer, ByVal points As Object) As PathD
            Dim path As New PathD()
            Dim hasR As Boolean = UBound(points, 1) >= 2
            Dim i As Integer = 0
            Do While i < count
                Dim r As Double = If(hasR, CDbl(points(2, i)), 0)
                If r <> 0 AndAlso i > 0 AndAlso i < count - 1 Then
                    Dim cx As Double = points(0, i), cy As Double = points(1, i)
                    Dim a0 As Double = Math.Atan2(points(1, i - 1) - cy, points(0, i - 1) - cx)
                    Dim a1 As Double = Math.Atan2(points(1, i + 1) - cy, points(0, i + 1) - cx)
                    Dim sweep As Double = If(r > 0, a1 - a0, a0 - a1)
                    If sweep <= 0 Then sweep += 2 * Math.PI
                    For s As Integer = 1 To 63
                        Dim a As Double = a0 + Math.Sign(r) * sweep * s / 64
                        path.Add(New PointD(cx + Math.Abs(r) * Math.Cos(a), cy + Math.Abs(r) * Math.Sin(a)))
                    Next
                Else
                    path.Add(New PointD(CDbl(points(0, i)), CDbl(points(1, i))))
                End If
                i += 1
            Loop
            Return path
        End Function
        Public Sub AddByShape(ByVal shape As Shape, Optional ByVal solid As Boolean = True)
            Dim pts As Object = shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
            AddByPointsArray(UBound(pts, 2) + 1, pts, solid)
        End Sub
    End Class
End Namespace
