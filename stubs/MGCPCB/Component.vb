' Stand-in for the CAD program's Component object: a placed part.
Namespace MGCPCB
    Public Class Component
        Inherits DesignObject
        Public Property RefDes As String
        Public Property Name As String
        Public Property UniqueId As String = DesignObject.NewId()
        Public Property Side As EPcbSide
        Public OrientationValue As Double

        Public Property Orientation(Optional ByVal unit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As Double
            Get
                Return OrientationValue
            End Get
            Set(ByVal value As Double)
                OrientationValue = value
            End Set
        End Property

        ' The component's own fabrication graphics.
        Public Function FabricationLayerGfxs(Optional ByVal type As EPcbFabricationType = EPcbFabricationType.epcbFabAll, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal side As EPcbSide = EPcbSide.epcbSideTopOrBottom) As FabricationLayerGfxs
            Return New FabricationLayerGfxs(Doc.FabricationLayerGfxs(type, selection, side).List.Where(Function(g) g.Component Is Me))
        End Function

        ' The component's own fabrication texts (its reference designators ...).
        Public Function FabricationLayerTexts(Optional ByVal type As EPcbFabricationType = EPcbFabricationType.epcbFabAll, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal side As EPcbSide = EPcbSide.epcbSideTopOrBottom) As FabricationLayerTexts
            Return New FabricationLayerTexts(Doc.FabricationLayerTexts(type, selection, side).List.Where(Function(t) t.Component Is Me))
        End Function
        ' The origin, in the document's unit; Move, MoveRelative and Place carry the component's pins
        ' and outlines along.
        Public X, Y As Double
        Public Property CellName As String
        Public Property PartName As String
        Public Property PartNumber As String
        Public Property CellType As EPcbCelltype = EPcbCelltype.epcbCelltypePackage
        Public Property Anchor As EPcbAnchorType
        Public Property Highlighted As Boolean
        Public Property Type As EPcbComponentType = EPcbComponentType.epcbCompGeneral
        Public Property Height As Double

        Public ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return X
            End Get
        End Property

        Public ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Y
            End Get
        End Property

        Public Function Pins(Optional ByVal name As String = "*") As Pins
            Return New Pins(Doc.Objects.OfType(Of Pin)().Where(Function(p) p.Component Is Me AndAlso p.Name Like name))
        End Function
        ' Its pins, all or the selected ones.
        Public Function Pins(ByVal selection As EPcbSelectionType) As Pins
            Return New Pins(Doc.Find(Of Pin)(selection).Where(Function(p) p.Component Is Me))
        End Function

        Public ReadOnly Property PlacementOutlines As PlacementOutlines
            Get
                Return New PlacementOutlines(Doc.Objects.OfType(Of PlacementOutline)().Where(Function(p) p.Component Is Me))
            End Get
        End Property

        Public ReadOnly Property Properties As Properties
            Get
                Return New Properties(Props.Values)
            End Get
        End Property

        ' The box of its placement outlines, or its origin when it has none.
        Public Shadows ReadOnly Property Extrema As Extrema
            Get
                Dim e As New Extrema() With {.X1 = X, .Y1 = Y, .X2 = X, .Y2 = Y}
                Dim first As Boolean = True
                For Each o As PlacementOutline In PlacementOutlines
                    Dim b As Extrema = o.Geometry.Extrema
                    If first Then e = b : first = False
                    e = New Extrema() With {.X1 = Math.Min(e.X1, b.X1), .Y1 = Math.Min(e.Y1, b.Y1), .X2 = Math.Max(e.X2, b.X2), .Y2 = Math.Max(e.Y2, b.Y2)}
                Next
                Return e
            End Get
        End Property

        Public Sub MoveRelative(ByVal dx As Double, ByVal dy As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            ' A locked component refuses to move, as in the CAD program.
            If FixLock <> 0 Then Throw New System.Runtime.InteropServices.COMException("The component is locked.")
            X += dx : Y += dy
            For Each o As DesignObject In Doc.Objects.Where(Function(d) d.Component Is Me)
                If TypeOf o Is Pin Then
                    CType(o, Pin).X += dx : CType(o, Pin).Y += dy
                ElseIf o.Geometry IsNot Nothing Then
                    Dim p As Object = o.Geometry.Points
                    For i As Integer = 0 To UBound(p, 2)
                        p(0, i) = CDbl(p(0, i)) + dx : p(1, i) = CDbl(p(1, i)) + dy
                    Next
                End If
            Next
        End Sub

        Public Sub Move(ByVal x As Double, ByVal y As Double, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
            MoveRelative(x - Me.X, y - Me.Y)
        End Sub

        ' Moves it to (x, y) with the given rotation, on the top side when onTop, else the bottom.
        Public Sub Place(ByVal x As Double, ByVal y As Double, ByVal orientation As Double, ByVal onTop As Boolean, Optional ByVal anchor As EPcbAnchorType = EPcbAnchorType.epcbAnchorNone, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees)
            Move(x, y)
            OrientationValue = orientation
            Side = If(onTop, EPcbSide.epcbSideTop, EPcbSide.epcbSideBottom)
            Layer = If(onTop, 1, Doc.LayerCount)
            Me.Anchor = anchor
        End Sub
        Public Property IsSMD As Boolean

        ' The component's own user-layer graphics.
        Public Function UserLayerGfxs(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layerName As String = "*") As UserLayerGfxs
            Return New UserLayerGfxs(Doc.UserLayerGfxs(selection, layerName).List.Where(Function(g) g.Component Is Me))
        End Function

        ' Takes the component out of the design with everything it owns.
        Public Shadows Sub Delete()
            For Each o As DesignObject In Doc.Objects.Where(Function(d) d.Component Is Me).ToList()
                o.Delete()
            Next
            MyBase.Delete()
        End Sub
    End Class
End Namespace
