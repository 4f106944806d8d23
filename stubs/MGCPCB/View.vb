' Stand-in for the CAD program's View object: the display settings of the open view.
Namespace MGCPCB
    Public Class View
        Public ReadOnly Property DisplayControl As New DisplayControl()

        ' Motion graphics: temporary drawings the program shows over the design, kept by tag.
        Public ReadOnly MotionGfx As New List(Of KeyValuePair(Of Integer, Object))

        Public Sub MotionGfxPutPointsArray(ByVal points As Object, Optional ByVal pointType As EPcbMotionGfxPointType = EPcbMotionGfxPointType.epcbMotionGfxPointStatic, Optional ByVal tag As Integer = 0, Optional ByVal width As Double = 0, Optional ByVal color As Object = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            MotionGfx.Add(New KeyValuePair(Of Integer, Object)(tag, points))
        End Sub

        Public Sub MotionGfxPutText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal pointType As EPcbMotionGfxPointType, ByVal height As Double, ByVal angle As Double, ByVal penWidth As Double, ByVal font As String, ByVal attr As EPcbTextAttr, ByVal hJust As EPcbHorizontalJustification, ByVal vJust As EPcbVerticalJustification, Optional ByVal tag As Integer = 0, Optional ByVal color As Object = Nothing, Optional ByVal fixedSize As Boolean = False, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees)
            MotionGfx.Add(New KeyValuePair(Of Integer, Object)(tag, text))
        End Sub

        Public Sub MotionGfxPutLine(ByVal x1 As Double, ByVal y1 As Double, ByVal type1 As EPcbMotionGfxPointType, ByVal x2 As Double, ByVal y2 As Double, ByVal type2 As EPcbMotionGfxPointType, Optional ByVal tag As Integer = 0, Optional ByVal width As Double = 0, Optional ByVal color As Object = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            Dim p(,) As Object = {{x1, x2}, {y1, y2}, {0.0, 0.0}}
            MotionGfx.Add(New KeyValuePair(Of Integer, Object)(tag, p))
        End Sub

        ' Where the mouse pointer is in the design window.
        Private mouseX, mouseY As Double
        Public Property MousePositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return mouseX
            End Get
            Set(ByVal value As Double)
                mouseX = value
            End Set
        End Property
        Public Property MousePositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return mouseY
            End Get
            Set(ByVal value As Double)
                mouseY = value
            End Set
        End Property

        Public Sub MotionGfxDeleteByTag(ByVal tag As Integer)
            MotionGfx.RemoveAll(Function(g) g.Key = tag)
        End Sub

        Public Sub MotionGfxDrawAnyUndrawn()
        End Sub

        ' A tag no motion graphics use yet.
        Public Function MotionGfxGetTag() As Integer
            Return If(MotionGfx.Count = 0, 1, MotionGfx.Max(Function(g) g.Key) + 1)
        End Function

        ' The part of the design the view shows: X1, Y1, X2, Y2.
        Public ReadOnly Extents(3) As Double
        Friend Doc As Document

        Public Sub SetExtentsEx(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, Optional ByVal redraw As Boolean = True, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            Extents(0) = x1 : Extents(1) = y1 : Extents(2) = x2 : Extents(3) = y2
        End Sub

        Public Sub SetExtentsToBoard()
            Dim e As Extrema = Doc.BoardOutline.Geometry.Extrema
            SetExtentsEx(e.X1, e.Y1, e.X2, e.Y2)
        End Sub

        ' The width of the part of the design the view shows.
        Default Public ReadOnly Property Width(ByVal unit As EPcbUnit) As Double
            Get
                Return Extents(2) - Extents(0)
            End Get
        End Property
        Public Sub SetExtents(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            Extents(0) = x1 : Extents(1) = y1 : Extents(2) = x2 : Extents(3) = y2
        End Sub
    End Class
End Namespace
