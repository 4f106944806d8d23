' Stand-in for the CAD program's document: one in-memory design. Validate(0) hands out a key;
' Validate(token) accepts no token, so the parts' licence checks stay in force.
Namespace MGCPCB
    Public Class Document
        Private ReadOnly key As Integer = New System.Random().Next(1, Integer.MaxValue)

        Public Property IsValid As Boolean = True

        ' The layer the user works on; changing it raises OnActiveLayerChange with the new layer.
        Public Event OnActiveLayerChange(ByVal Layer As Long)
        Private activeLayerValue As Integer = 1
        Public Property ActiveLayer As Integer
            Get
                Return activeLayerValue
            End Get
            Set(value As Integer)
                activeLayerValue = value
                RaiseEvent OnActiveLayerChange(value)
            End Set
        End Property

        ' The design: every object it holds. Collections below list and filter it.
        Public ReadOnly Objects As New List(Of DesignObject)
        Public Property CurrentUnit As EPcbUnit = EPcbUnit.epcbUnitMils
        Public Property SchematicUnit As EPcbUnit = EPcbUnit.eUnknown
        Public Property LayerCount As Integer = 4
        ' The stack-up, top to bottom.
        Public ReadOnly LayerStackList As New List(Of LayerObject)

        Public Function LayerStack(Optional ByVal includeDielectrics As Boolean = True) As LayerObjects
            Dim l As New LayerObjects()
            For Each o In LayerStackList
                l.Add(o)
            Next
            Return l
        End Function
        ' Where the design's file lies, its project, and the open view.
        Public Property FullName As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "design\PCB\design.pcb")
        Public ReadOnly Property Environment As New Environment()
        Public ReadOnly Property ProjectIntegration As New ProjectIntegration()
        Public ReadOnly Property ActiveView As New View() With {.Doc = Me}
        Private ReadOnly userLayerList As New List(Of UserLayer)
        Private ReadOnly undoStack As New Stack(Of List(Of DesignObject))

        ' The folder of the design's file, ending in a separator.
        Public ReadOnly Property Path As String
            Get
                Return FullName.Substring(0, Math.Max(FullName.LastIndexOf("\"c), FullName.LastIndexOf("/"c)) + 1)
            End Get
        End Property
        Public ReadOnly Property SetupParameter As New SetupParameter() With {.Doc = Me}
        Public ReadOnly Property EditorControl As New EditorControl()
        Public ReadOnly Property Clearance As New Clearance()

        Public ReadOnly Property UserLayers As UserLayers
            Get
                Return New UserLayers(userLayerList)
            End Get
        End Property

        ' Components of the cell type whose refdes is like the pattern.
        Public Function Components(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal type As EPcbComponentType = EPcbComponentType.epcbCompAll, Optional ByVal cellType As EPcbCelltype = EPcbCelltype.epcbCelltypeAll, Optional ByVal pattern As String = "*") As Components
            Return New Components(Find(Of Component)(selection).Where(Function(c) (cellType = EPcbCelltype.epcbCelltypeAll OrElse c.CellType = cellType) AndAlso (type = EPcbComponentType.epcbCompAll OrElse c.Type = type) AndAlso c.RefDes Like pattern))
        End Function

        ' The net classes of the design's nets whose name is like the pattern.
        Public Function NetClasses(Optional ByVal pattern As String = "*") As NetClasses
            Return New NetClasses(Objects.OfType(Of Net)().Select(Function(n) n.NetClass).Distinct().Where(Function(c) c.Name Like pattern))
        End Function

        Public Function Dimensions(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Dimensions
            Return New Dimensions(Find(Of Dimension)(selection))
        End Function

        ' Writes the design to its file: one line per object.
        Public Function Save() As Boolean
            System.IO.Directory.CreateDirectory(Path)
            System.IO.File.WriteAllLines(FullName, Objects.Select(Function(o) o.GetType().Name))
            Return True
        End Function

        ' A text on a fabrication layer, owned by the component when one is given.
        Public Function PutFabricationLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal type As EPcbFabricationType, ByVal side As EPcbSide, ByVal height As Double, ByVal width As Double, ByVal strokeWidth As Double, ByVal font As String, ByVal orientation As Double, ByVal hJust As EPcbHorizontalJustification, ByVal vJust As EPcbVerticalJustification, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As FabricationLayerText
            Dim t As New FabricationLayerText() With {.TextString = text, .X = x, .Y = y, .Type = type, .Side = side, .Component = component, .Layer = If(side = EPcbSide.epcbSideBottom, 2, 1)}
            t.Format = New TextFormat() With {.Font = font, .HorizontalJust = hJust, .VerticalJust = vJust}
            t.Format.Height = height : t.Format.Width = width : t.Format.StrokeWidth = strokeWidth : t.Format.Orientation = orientation
            Return Add(t)
        End Function

        Public Function FindComponent(ByVal refdes As String) As Component
            Return Objects.OfType(Of Component)().FirstOrDefault(Function(c) c.RefDes = refdes)
        End Function

        ' Components whose origin lies in the box.
        Public Function PickComponents(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, Optional ByVal type As EPcbComponentType = EPcbComponentType.epcbCompAll, Optional ByVal cellType As EPcbCelltype = EPcbCelltype.epcbCelltypeAll, Optional ByVal layer As Integer = 0, Optional ByVal touching As Boolean = False, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Components
            Return New Components(Components(EPcbSelectionType.epcbSelectAll, type, cellType).List.Where(Function(c) c.X >= Math.Min(x1, x2) AndAlso c.X <= Math.Max(x1, x2) AndAlso c.Y >= Math.Min(y1, y2) AndAlso c.Y <= Math.Max(y1, y2)))
        End Function

        ' One part per part name its components carry.
        Public Function Parts(Optional ByVal pattern As String = "*") As Parts
            Return New Parts(Objects.OfType(Of Component)().Select(Function(c) c.PartName).Where(Function(n) n IsNot Nothing AndAlso n Like pattern).Distinct().Select(Function(n) New Part() With {.Name = n, .Doc = Me}))
        End Function

        Public Sub UnSelectAll()
            For Each o As DesignObject In Objects
                o.Selected = False
            Next
        End Sub

        ' Places an object in the design (what each Put call does; tests use it for pins, vias, nets ...).
        Public Function Add(Of T As DesignObject)(ByVal item As T) As T
            item.Doc = Me
            Objects.Add(item)
            Return item
        End Function

        Friend Function Find(Of T As DesignObject)(ByVal selection As EPcbSelectionType, Optional ByVal layer As Object = 0) As List(Of T)
            Dim l As Integer = If(layer Is Nothing, 0, CInt(layer))
            Return Objects.OfType(Of T)().Where(Function(o) (selection = EPcbSelectionType.epcbSelectAll OrElse o.Selected = (selection = EPcbSelectionType.epcbSelectSelected)) AndAlso (l = 0 OrElse o.Layer = l)).ToList()
        End Function

        ' The first count points of a points array.
        Friend Shared Function Take(ByVal count As Integer, ByVal points As Object) As Object
            Dim p(2, count - 1) As Object
            For i As Integer = 0 To count - 1
                p(0, i) = CDbl(points(0, i)) : p(1, i) = CDbl(points(1, i)) : p(2, i) = If(UBound(points, 1) >= 2, CDbl(points(2, i)), 0.0)
            Next
            Return p
        End Function

        Private Function Place(Of T As DesignObject)(ByVal item As T, ByVal layer As Integer, ByVal count As Integer, ByVal points As Object, ByVal width As Double, ByVal filled As Boolean, ByVal component As Component) As T
            item.Layer = layer
            item.Geometry = New Geometry(Take(count, points), width, filled)
            item.Component = component
            Return Add(item)
        End Function

        ' The outermost transaction keeps a copy of the design for the Undo command.
        Private transactionDepth As Integer
        Public Function TransactionStart(Optional ByVal drcMode As EPcbDRCMode = EPcbDRCMode.epcbDRCModeNone) As Boolean
            If transactionDepth = 0 Then undoStack.Push(New List(Of DesignObject)(Objects))
            transactionDepth += 1
            Return True
        End Function

        ' A transaction that changed nothing leaves no undo step.
        Public Function TransactionEnd(Optional ByVal commit As Boolean = True) As Boolean
            transactionDepth = Math.Max(0, transactionDepth - 1)
            If transactionDepth = 0 AndAlso undoStack.Count > 0 AndAlso undoStack.Peek().SequenceEqual(Objects) Then undoStack.Pop()
            Return True
        End Function

        ' Puts the design back as it was before the last transaction.
        Friend Sub Undo()
            If undoStack.Count = 0 Then Exit Sub
            Objects.Clear()
            Objects.AddRange(undoStack.Pop())
        End Sub

        Public Function Pins(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Pins
            Return New Pins(Find(Of Pin)(selection))
        End Function
        Public Function Vias(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Vias
            Return New Vias(Find(Of Via)(selection))
        End Function
        Public Function Traces(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As Traces
            Return New Traces(Find(Of Trace)(selection, layer))
        End Function
        Public Function PlaneShapes(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As PlaneShapes
            Return New PlaneShapes(Find(Of PlaneShape)(selection, layer))
        End Function
        Public Function ActualPlaneShapes(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As ActualPlaneShapes
            Return New ActualPlaneShapes(Find(Of ActualPlaneShape)(selection, layer))
        End Function
        Public ReadOnly Property ConductiveAreas(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As ConductiveAreas
            Get
                Return New ConductiveAreas(Find(Of ConductiveArea)(selection, layer))
            End Get
        End Property
        Public Function Obstructs(Optional ByVal type As EPcbObstructType = EPcbObstructType.epcbObstructAll, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As Obstructs
            Return New Obstructs(Find(Of Obstruct)(selection, layer).Where(Function(o) type = EPcbObstructType.epcbObstructAll OrElse o.ObstructType = type))
        End Function
        Public Function RuleAreas(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As RuleAreas
            Return New RuleAreas(Find(Of RuleArea)(selection, layer))
        End Function
        Public Function Teardrops(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As Teardrops
            Return New Teardrops(Find(Of Teardrop)(selection, layer))
        End Function
        Public Function Tracedrops(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As Tracedrops
            Return New Tracedrops(Find(Of Tracedrop)(selection, layer))
        End Function
        Public Function PlacementObstructs(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As PlacementObstructs
            Return New PlacementObstructs(Find(Of PlacementObstruct)(selection, layer))
        End Function
        Public Function PlacementOutlines(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As PlacementOutlines
            Return New PlacementOutlines(Find(Of PlacementOutline)(selection, layer))
        End Function
        Public Function Contours(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Contours
            Return New Contours(Find(Of Contour)(selection))
        End Function
        Public Function Nets(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal includeUnconnected As Boolean = False, Optional ByVal wildcard As String = "*") As Nets
            Return New Nets(Find(Of Net)(selection).Where(Function(n) n.Name Like wildcard))
        End Function
        Public Function ConductorLayerTexts(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0, Optional ByVal includeComponents As Boolean = True) As ConductorLayerTexts
            Return New ConductorLayerTexts(Find(Of ConductorLayerText)(selection, layer))
        End Function
        ' Fabrication objects keep their side in Layer: 1 top, 2 bottom.
        Public Function FabricationLayerGfxs(Optional ByVal type As EPcbFabricationType = EPcbFabricationType.epcbFabAll, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal side As EPcbSide = EPcbSide.epcbSideTopOrBottom, Optional ByVal includeComponents As Object = True) As FabricationLayerGfxs
            Return New FabricationLayerGfxs(Find(Of FabricationLayerGfx)(selection).Where(Function(g) (type = EPcbFabricationType.epcbFabAll OrElse g.Type = type) AndAlso (side = EPcbSide.epcbSideTopOrBottom OrElse g.Side = side)))
        End Function
        Public Function FabricationLayerTexts(Optional ByVal type As EPcbFabricationType = EPcbFabricationType.epcbFabAll, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal side As EPcbSide = EPcbSide.epcbSideTopOrBottom, Optional ByVal includeComponents As Object = True) As FabricationLayerTexts
            Return New FabricationLayerTexts(Find(Of FabricationLayerText)(selection).Where(Function(g) (type = EPcbFabricationType.epcbFabAll OrElse g.Type = type) AndAlso (side = EPcbSide.epcbSideTopOrBottom OrElse g.Side = side)))
        End Function
        Public Function UserLayerGfxs(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layerName As String = "*", Optional ByVal includeComponents As Object = True) As UserLayerGfxs
            Return New UserLayerGfxs(Find(Of UserLayerGfx)(selection).Where(Function(g) layerName = "*" OrElse layerName = "" OrElse g.UserLayer.Name = layerName))
        End Function
        Public Function UserLayerTexts(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layerName As String = "*", Optional ByVal includeComponents As Object = True) As UserLayerTexts
            Return New UserLayerTexts(Find(Of UserLayerText)(selection).Where(Function(g) layerName = "*" OrElse layerName = "" OrElse g.UserLayer.Name = layerName))
        End Function

        Public Function FromTos(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal type As EPcbFromToType = EPcbFromToType.epcbFromToAll) As FromTos
            Return New FromTos(Find(Of FromTo)(selection))
        End Function

        Public Function MountingHoles(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As MountingHoles
            Return New MountingHoles(Find(Of MountingHole)(selection))
        End Function

        Public ReadOnly Property RouteBorder As RouteBorder
            Get
                Return Objects.OfType(Of RouteBorder)().FirstOrDefault()
            End Get
        End Property
        Public ReadOnly Property BoardOutline As BoardOutline
            Get
                Return Objects.OfType(Of BoardOutline)().FirstOrDefault()
            End Get
        End Property

        Public Function FindNet(ByVal name As String) As Net
            Return Objects.OfType(Of Net)().FirstOrDefault(Function(n) n.Name = name)
        End Function
        Public Function FindUserLayer(ByVal name As String) As UserLayer
            Return userLayerList.FirstOrDefault(Function(u) u.Name = name)
        End Function
        Friend Function SetupUserLayer(ByVal name As String) As UserLayer
            Dim u As UserLayer = FindUserLayer(name)
            If u Is Nothing Then u = New UserLayer() With {.Name = name, .Doc = Me} : userLayerList.Add(u)
            Return u
        End Function

        Public Function PutPlaneShape(ByVal layer As Integer, ByVal count As Integer, ByVal points As Object, ByVal net As Net, Optional ByVal routeObstructed As Boolean = False, Optional ByVal hatch As EPcbHatchType = EPcbHatchType.epcbHatchDefault, Optional ByVal hatchWidth As Double = 0, Optional ByVal hatchDistance As Double = 0, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As PlaneShape
            Dim p As PlaneShape = Place(New PlaneShape() With {.Net = net, .RouteObstructed = routeObstructed, .HatchPattern = hatch, .HatchWidthValue = hatchWidth, .HatchDistanceValue = hatchDistance}, layer, count, points, 0, True, component)
            Return p
        End Function
        Public Function PutConductiveArea(ByVal layer As Integer, ByVal net As Net, ByVal count As Integer, ByRef points As Object, Optional ByVal component As Component = Nothing, Optional ByVal anchor As EPcbAnchorType = 0, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As ConductiveArea
            Return Place(New ConductiveArea() With {.Net = net, .Anchor = anchor}, layer, count, points, 0, True, component)
        End Function
        Public Function PutObstruct(ByVal layer As Integer, ByVal width As Double, ByVal count As Integer, ByVal points As Object, ByVal type As EPcbObstructType, Optional ByVal filled As Boolean = True, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Obstruct
            Return Place(New Obstruct() With {.ObstructType = type}, layer, count, points, width, filled, component)
        End Function
        Public Function PutRuleArea(ByVal layer As Integer, ByVal width As Double, ByVal count As Integer, ByVal points As Object, Optional ByVal name As String = "", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As RuleArea
            Return Place(New RuleArea() With {.Name = name}, layer, count, points, width, True, Nothing)
        End Function
        ' A design has one route border and one board outline: a new one replaces the old.
        Public Function PutRouteBorder(ByVal count As Integer, ByVal points As Object, Optional ByVal width As Double = 0, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As RouteBorder
            If RouteBorder IsNot Nothing Then RouteBorder.Delete()
            Return Place(New RouteBorder(), 0, count, points, width, False, Nothing)
        End Function
        Public Function PutBoardOutline(ByVal count As Integer, ByVal points As Object, Optional ByVal width As Double = 0, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As BoardOutline
            If BoardOutline IsNot Nothing Then BoardOutline.Delete()
            Return Place(New BoardOutline(), 0, count, points, width, False, Nothing)
        End Function
        Public Function PutPlacementObstruct(ByVal side As Integer, ByVal width As Double, ByVal count As Integer, ByVal points As Object, Optional ByVal height As Double = 0, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As PlacementObstruct
            Return Place(New PlacementObstruct() With {.HeightValue = height}, side, count, points, width, True, component)
        End Function
        Public Function PutFabricationLayerGfx(ByVal type As EPcbFabricationType, ByVal side As EPcbSide, ByVal width As Double, ByVal count As Integer, ByVal points As Object, Optional ByVal filled As Boolean = True, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As FabricationLayerGfx
            Return Place(New FabricationLayerGfx() With {.Type = type, .Side = side}, If(side = EPcbSide.epcbSideBottom, 2, 1), count, points, width, filled, component)
        End Function
        Public Function PutUserLayerGfx(ByVal layer As UserLayer, ByVal width As Double, ByVal count As Integer, ByRef points As Object, Optional ByVal filled As Boolean = True, Optional ByVal component As Object = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As UserLayerGfx
            Return Place(New UserLayerGfx() With {.UserLayer = layer}, 0, count, points, width, filled, component)
        End Function
        Public Function PutDRCWindow(ByVal width As Double, ByVal count As Integer, ByVal points As Object, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As DRCWindow
            Return Place(New DRCWindow(), 0, count, points, width, True, Nothing)
        End Function

        ' Objects of one class whose outline meets the box.
        Public Function Pick(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal type As EPcbObjectClassType, Optional ByVal layers As Object = Nothing, Optional ByVal visibleOnly As Boolean = True, Optional ByVal touching As Boolean = True, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As MGCPCB.Objects
            Dim found As New List(Of Object)
            For Each o As DesignObject In Objects
                Dim fits As Boolean = False
                Select Case type
                    Case EPcbObjectClassType.epcbObjectClassConductorLayerGfx : fits = TypeOf o Is ConductorLayerGfx OrElse TypeOf o Is PlacementOutline
                    Case EPcbObjectClassType.epcbObjectClassUserLayerGfx : fits = TypeOf o Is UserLayerGfx
                    Case EPcbObjectClassType.epcbObjectClassPadstackObject : fits = TypeOf o Is Pin OrElse TypeOf o Is Via
                    Case Else : fits = type.ToString().EndsWith(o.GetType().Name)
                End Select
                If Not fits Then Continue For
                ' Fabrication objects count only on the fabrication layers asked for.
                If TypeOf layers Is LayerObjects AndAlso (TypeOf o Is FabricationLayerGfx OrElse TypeOf o Is FabricationLayerText) Then
                    Dim fo As Object = o
                    If Not CType(layers, LayerObjects).List.Any(Function(l) l.FabricationType = fo.Type AndAlso l.Side = fo.Side) Then Continue For
                End If
                Dim e As Extrema = Nothing
                If o.Geometry IsNot Nothing Then
                    e = o.Geometry.Extrema
                ElseIf TypeOf o Is Component Then
                    e = CType(o, Component).Extrema
                ElseIf TypeOf o Is Pin Then
                    Dim pn As Pin = o : e = New Extrema() With {.X1 = pn.X, .Y1 = pn.Y, .X2 = pn.X, .Y2 = pn.Y}
                ElseIf TypeOf o Is Via Then
                    Dim v As Via = o : e = New Extrema() With {.X1 = v.X, .Y1 = v.Y, .X2 = v.X, .Y2 = v.Y}
                ElseIf TypeOf o Is UserLayerText Then
                    Dim ut As UserLayerText = o : e = New Extrema() With {.X1 = ut.X, .Y1 = ut.Y, .X2 = ut.X, .Y2 = ut.Y}
                ElseIf TypeOf o Is ConductorLayerText Then
                    Dim ct As ConductorLayerText = o : e = New Extrema() With {.X1 = ct.X, .Y1 = ct.Y, .X2 = ct.X, .Y2 = ct.Y}
                ElseIf TypeOf o Is FabricationLayerText Then
                    ' A text's box: its characters each as wide as it is high, about its origin.
                    Dim t As FabricationLayerText = o, vertical As Boolean = t.Format.Orientation Mod 180 <> 0
                    Dim hw As Double = If(vertical, 1, Len(t.TextString)) * t.Format.Height / 2, hh As Double = If(vertical, Len(t.TextString), 1) * t.Format.Height / 2
                    e = New Extrema() With {.X1 = t.X - hw, .Y1 = t.Y - hh, .X2 = t.X + hw, .Y2 = t.Y + hh}
                End If
                If e IsNot Nothing AndAlso e.X1 <= Math.Max(x1, x2) AndAlso e.X2 >= Math.Min(x1, x2) AndAlso e.Y1 <= Math.Max(y1, y2) AndAlso e.Y2 >= Math.Min(y1, y2) Then found.Add(o)
            Next
            Return New MGCPCB.Objects(found)
        End Function

        Public Function Validate(ByVal token As Integer) As Integer
            If token = 0 Then Return key
            Throw New System.Runtime.InteropServices.COMException("The licence token is not accepted.")
        End Function
        ' The design file's name, without its folder.
        Public ReadOnly Property Name As String
            Get
                Return FullName.Substring(Path.Length)
            End Get
        End Property
        Public Property ThicknessUnit As Double = 10000
        ' The design's origins (panel, NC drill ...) by type.
        Private ReadOnly originList As New Dictionary(Of EPcbOriginType, Double())
        Public Property OriginX(Optional ByVal type As EPcbOriginType = EPcbOriginType.epcbOriginPanel, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return If(originList.ContainsKey(type), originList(type)(0), 0)
            End Get
            Set(ByVal value As Double)
                originList(type) = New Double() {value, OriginY(type)}
            End Set
        End Property
        Public Property OriginY(Optional ByVal type As EPcbOriginType = EPcbOriginType.epcbOriginPanel, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return If(originList.ContainsKey(type), originList(type)(1), 0)
            End Get
            Set(ByVal value As Double)
                originList(type) = New Double() {OriginX(type), value}
            End Set
        End Property
        ' A panel's boards (Fablink).
        Public Function Boards(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Boards
            Return New Boards(Find(Of Board)(selection))
        End Function
        Public Function PutBoard(ByVal designPath As String, ByVal x As Double, ByVal y As Double, Optional ByVal orientation As Double = 0, Optional ByVal mirrored As Boolean = False, Optional ByVal attachPoint As EPcbBoardAttachPoint = EPcbBoardAttachPoint.epcbBoardAttachPointOrigin, Optional ByVal content As EPcbBoardContent = EPcbBoardContent.epcbBoardContentAll, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As Board
            Return Add(New Board() With {.DesignPath = designPath, .X = x, .Y = y, .Orientation = orientation})
        End Function
        ' The cells, holes and padstacks the design's library offers.
        Public ReadOnly LibraryCells As New List(Of String)
        Public ReadOnly LibraryHoles As New List(Of String)
        Public ReadOnly LibraryPadstacks As New List(Of Padstack)
        Public Function CellNames(Optional ByVal type As EPcbCelltype = EPcbCelltype.epcbCelltypeAll, Optional ByVal group As EPcbPackageGroup = EPcbPackageGroup.epcbPackageGroupAll, Optional ByVal pattern As String = "*", Optional ByVal sorted As Boolean = False) As Object
            Return LibraryCells.Where(Function(n) n Like pattern).ToArray()
        End Function
        Public Function HoleNames(Optional ByVal pattern As String = "*", Optional ByVal sorted As Boolean = False) As Object
            Return LibraryHoles.Where(Function(n) n Like pattern).ToArray()
        End Function
        Public Function Padstacks(Optional ByVal pattern As String = "*") As Padstacks
            Return New Padstacks(LibraryPadstacks.Where(Function(p) p.Name Like pattern))
        End Function
        ' One cell per cell name the placed components carry.
        Public Function Cells(Optional ByVal pattern As String = "*") As Cells
            Return New Cells(Objects.OfType(Of Component)().Select(Function(c) c.CellName).Where(Function(n) n IsNot Nothing AndAlso n Like pattern).Distinct().Select(Function(n) New Cell() With {.Name = n, .Doc = Me}))
        End Function
        Public Function PutComponent(ByVal cellName As String, ByVal partName As Object, ByVal x As Double, ByVal y As Double, Optional ByVal orientation As Double = 0, Optional ByVal refdes As String = "", Optional ByVal partNumber As String = "", Optional ByVal layer As Integer = 1, Optional ByVal mirrored As Boolean = False, Optional ByVal anchor As EPcbAnchorType = EPcbAnchorType.epcbAnchorNone, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As Component
            Dim c As New Component() With {.CellName = cellName, .X = x, .Y = y, .RefDes = refdes, .PartNumber = partNumber, .Layer = layer, .Anchor = anchor, .Side = If(layer = LayerCount AndAlso layer > 1, EPcbSide.epcbSideBottom, EPcbSide.epcbSideTop)}
            c.OrientationValue = orientation
            If LibraryCellTypes.ContainsKey(cellName) Then c.CellType = LibraryCellTypes(cellName)
            Add(c)
            ' The cell's own graphics (outlines, user-layer graphics), set in the library about its origin.
            If LibraryCellObjects.ContainsKey(cellName) Then
                For Each o As DesignObject In LibraryCellObjects(cellName)
                    Dim copy As DesignObject = o.CopyAt(x, y)
                    copy.Component = c
                    Add(copy)
                Next
            End If
            Return c
        End Function
        Public ReadOnly LibraryCellObjects As New Dictionary(Of String, List(Of DesignObject))
        Public ReadOnly LibraryCellTypes As New Dictionary(Of String, EPcbCelltype)
        Public Function Fiducials(Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As Fiducials
            Return New Fiducials(Find(Of Fiducial)(selection))
        End Function
        Public Function Holes(Optional ByVal pattern As String = "*") As Holes
            Return New Holes(Objects.OfType(Of Hole)().Where(Function(h) h.Name Like pattern))
        End Function
        ' A hole of the named library hole, placed by the caller's Move or read for its size.
        Public Function PutHole(ByVal holeName As String) As Hole
            Dim size As Double = 0
            Dim m = System.Text.RegularExpressions.Regex.Match(holeName, "[\d.]+")
            If m.Success Then Double.TryParse(m.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, size)
            Return Add(New Hole() With {.Name = holeName, .DiameterValue = size, .Plated = True})
        End Function
        Public Function ConductorLayerGfxs(Optional ByVal type As Object = 0, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll, Optional ByVal layer As Object = 0) As ConductorLayerGfxs
            Return New ConductorLayerGfxs(Find(Of ConductorLayerGfx)(selection, layer))
        End Function
        Public Function PutConductorLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal layer As Integer, Optional ByVal height As Double = 0, Optional ByVal orientation As Double = 0, Optional ByVal strokeWidth As Double = 0, Optional ByVal font As String = "", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As ConductorLayerText
            Return Add(New ConductorLayerText() With {.TextString = text, .X = x, .Y = y, .Layer = layer, .Format = New TextFormat() With {.Height = height, .StrokeWidth = strokeWidth, .Font = font}})
        End Function
        ' The full forms: text attributes, justification and the owning component as well.
        Public Function PutConductorLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal layer As Integer, ByVal height As Double, ByVal orientation As Double, ByVal strokeWidth As Double, ByVal font As String, ByVal attr As Integer, ByVal hJust As EPcbHorizontalJustification, ByVal vJust As EPcbVerticalJustification, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As ConductorLayerText
            Dim t As ConductorLayerText = PutConductorLayerText(text, x, y, layer, height, orientation, strokeWidth, font)
            t.Component = component
            Return t
        End Function
        Public Function PutUserLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal userLayer As UserLayer, ByVal height As Double, ByVal orientation As Double, ByVal strokeWidth As Double, ByVal font As String, ByVal attr As Integer, ByVal hJust As EPcbHorizontalJustification, ByVal vJust As EPcbVerticalJustification, Optional ByVal component As Component = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent, Optional ByVal angleUnit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As UserLayerText
            Dim t As UserLayerText = PutUserLayerText(text, x, y, userLayer, height, orientation, strokeWidth, font)
            t.Component = component
            t.Format = New TextFormat() With {.Height = height, .StrokeWidth = strokeWidth, .Font = font, .Orientation = orientation, .HorizontalJust = hJust, .VerticalJust = vJust}
            Return t
        End Function
        Public Function PutUserLayerText(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal userLayer As UserLayer, Optional ByVal height As Double = 0, Optional ByVal orientation As Double = 0, Optional ByVal strokeWidth As Double = 0, Optional ByVal font As String = "", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As UserLayerText
            Return Add(New UserLayerText() With {.TextString = text, .UserLayer = userLayer, .X = x, .Y = y})
        End Function
        ' The named dimension scheme; the design holds each scheme once.
        Private ReadOnly dimensionSchemeList As New Dictionary(Of String, DimensionScheme)
        Public Function GetDimensionScheme(ByVal name As String, Optional ByVal copy As Object = False) As DimensionScheme
            If Not dimensionSchemeList.ContainsKey(name) Then dimensionSchemeList(name) = New DimensionScheme() With {.Name = name}
            Return dimensionSchemeList(name)
        End Function
        Public Function PutOrdinateDimension(ByVal refItem As Object, ByVal x As Double, ByVal y As Double, ByVal offset As Double, ByVal orientation As EPcbOrientationType, ByVal layerObject As LayerObject, Optional ByVal scheme As DimensionScheme = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Dimension
            Return Add(New Dimension() With {.UserLayerName = If(layerObject?.UserLayer?.Name, ""), .X1 = x, .Y1 = y, .X2 = x, .Y2 = y, .Offset = offset, .Orientation = orientation, .Scheme = scheme})
        End Function
        Public Function PutPointToPointDimension(ByVal refItem1 As Object, ByVal x1 As Double, ByVal y1 As Double, ByVal refItem2 As Object, ByVal x2 As Double, ByVal y2 As Double, ByVal offset As Double, ByVal orientation As EPcbOrientationType, ByVal layerObject As LayerObject, Optional ByVal scheme As DimensionScheme = Nothing, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Dimension
            Return Add(New Dimension() With {.UserLayerName = If(layerObject?.UserLayer?.Name, ""), .X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2, .Offset = offset, .Orientation = orientation, .Scheme = scheme})
        End Function
        ' A panel (Fablink) has one border and one outline: a new one replaces the old.
        Public ReadOnly Property PanelBorder As PanelBorder
            Get
                Return Objects.OfType(Of PanelBorder)().FirstOrDefault()
            End Get
        End Property
        Public Function PutPanelBorder(ByVal count As Integer, ByVal points As Object, Optional ByVal width As Double = 0, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As PanelBorder
            If PanelBorder IsNot Nothing Then PanelBorder.Delete()
            Return Place(New PanelBorder(), 0, count, points, width, False, Nothing)
        End Function
        Public ReadOnly Property PanelOutline As PanelOutline
            Get
                Return Objects.OfType(Of PanelOutline)().FirstOrDefault()
            End Get
        End Property
        Public Function PutPanelOutline(ByVal count As Integer, ByVal points As Object, Optional ByVal width As Double = 0, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As PanelOutline
            If PanelOutline IsNot Nothing Then PanelOutline.Delete()
            Return Place(New PanelOutline(), 0, count, points, width, False, Nothing)
        End Function
        Public ReadOnly Property ManufacturingOutline As ManufacturingOutline
            Get
                Return Objects.OfType(Of ManufacturingOutline)().FirstOrDefault()
            End Get
        End Property
        Public Function PutManufacturingOutline(ByVal count As Integer, ByVal points As Object, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As ManufacturingOutline
            If ManufacturingOutline IsNot Nothing Then ManufacturingOutline.Delete()
            Return Place(New ManufacturingOutline(), 0, count, points, 0, False, Nothing)
        End Function
        Public ReadOnly Property TestFixtureOutline As TestFixtureOutline
            Get
                Return Objects.OfType(Of TestFixtureOutline)().FirstOrDefault()
            End Get
        End Property
        Public Function PutTestFixtureOutline(ByVal count As Integer, ByVal points As Object, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As TestFixtureOutline
            If TestFixtureOutline IsNot Nothing Then TestFixtureOutline.Delete()
            Return Place(New TestFixtureOutline(), 0, count, points, 0, False, Nothing)
        End Function
        Public Function PutContourEx(ByVal count As Integer, ByVal points As Object, ByVal startLayer As Integer, ByVal endLayer As Integer, ByVal hole As Object, Optional ByVal compensation As EPcbCompensationType = EPcbCompensationType.epcbCompensationCenter, Optional ByVal type As EPcbContourType = EPcbContourType.epcbContourBoard, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Contour
            Return Place(New Contour() With {.StartLayer = startLayer, .EndLayer = endLayer, .Hole = hole}, 0, count, points, 0, False, Nothing)
        End Function
        ' A routed path of count points on a conductor layer.
        Public Function PutTrace(ByVal layer As Integer, ByVal net As Net, ByVal width As Double, ByVal count As Integer, ByVal points As Object, Optional ByVal component As Component = Nothing, Optional ByVal anchor As EPcbAnchorType = EPcbAnchorType.epcbAnchorNone, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Trace
            Return Place(New Trace() With {.Net = net, .Anchor = anchor}, layer, count, points, width, False, component)
        End Function
        Public Function PutVia(ByVal x As Double, ByVal y As Double, ByVal padstack As Padstack, Optional ByVal net As Net = Nothing, Optional ByVal component As Component = Nothing, Optional ByVal anchor As EPcbAnchorType = EPcbAnchorType.epcbAnchorNone, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Via
            Return Add(New Via() With {.X = x, .Y = y, .Net = net, .Component = component, .CurrentPadstack = padstack, .OriginalPadstack = padstack, .StartLayer = If(padstack.StartLayer > 0, padstack.StartLayer, 1), .EndLayer = If(padstack.EndLayer > 0, padstack.EndLayer, LayerCount)})
        End Function
        ' The library via padstack of that name for the span start..end (not valid when the library has no such padstack).
        Public Function PutPadstack(ByVal startLayer As Integer, ByVal endLayer As Integer, ByVal name As String) As Padstack
            Dim known As Padstack = LibraryPadstacks.FirstOrDefault(Function(k) k.Name = name)
            Dim p As New Padstack() With {.Name = name, .Type = EPcbPadstackObjectType.epcbPadstackObjectVia, .IsValid = known IsNot Nothing, .StartLayer = startLayer, .EndLayer = endLayer}
            If known IsNot Nothing Then p.HoleList.AddRange(known.HoleList) : p.PadList.AddRange(known.PadList)
            Return p
        End Function
        Public Function PadstackObjects(Optional ByVal type As Object = 0, Optional ByVal selection As EPcbSelectionType = EPcbSelectionType.epcbSelectAll) As PadstackObjects
            Return New PadstackObjects(Find(Of PadstackObject)(selection))
        End Function
        Public ReadOnly Property PlaneClasses As PlaneClasses
            Get
                Return New PlaneClasses(Objects.OfType(Of PlaneShape)().Select(Function(p) p.PlaneClass).Where(Function(c) c IsNot Nothing).Distinct())
            End Get
        End Property
        Public ReadOnly LayerRangeList As New List(Of LayerRange)
        Public ReadOnly Property LayerRanges As LayerRanges
            Get
                Return New LayerRanges(LayerRangeList)
            End Get
        End Property
        ' The cell editor is an outside program; the design hands out none. The padstack editor
        ' stand-in holds the design's padstack database.
        Private ReadOnly padstackEditorDlg As New PadstackEditorLib.PadstackEditorDlg()
        Public ReadOnly Property PadstackEditor As Object
            Get
                Return padstackEditorDlg
            End Get
        End Property
        Public ReadOnly Property CellEditor As Object
            Get
                Return Nothing
            End Get
        End Property
        Friend Sub RemoveUserLayer(ByVal layer As UserLayer)
            userLayerList.Remove(layer)
        End Sub
    End Class
End Namespace
