Public Class MoreShapesTests
    <Fact>
    Public Sub PerimeterLoopIsTheRouteBorderLessTheClearance()
        Dim d As New Design()
        d.Doc.PutRouteBorder(5, Design.Rect(0, 0, 100, 50))
        d.Net("GND") : d.Form.fill_start_values()
        d.Ctl(Of ComboBox)("cbo_select_net").Text = "GND"
        d.Ctl(Of TextBox)("txt_conductive_shape_clearance").Text = "10"
        d.Click("cmd_make_perimeter_loop_plane_shape_Click")
        Dim p = d.Doc.PlaneShapes()(1)
        Assert.Equal("GND", p.Net.Name)
        Assert.True(p.Geometry.IsClosed)
        Assert.Equal(5000, d.Area(p.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)
        Dim hole = p.Geometry.Cutouts(1).Extrema
        Assert.Equal(10, hole.MinX, 1) : Assert.Equal(90, hole.MaxX, 1) : Assert.Equal(40, hole.MaxY, 1)
    End Sub

    <Fact>
    Public Sub PlaneShapeFromAUserLayerPolygonTakesThePinsNetAndLayer()
        Dim d As New Design()
        Dim ul = d.Doc.SetupParameter.PutUserLayer("notes")
        d.Doc.PutUserLayerGfx(ul, 0, 5, Design.Rect(0, 0, 40, 40), False).Selected = True
        d.Pin(10, 10, 2, "VCC", 4)
        d.Click("cmd_make_plane_shape_from_polygon_Click")
        Dim p = d.Doc.PlaneShapes()(1)
        Assert.Equal("VCC", p.Net.Name)
        Assert.Equal(4, p.Layer)
        Assert.Equal(1600, d.Area(p.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)

        ' With no pin selected there is no net or layer: no plane, and the user is told.
        d = New Design()
        ul = d.Doc.SetupParameter.PutUserLayer("notes")
        d.Doc.PutUserLayerGfx(ul, 0, 5, Design.Rect(0, 0, 40, 40), False).Selected = True
        d.Click("cmd_make_plane_shape_from_polygon_Click")
        Assert.Equal(0, d.Doc.PlaneShapes().Count)
        Assert.Contains(Design.Shown, Function(s) s.Contains("select a pin"))
    End Sub

    <Fact>
    Public Sub ConductiveShapeFromPinAndPolygonClearsTheOtherNets()
        Dim d As New Design()
        Dim ul = d.Doc.SetupParameter.PutUserLayer("notes")
        d.Doc.PutUserLayerGfx(ul, 0, 5, Design.Rect(0, 0, 100, 100), False).Selected = True
        d.Pin(20, 20, 5, "GND")
        d.Pin(70, 70, 5, "VCC").Selected = False
        d.Ctl(Of TextBox)("txt_conductive_shape_clearance").Text = "5"
        d.Click("cmd_make_conductive_shape_from_polygon_Click_1")
        Dim areas = d.Doc.ConductiveAreas()
        Assert.Equal(1, areas.Count)
        Assert.Equal("GND", areas(1).Net.Name)
        Assert.Equal(1, areas(1).Layer)
        Assert.Equal(10000, d.Area(areas(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)
        ' The VCC pad (65..75) grown by the 5 clearance is cut out.
        Dim hole = areas(1).Geometry.Cutouts(1).Extrema
        Assert.Equal(60, hole.MinX, 1) : Assert.Equal(80, hole.MaxX, 1)

        ' A GND area already on the layer away from the pin is neither cut nor deleted.
        Dim other = d.Doc.PutConductiveArea(1, d.Net("GND"), 5, Design.Rect(200, 0, 300, 100))
        d.Click("cmd_make_conductive_shape_from_polygon_Click_1")
        Assert.Contains(other, d.Doc.ConductiveAreas().Cast(Of ConductiveArea)())
        Assert.Equal(0, other.Geometry.Cutouts.Count)
    End Sub

    <Fact>
    Public Sub ChamferCornerCutsTheClickedVertex()
        Dim d As New Design()
        Dim ul = d.Doc.SetupParameter.PutUserLayer("notes")
        d.Doc.PutUserLayerGfx(ul, 0, 5, Design.Rect(0, 0, 100, 50), False)
        d.Ctl(Of TextBox)("txt_chamfer_distance").Text = "10"
        d.Click("txt_chamfer_distance_Leave")
        d.Click("cmd_chamfer_corner_Click")
        Automation_Module.app.Gui.ActiveCommand.MouseClick(99, 49)
        Dim pts = d.Doc.UserLayerGfxs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Assert.Equal(5, UBound(pts, 2))
        ' The 10 x 10 corner triangle is gone.
        Assert.Equal(5000 - 50, d.Area(pts), 3)

        TraceObstructIsKept(d, "cmd_chamfer_corner_Click")

        ' A zero distance changes nothing but still ends the command and clears the marker.
        d.Ctl(Of TextBox)("txt_chamfer_distance").Text = "0"
        d.Click("txt_chamfer_distance_Leave")
        d.Click("cmd_chamfer_corner_Click")
        d.Doc.ActiveView.MotionGfxPutPointsArray(Design.Rect(0, 0, 1, 1), , mod_public_items.tagmotion0)
        Automation_Module.app.Gui.ActiveCommand.MouseClick(1, 1)
        Assert.Equal(5, UBound(d.Doc.UserLayerGfxs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 2))
        Assert.Null(Automation_Module.app.Gui.ActiveCommand)
        Assert.Empty(d.Doc.ActiveView.MotionGfx)
        d.Ctl(Of TextBox)("txt_chamfer_distance").Text = "10"
        d.Click("txt_chamfer_distance_Leave")

        ' The top of a circle is a snap point but no vertex: the search ends and the circle stays.
        d.Doc.PutUserLayerGfx(d.Doc.UserLayerGfxs()(1).UserLayer, 0, 5, New Object(,) {{410, 400, 390, 400, 410}, {0, 0, 0, 0, 0}, {0, 10, 0, 10, 0}}, False)
        d.Click("cmd_chamfer_corner_Click")
        Dim search As New Threading.Thread(Sub() Automation_Module.app.Gui.ActiveCommand.MouseClick(400, 9)) With {.IsBackground = True}
        search.Start()
        Assert.True(search.Join(5000), "chamfer corner on a circle did not end")
        Assert.Equal(4, UBound(d.Doc.UserLayerGfxs()(2).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 2))
        Assert.Null(Automation_Module.app.Gui.ActiveCommand)

        ' The end of an open line has no next edge: the line is kept as it was.
        Dim line = New Object(,) {{500.0, 600.0, 600.0}, {0.0, 0.0, 100.0}, {0.0, 0.0, 0.0}}
        d.Doc.PutUserLayerGfx(d.Doc.UserLayerGfxs()(1).UserLayer, 0, 3, line, False)
        d.Click("cmd_chamfer_corner_Click")
        Automation_Module.app.Gui.ActiveCommand.MouseClick(600, 99)
        Assert.Equal(line, d.Doc.UserLayerGfxs()(3).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent))

        ' The entire shape cuts each corner once: the closing point repeats the first corner.
        d.Doc.PutUserLayerGfx(d.Doc.UserLayerGfxs()(1).UserLayer, 0, 5, Design.Rect(700, 0, 800, 50), False)
        d.Ctl(Of CheckBox)("chk_do_entire_shape").Checked = True
        d.Click("cmd_chamfer_corner_Click")
        Automation_Module.app.Gui.ActiveCommand.MouseClick(799, 49)
        Assert.Equal(5000 - 4 * 50, d.Area(d.Doc.UserLayerGfxs()(4).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 3)
    End Sub

    <Fact>
    Public Sub FillSpaceWithPlaneFillsTheClickedGap()
        Dim d As New Design()
        d.Form.CreateControl() : Dim h = d.Form.Handle
        Dim lbl = d.Ctl(Of Label)("lbl_status") : h = lbl.Handle
        d.Doc.PutRouteBorder(5, Design.Rect(0, 0, 100, 100))
        Dim gnd = d.Net("GND")
        d.Doc.PutPlaneShape(1, 5, Design.Rect(0, 0, 40, 100), gnd)
        d.Doc.PutPlaneShape(1, 5, Design.Rect(60, 0, 100, 100), gnd)
        d.Form.fill_start_values()
        d.Ctl(Of ComboBox)("cbo_select_net").Text = "GND"
        d.Click("cbo_select_net_SelectedIndexChanged")
        d.Ctl(Of TextBox)("txt_conductive_shape_clearance").Text = "0"
        d.Click("cmd_fill_space_with_plane_Click")
        Automation_Module.app.Gui.ActiveCommand.MouseClick(50, 50)
        Dim fills = d.Doc.PlaneShapes().Cast(Of PlaneShape)().Skip(2).ToList()
        Assert.Contains(fills, Function(f) f.Geometry.IsPointEnclosed(50, 50) AndAlso f.Net Is gnd)
        Assert.DoesNotContain(fills, Function(f) f.Geometry.IsPointEnclosed(20, 50) OrElse f.Geometry.IsPointEnclosed(80, 50))
        Assert.Null(Automation_Module.app.Gui.ActiveCommand)
    End Sub

    <Fact>
    Public Sub FullLayerSolderMaskCoversTheBoardWithOpeningsAtThePads()
        Dim d As New Design()
        d.Doc.PutBoardOutline(5, Design.Rect(0, 0, 1000, 1000))
        d.Pin(300, 300, 20) : d.Pin(600, 600, 20)
        d.Click("cmd_auto_full_layer_sm_pad_clearance_Click")
        Dim f = Global.Shapester.My.MyProject.Forms.frm_full_layer_sm_clearance
        f.cbo_select_layer.Text = "Top"
        GetType(frm_full_layer_sm_clearance).GetMethod("cmd_go_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
        Dim sm = d.Doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask).Cast(Of FabricationLayerGfx)().ToList()
        Assert.NotEmpty(sm)
        Assert.All(sm, Sub(g) Assert.Equal(EPcbSide.epcbSideTop, g.Side))
        Dim cover = sm.First(Function(g) g.Geometry.IsPointEnclosed(500, 500))
        Assert.False(cover.Geometry.IsPointEnclosed(300, 300))
        Assert.False(cover.Geometry.IsPointEnclosed(600, 600))
    End Sub

    <Fact>
    Public Sub FullLayerSolderMaskJoinsTouchingPadsAcrossCellsAndTakesEachPinOnce()
        ' On a 1000 x 1200 board the grid has 3 x 4 cells. The pin at y 985 lies in the last cell
        ' of the row below the top; the chain above it (25 gaps, each pad grown by 25) touches it.
        Dim d As New Design()
        d.Doc.PutBoardOutline(5, Design.Rect(0, 0, 1000, 1200))
        d.Pin(900, 1120, 10) : d.Pin(900, 1030, 10) : d.Pin(900, 1075, 10) : d.Pin(900, 985, 10)
        ' A pin with a second pad on the layer.
        Dim two = d.Pin(300, 300, 20)
        Dim pd As New Pad() With {.Layer = 1}
        pd.GeometryList.Add(New Geometry(Design.Rect(310, 280, 330, 320)))
        two.PadList.Add(pd)
        For Each p As Pin In d.Doc.Pins()
            p.Selected = False
        Next
        d.Click("cmd_auto_full_layer_sm_pad_clearance_Click")
        Dim f = Global.Shapester.My.MyProject.Forms.frm_full_layer_sm_clearance
        f.cbo_select_layer.Text = "Top"
        GetType(frm_full_layer_sm_clearance).GetMethod("cmd_go_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
        Dim cover = d.Doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask).Cast(Of FabricationLayerGfx)().Single()
        ' One opening over the whole chain: the gap between the two lowest pads is open too.
        Assert.False(cover.Geometry.IsPointEnclosed(900, 1007.5))
        Assert.False(cover.Geometry.IsPointEnclosed(300, 300))
        Assert.Equal(2, cover.Geometry.Cutouts.Count)
    End Sub

    <Fact>
    Public Sub ComputeMinRadiusFindsTheFactorAndSliderForTheRadius()
        Dim d As New Design()
        d.Click("cmd_compute_min_radius_Click")
        Dim f = Global.Shapester.My.MyProject.Forms.frm_compute_min_radius
        f.txt_desired_minimum_radius.Text = "40"
        GetType(frm_compute_min_radius).GetMethod("cmd_find_values_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
        Assert.Equal(10, mod_public_items.ovs_factor)
        Assert.Equal(200, d.Form.PadHugTrackBar.Value)
        f.txt_oversize_factor.Text = "4"
        GetType(frm_compute_min_radius).GetMethod("cmd_get_slider_value_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
        Assert.Equal("5", f.txt_minimum_slider_value.Text)
        ' A factor of 0 never grows the radius: the search still ends, at step 1.
        f.txt_oversize_factor.Text = "0"
        Dim search As New Threading.Thread(Sub() f.get_slider_value()) With {.IsBackground = True}
        search.Start()
        Assert.True(search.Join(5000), "get slider value did not end")
        Assert.Equal("1", f.txt_minimum_slider_value.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub RoundCornerPutsAnArcOfTheRadiusAtTheClickedVertex()
        Dim d As New Design()
        Dim ul = d.Doc.SetupParameter.PutUserLayer("notes")
        d.Doc.PutUserLayerGfx(ul, 0, 5, Design.Rect(0, 0, 100, 50), False)
        d.Ctl(Of TextBox)("txt_chamfer_distance").Text = "10"
        d.Click("txt_chamfer_distance_Leave")
        d.Click("cmd_round_corner_Click")
        Automation_Module.app.Gui.ActiveCommand.MouseClick(99, 49)
        Dim pts = d.Doc.UserLayerGfxs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Dim arcs = Enumerable.Range(0, UBound(pts, 2) + 1).Where(Function(i) CDbl(pts(2, i)) <> 0).ToList()
        Assert.Single(arcs)
        Assert.Equal(10, Math.Abs(CDbl(pts(2, arcs(0)))), 3)
        Assert.Equal(90, CDbl(pts(0, arcs(0))), 3) : Assert.Equal(40, CDbl(pts(1, arcs(0))), 3)

        ' A lower corner is rounded the same way.
        d.Click("cmd_round_corner_Click")
        Automation_Module.app.Gui.ActiveCommand.MouseClick(1, 1)
        pts = d.Doc.UserLayerGfxs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        arcs = Enumerable.Range(0, UBound(pts, 2) + 1).Where(Function(i) CDbl(pts(2, i)) <> 0).ToList()
        Assert.Equal(2, arcs.Count)
        Assert.Contains(arcs, Function(i) Math.Abs(CDbl(pts(0, i)) - 10) < 0.001 AndAlso Math.Abs(CDbl(pts(1, i)) - 10) < 0.001)

        TraceObstructIsKept(d, "cmd_round_corner_Click")

        ' A zero radius changes nothing but still ends the command and clears the marker.
        d.Ctl(Of TextBox)("txt_chamfer_distance").Text = "0"
        d.Click("txt_chamfer_distance_Leave")
        d.Click("cmd_round_corner_Click")
        d.Doc.ActiveView.MotionGfxPutPointsArray(Design.Rect(0, 0, 1, 1), , mod_public_items.tagmotion0)
        Automation_Module.app.Gui.ActiveCommand.MouseClick(99, 1)
        pts = d.Doc.UserLayerGfxs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Assert.Equal(2, Enumerable.Range(0, UBound(pts, 2) + 1).Count(Function(i) CDbl(pts(2, i)) <> 0))
        Assert.Null(Automation_Module.app.Gui.ActiveCommand)
        Assert.Empty(d.Doc.ActiveView.MotionGfx)
        d.Ctl(Of TextBox)("txt_chamfer_distance").Text = "10"
        d.Click("txt_chamfer_distance_Leave")

        ' The top of a circle is a snap point but no vertex: the search ends and the circle stays.
        d.Doc.PutUserLayerGfx(d.Doc.UserLayerGfxs()(1).UserLayer, 0, 5, New Object(,) {{410, 400, 390, 400, 410}, {0, 0, 0, 0, 0}, {0, 10, 0, 10, 0}}, False)
        d.Click("cmd_round_corner_Click")
        Dim search As New Threading.Thread(Sub() Automation_Module.app.Gui.ActiveCommand.MouseClick(400, 9)) With {.IsBackground = True}
        search.Start()
        Assert.True(search.Join(5000), "round corner on a circle did not end")
        Assert.Equal(4, UBound(d.Doc.UserLayerGfxs()(2).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 2))
        Assert.Null(Automation_Module.app.Gui.ActiveCommand)
    End Sub

    ' The hidden panel's TEST button redraws the selected graphic with its points turned back one
    ' vertex and marks the first vertex before ("1") and after ("2"); Button1 clears the motion
    ' graphics of both tags and keeps others.
    <Fact>
    Public Sub HiddenPanelTestRedrawsTheSelectedGfxAndButton1ClearsMotionGraphics()
        Dim d As New Design()
        Dim ul = d.Doc.SetupParameter.PutUserLayer("a22")
        d.Doc.PutUserLayerGfx(ul, 0, 5, Design.Rect(0, 0, 100, 50), False).Selected = True
        d.Click("Cmd_test_Click")
        Assert.Contains("ulg should be gone", Design.Shown)
        Dim redrawn = d.Doc.UserLayerGfxs().Cast(Of UserLayerGfx)().Single(Function(g) UBound(g.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 2) = 4)
        Dim pts = redrawn.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Assert.Equal({0.0, 50.0, 0.0, 0.0, 100.0, 0.0}, {CDbl(pts(0, 0)), CDbl(pts(1, 0)), CDbl(pts(0, 1)), CDbl(pts(1, 1)), CDbl(pts(0, 2)), CDbl(pts(1, 2))})
        Dim marks = d.Doc.UserLayerTexts().Cast(Of UserLayerText)().ToDictionary(Function(t) t.TextString, Function(t) New Double() {t.X, t.Y})
        Assert.Equal({0.0, 0.0}, marks("1")) : Assert.Equal({0.0, 50.0}, marks("2"))
        Dim view = d.Doc.ActiveView
        view.MotionGfxPutPointsArray(Design.Rect(0, 0, 1, 1), , mod_public_items.tagMotion)
        view.MotionGfxPutPointsArray(Design.Rect(0, 0, 1, 1), , mod_public_items.tagmotion0)
        view.MotionGfxPutPointsArray(Design.Rect(0, 0, 1, 1), , 7)
        d.Click("Button1_Click")
        Assert.Equal({7}, view.MotionGfx.Select(Function(g) g.Key).ToArray())
    End Sub

    ' A trace obstruct has no replacement to put, so the corner command keeps it as it was.
    Private Shared Sub TraceObstructIsKept(d As Design, command As String)
        Dim ob = d.Doc.PutObstruct(1, 0, 5, Design.Rect(200, 0, 300, 50), EPcbObstructType.epcbObstructTrace)
        ob.Type2 = EPcbConductorLayerGfxType.epcbGfxTraceKeepOut
        d.Click(command)
        Automation_Module.app.Gui.ActiveCommand.MouseClick(299, 49)
        Assert.Equal(1, d.Doc.Obstructs().Count)
        Assert.Equal(4, UBound(d.Doc.Obstructs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 2))
    End Sub
End Class
