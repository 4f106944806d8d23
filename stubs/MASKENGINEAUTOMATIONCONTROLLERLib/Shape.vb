' Stand-in for the mask engine's Shape: one outline (Solid) or hole of a mask. Its default member hands
' back the CAD program's point array (row 0 X, row 1 Y, row 2 radius 0), closed on its first point.
Imports Clipper2Lib

Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Class Shape
        Private ReadOnly path As PathD

        Friend Sub New(ByVal path As PathD)
            Me.path = path
        End Sub

        Public ReadOnly Property Solid As Boolean
            Get
                Return Clipper.IsPositive(path)
            End Get
        End Property

        Default Public ReadOnly Property PointsArray(ByVal unit As EMaskEngineUnit) As Object
            Get
                Dim pts(2, path.Count) As Double
                For i As Integer = 0 To path.Count
                    Dim p As PointD = path(i Mod path.Count)
                    pts(0, i) = p.x : pts(1, i) = p.y : pts(2, i) = 0.0
                Next
                Return pts
            End Get
        End Property

        Public ReadOnly Property Points(Optional ByVal unit As EMaskEngineUnit = EMaskEngineUnit.emeUnitCurrent) As Object
            Get
                Return PointsArray(unit)
            End Get
        End Property
    End Class
End Namespace
