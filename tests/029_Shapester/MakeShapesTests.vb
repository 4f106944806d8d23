Public Class MakeShapesTests
    <Fact>
    Public Sub MakePlaneShapeJoinsTheSelectedPadsIntoOnePlane()
        Dim d As New Design()
        d.Pin(0, 0, 10) : d.Pin(25, 0, 10)
        d.Form.PadHugTrackBar.Value = 300 : d.Click("Tb_1Scroll")
        d.Click("Cmd_make_plane_shape_from_padsClick")
        Dim planes = d.Doc.PlaneShapes()
        Assert.Equal(1, planes.Count)
        Assert.Equal("GND", planes(1).Net.Name)
        Assert.Equal(1, planes(1).Layer)
        ' The two 20 x 20 pads and the 5 wide gap between them: 45 x 20.
        Dim e = planes(1).Geometry.Extrema
        Assert.Equal(-10, e.MinX, 3) : Assert.Equal(35, e.MaxX, 3)
        Assert.Equal(900, d.Area(planes(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)

        ' At the default slider no growth step runs, and the plane keeps the pad's size in each corner mode.
        For Each mode In {"rb_square", "rb_round", "rb_square_round"}
            d = New Design()
            d.Pin(0, 0, 8)
            d.Ctl(Of RadioButton)(mode).Checked = True
            d.Click("Cmd_make_plane_shape_from_padsClick")
            e = d.Doc.PlaneShapes()(1).Geometry.Extrema
            Assert.Equal(-8, e.MinX, 3) : Assert.Equal(8, e.MaxX, 3)
        Next

        ' With only through-hole pins, the plane and the buried ties go on the active layer.
        d = New Design()
        Dim tht = d.Pin(0, 0, 10, "GND", 2) : tht.IsSMD = False
        d.Ctl(Of CheckBox)("chk_bury_pins").Checked = True
        Automation_Module.app.Gui.ActiveRouteLayer = 2
        d.Click("Cmd_make_plane_shape_from_padsClick")
        Assert.Equal(2, d.Doc.PlaneShapes()(1).Layer)
        Assert.Equal(EPcbTieLegType.epcbTieLegBuried, tht.TieLegType(2))
    End Sub
    <Fact>
    Public Sub MakePlaneObstructPutsTheOutlineOnTheActiveLayer()
        Dim d As New Design()
        d.Pin(0, 0, 10) : d.Pin(25, 0, 10)
        d.Form.PadHugTrackBar.Value = 300 : d.Click("Tb_1Scroll")
        Automation_Module.app.Gui.ActiveRouteLayer = 3
        d.Click("Cmd_make_plane_obstruct_from_padsClick")
        Dim obs = d.Doc.Obstructs()
        Assert.Equal(1, obs.Count)
        Assert.Equal(3, obs(1).Layer)
        Assert.Equal(EPcbObstructType.epcbObstructPlane, obs(1).ObstructType)
        Assert.Equal(900, d.Area(obs(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)
    End Sub

    <Fact>
    Public Sub SolderMaskClearanceIsGrownByTheOversizeOnTheActiveSide()
        Dim d As New Design()
        d.Pin(0, 0, 10)
        d.Form.PadHugTrackBar.Value = 300 : d.Click("Tb_1Scroll")
        d.Ctl(Of TextBox)("txt_oversize_value").Text = "2"
        Automation_Module.app.Gui.ActiveRouteLayer = d.Doc.LayerCount
        d.Click("Cmd_sm_clearanceClick")
        Dim sm = d.Doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask)
        Assert.Equal(1, sm.Count)
        Assert.Equal(EPcbSide.epcbSideBottom, sm(1).Side)
        ' The 20 x 20 pad grown by 2 on every side, square corners.
        Assert.Equal(576, d.Area(sm(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)
    End Sub

    <Fact>
    Public Sub SolderMaskClearanceNeedsAnOuterLayer()
        Dim d As New Design()
        d.Pin(0, 0, 10)
        Automation_Module.app.Gui.ActiveRouteLayer = 2
        d.Click("Cmd_sm_clearanceClick")
        Assert.Equal(0, d.Doc.FabricationLayerGfxs().Count)
        Assert.Contains(d.Shown, Function(s) s.Contains("top or bottom layer"))
    End Sub

    <Fact>
    Public Sub PlaneClearanceUnderEachPadGoesOnTheAdjacentLayer()
        Dim d As New Design()
        d.Pin(0, 0, 10) : d.Pin(100, 0, 5)
        d.Ctl(Of CheckBox)("chk_process_individually").Checked = True
        d.Click("Cmd_add_plane_clearance_under_padsClick")
        Dim obs = d.Doc.Obstructs()
        Assert.Equal(2, obs.Count)
        Assert.All(obs.Cast(Of Obstruct)(), Sub(o) Assert.Equal(2, o.Layer))

        ' As a group, a through-hole pin (layer 0) takes the active layer, as it does per pin.
        d = New Design()
        Dim tht = d.Pin(0, 0, 10, "GND", 3) : tht.IsSMD = False : tht.Layer = 0
        Automation_Module.app.Gui.ActiveRouteLayer = 3
        d.Click("Cmd_add_plane_clearance_under_padsClick")
        Assert.Equal({3}, d.Doc.Obstructs().Cast(Of Obstruct)().Select(Function(o) o.Layer))
    End Sub

    <Fact>
    Public Sub SolderMaskFromContourGoesOnTheCheckedSides()
        Dim d As New Design()
        Dim c = d.Doc.Add(New Contour() With {.Selected = True})
        c.Geometry = New Geometry(New Object(,) {{0.0, 100.0}, {0.0, 0.0}, {0.0, 0.0}}, 10, False)
        d.Ctl(Of CheckBox)("chk_sm_top").Checked = True
        d.Ctl(Of CheckBox)("chk_sm_bottom").Checked = True
        d.Click("cmd_make_sm_clearance_from_contour_Click")
        Dim sm = d.Doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask)
        Assert.Equal(2, sm.Count)
        ' The 10 wide slot along 100: its outline spans the slot's rounded ends.
        Dim e = sm(1).Geometry.Extrema
        Assert.Equal(-5, e.MinX, 1) : Assert.Equal(105, e.MaxX, 1)
    End Sub

    <Fact>
    Public Sub PlaneOnTheChosenNetsPinsOfEachSelectedComponent()
        Dim d As New Design()
        Dim u1 = d.Doc.Add(New Component() With {.RefDes = "U1", .Selected = True})
        d.Pin(0, 0, 10, "GND", 1, u1) : d.Pin(25, 0, 10, "GND", 1, u1)
        Dim other = d.Pin(60, 0, 10, "VCC", 1, u1)
        other.Selected = False
        d.Form.fill_start_values()
        d.Form.PadHugTrackBar.Value = 300 : d.Click("Tb_1Scroll")
        d.Ctl(Of ComboBox)("cbo_select_net").Text = "GND"
        d.Click("cmd_make_plane_on_gnd_pins_Click")
        Dim planes = d.Doc.PlaneShapes()
        Assert.Equal(1, planes.Count)
        Assert.Equal("GND", planes(1).Net.Name)
        Assert.Equal(35, planes(1).Geometry.Extrema.MaxX, 3)
    End Sub

    <Fact>
    Public Sub DestinationLayersAndLockOptionsApplyToTheObstructs()
        Dim d As New Design()
        d.Pin(0, 0, 10)
        d.Ctl(Of CheckBox)("chk_use_layers").Checked = True
        d.Form.txt_destination_layers.Text = "2-3"
        d.Ctl(Of CheckBox)("chk_lock_created").Checked = True
        Try
            d.Click("Cmd_make_plane_obstruct_from_padsClick")
        Finally
            d.Ctl(Of CheckBox)("chk_use_layers").Checked = False
            d.Ctl(Of CheckBox)("chk_lock_created").Checked = False
        End Try
        Dim obs = d.Doc.Obstructs().Cast(Of Obstruct)().ToList()
        Assert.Equal({2, 3}, obs.Select(Function(o) o.Layer).OrderBy(Function(l) l))
        Assert.All(obs, Sub(o) Assert.Equal(3, o.FixLock))
    End Sub

    <Fact>
    Public Sub RouteKeepoutOptionMakesTheNewPlaneObstructRouting()
        Dim d As New Design()
        d.Pin(0, 0, 10)
        d.Ctl(Of CheckBox)("chk_make_planes_route_keepouts").Checked = True
        Try
            d.Click("Cmd_make_plane_shape_from_padsClick")
        Finally
            d.Ctl(Of CheckBox)("chk_make_planes_route_keepouts").Checked = False
        End Try
        Assert.True(d.Doc.PlaneShapes()(1).RouteObstructed)
    End Sub
End Class

Public Class MakeMoreTests
    <Fact>
    Public Sub SolderMaskTextIsPutOverEachSelectedCopperText()
        Dim d As New Design()
        Dim t = d.Doc.Add(New ConductorLayerText() With {.TextString = "GND", .X = 5, .Y = 7, .Layer = 1, .Selected = True})
        d.Click("cmd_clear_sm_text_lettering_Click")
        Dim sm = d.Doc.FabricationLayerTexts(EPcbFabricationType.epcbFabSoldermask)
        Assert.Equal(1, sm.Count)
        Assert.Equal("GND", sm(1).TextString)
        Assert.Equal(5, sm(1).PositionX)
        Assert.Equal(EPcbSide.epcbSideTop, sm(1).Side)
    End Sub

    <Fact>
    Public Sub BoardOutlineSolderMaskRingIsMadeAndDeleted()
        Dim d As New Design()
        d.Doc.PutBoardOutline(5, Design.Rect(0, 0, 100, 50))
        d.Answer("5")
        d.Click("Cmd_board_outline_sm_clearance_Click")
        Dim sm = d.Doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask)
        Assert.Equal(2, sm.Count)
        Dim top = sm.Cast(Of FabricationLayerGfx)().First(Function(g) g.Side = EPcbSide.epcbSideTop)
        Assert.NotNull(top.FindProperty("bo_sm"))
        Assert.Equal(5000, d.Area(top.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)), 0)
        ' The inner 90 x 40 is cut out, leaving a 5 wide ring.
        Assert.Equal(1, top.Geometry.Cutouts.Count)
        Assert.Equal(3600, d.Area(top.Geometry.Cutouts(1).PointsArray(EPcbUnit.epcbUnitCurrent)), 0)

        d.Doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0, 5, Design.Rect(0, 0, 1, 1))
        d.Click("cmd_delete_sm_from_board_outline_Click")
        Assert.Equal(1, d.Doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask).Count)
    End Sub

    <Fact>
    Public Sub RouteBorderIsTheBoardOutlineMovedIn()
        Dim d As New Design()
        d.Doc.PutBoardOutline(5, Design.Rect(0, 0, 100, 50))
        d.Answer("10")
        d.Click("cmd_create_route_boarder_from_board_outline_Click")
        Dim rb = d.Doc.RouteBorder
        Assert.NotNull(rb)
        Dim e = rb.Geometry.Extrema
        Assert.Equal(10, e.MinX, 3) : Assert.Equal(90, e.MaxX, 3) : Assert.Equal(40, e.MaxY, 3)
    End Sub
End Class
