Public Class ModifyTests
    <Fact>
    Public Sub ConvertTurnsSelectedPlanesIntoAreasAndAreasIntoPlanes()
        Dim d As New Design()
        Dim gnd = d.Net("GND")
        Dim p = d.Doc.PutPlaneShape(2, 5, Design.Rect(0, 0, 10, 10), gnd) : p.Selected = True
        Dim a = d.Doc.PutConductiveArea(3, gnd, 5, Design.Rect(20, 0, 30, 10)) : a.Selected = True
        d.Click("cmd_toggle_convert_plane_area_Click")
        Assert.Equal(1, d.Doc.ConductiveAreas().Count)
        Assert.Equal(2, d.Doc.ConductiveAreas()(1).Layer)
        Assert.Equal(1, d.Doc.PlaneShapes().Count)
        Assert.Equal(3, d.Doc.PlaneShapes()(1).Layer)
        Assert.Same(gnd, d.Doc.PlaneShapes()(1).Net)
    End Sub

    <Fact>
    Public Sub TrimToRouteBorderCutsTheSelectedPlaneAtTheBorder()
        Dim d As New Design()
        d.Doc.PutRouteBorder(5, Design.Rect(0, 0, 100, 50))
        Dim p = d.Doc.PutPlaneShape(1, 5, Design.Rect(-20, 10, 150, 30), d.Net("GND")) : p.Selected = True
        d.Click("cmd_trim_planes_to_route_border_Click")
        Dim planes = d.Doc.PlaneShapes()
        Assert.Equal(1, planes.Count)
        Dim e = planes(1).Geometry.Extrema
        Assert.Equal(0, e.MinX, 3) : Assert.Equal(100, e.MaxX, 3)
        Assert.Equal(10, e.MinY, 3) : Assert.Equal(30, e.MaxY, 3)

        ' A U whose bar lies outside the border leaves both arms, the cutout kept in its own arm.
        planes(1).Delete()
        Dim u = d.Doc.PutPlaneShape(1, 9, New Object(,) {{10.0, 20.0, 20.0, 80.0, 80.0, 90.0, 90.0, 10.0, 10.0}, {10.0, 10.0, 55.0, 55.0, 10.0, 10.0, 70.0, 70.0, 10.0}, {0.0, 0.0, 0.0, 0.0, 0.0, 0.0, 0.0, 0.0, 0.0}}, d.Net("GND"))
        u.Geometry.PutCutout(Design.Rect(83, 20, 87, 30)) : u.Selected = True
        d.Click("cmd_trim_planes_to_route_border_Click")
        Dim arms = d.Doc.PlaneShapes().Cast(Of PlaneShape)().OrderBy(Function(x) x.Geometry.Extrema.MinX).ToList()
        Assert.Equal(2, arms.Count)
        Assert.Equal({10.0, 20.0, 50.0}, {arms(0).Geometry.Extrema.MinX, arms(0).Geometry.Extrema.MaxX, arms(0).Geometry.Extrema.MaxY})
        Assert.Equal({80.0, 90.0, 50.0}, {arms(1).Geometry.Extrema.MinX, arms(1).Geometry.Extrema.MaxX, arms(1).Geometry.Extrema.MaxY})
        Assert.Equal({0, 1}, arms.Select(Function(x) x.Geometry.Cutouts.Count))
    End Sub

    <Fact>
    Public Sub TrimOnePlaneWithAnotherCutsTheToolGrownByTheClearance()
        Dim d As New Design()
        Dim big = d.Doc.PutPlaneShape(1, 5, Design.Rect(0, 0, 100, 100), d.Net("GND"))
        Dim tool = d.Doc.PutPlaneShape(1, 5, Design.Rect(40, 40, 60, 60), d.Net("VCC"))
        d.Ctl(Of TextBox)("txt_conductive_shape_clearance").Text = "5"
        d.AnswerAfter(Sub() big.Selected = True)
        d.AnswerAfter(Sub() tool.Selected = True)
        d.Click("cmd_trim_plane_with_another_plane_Click")
        Assert.Equal(1, big.Geometry.Cutouts.Count)
        Dim e = big.Geometry.Cutouts(1).Extrema
        Assert.Equal(35, e.MinX, 1) : Assert.Equal(65, e.MaxX, 1)
        Assert.Equal(0, tool.Geometry.Cutouts.Count)

        ' OK with no plane to trim, then with no tool, ends the job with a message, in the older
        ' routine too.
        For Each run As Action In {Sub() d.Click("cmd_trim_plane_with_another_plane_Click"), AddressOf d.Form.trim_plane_with_another_plane_old}
            d.Answer("") : d.AnswerAfter(Sub() tool.Selected = True) : run()
            d.AnswerAfter(Sub() big.Selected = True) : run()
        Next
        Assert.Equal(4, Design.Shown.Where(Function(s) s.StartsWith("No plane shape was selected")).Count)
        Assert.Equal(1, big.Geometry.Cutouts.Count)
        Assert.Equal(2, d.Doc.PlaneShapes().Count)
    End Sub

    <Fact>
    Public Sub BuryThenThermalTieTheSelectedPins()
        Dim d As New Design()
        Dim smd = d.Pin(0, 0, 5)
        Dim tht = d.Pin(20, 0, 5) : tht.IsSMD = False
        d.Click("cmd_bury_pins_Click")
        Assert.Equal(EPcbTieLegType.epcbTieLegBuried, smd.TieLegType(1))
        Assert.Equal(EPcbTieLegType.epcbTieLegDefault, smd.TieLegType(2))
        Assert.Equal(EPcbTieLegType.epcbTieLegBuried, tht.TieLegType(3))
        d.Click("cmd_unbury_pins_Click")
        Assert.Equal(EPcbTieLegType.epcbTieLegDefault, smd.TieLegType(1))
        Assert.True(tht.ThermallyRelieved)
    End Sub

    <Fact>
    Public Sub SetDiameterOfSelectedUserLayerCircles()
        Dim d As New Design()
        Dim ul = d.Doc.SetupParameter.PutUserLayer("notes")
        Dim c = d.Doc.PutUserLayerGfx(ul, 1, 3, New Object(,) {{15.0, 10.0, 15.0}, {20.0, 20.0, 20.0}, {0.0, 5.0, 0.0}}, False)
        c.Selected = True
        d.Answer("30")
        d.Click("cmd_set_diameter_of_userlayer_circles_Click")
        Dim gfx = d.Doc.UserLayerGfxs()
        Assert.Equal(1, gfx.Count)
        Assert.Equal(15, gfx(1).Geometry.CircleR, 3)
        Assert.Equal(10, gfx(1).Geometry.CircleX, 3)
        ' A full circle: its last point is its first.
        Dim pts = gfx(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Assert.Equal({pts(0, 0), pts(1, 0)}, {pts(0, 2), pts(1, 2)})
        Assert.Same(ul, gfx(1).UserLayer)

        ' A blank answer (or Cancel) leaves the circle as it was.
        gfx(1).Selected = True
        d.Answer("")
        d.Click("cmd_set_diameter_of_userlayer_circles_Click")
        Assert.Equal(15, d.Doc.UserLayerGfxs()(1).Geometry.CircleR, 3)
    End Sub
End Class

Public Class FormJobTests
    <Fact>
    Public Sub DeleteZeroWidthTracesKeepsTheOthers()
        Dim d As New Design()
        Dim t0 = d.Doc.Add(New MGCPCB.Trace() With {.Layer = 1, .Geometry = New Geometry(New Object(,) {{0.0, 10.0}, {0.0, 0.0}, {0.0, 0.0}}, 0, False)})
        Dim t5 = d.Doc.Add(New MGCPCB.Trace() With {.Layer = 1, .Geometry = New Geometry(New Object(,) {{0.0, 10.0}, {5.0, 5.0}, {0.0, 0.0}}, 5, False)})
        d.Click("Cmd_delete_zero_width_tracesClick")
        Assert.Equal(1, d.Doc.Traces().Count)
        Assert.Same(t5, d.Doc.Traces()(1))
        Assert.Contains(d.Shown, Function(s) s.StartsWith("1 traces were deleted"))
    End Sub

    <Fact>
    Public Sub UndoPutsTheDesignBackAndRestoresThermalTies()
        Dim d As New Design()
        Dim p = d.Pin(0, 0, 10) : d.Pin(25, 0, 10)
        d.Form.PadHugTrackBar.Value = 300 : d.Click("Tb_1Scroll")
        d.Ctl(Of CheckBox)("chk_bury_pins").Checked = True
        d.Click("Cmd_make_plane_shape_from_padsClick")
        Assert.Equal(1, d.Doc.PlaneShapes().Count)
        Assert.Equal(EPcbTieLegType.epcbTieLegBuried, p.TieLegType(1))
        d.Click("cmd_undo_Click")
        Assert.Equal(0, d.Doc.PlaneShapes().Count)
        Assert.Equal(EPcbTieLegType.epcbTieLegDefault, p.TieLegType(1))
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectedShapesOnEachDestinationLayer()
        Dim d As New Design()
        Dim p = d.Doc.PutPlaneShape(1, 5, Design.Rect(0, 0, 10, 10), d.Net("GND")) : p.Selected = True
        Dim o = d.Doc.PutObstruct(1, 0, 5, Design.Rect(20, 0, 30, 10), EPcbObstructType.epcbObstructPlane) : o.Selected = True
        d.Form.txt_destination_layers.Text = "1-3"
        d.Click("Cmd_goClick")
        Dim planes = d.Doc.PlaneShapes().Cast(Of PlaneShape)().OrderBy(Function(x) x.Layer).ToList()
        Assert.Equal({1, 2, 3}, planes.Select(Function(x) x.Layer))
        ' Every point of the outline is copied, the closing one included.
        Assert.Equal(4, UBound(planes(2).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 2))
        Assert.Same(p.Net, planes(2).Net)
        Assert.Equal({1, 2, 3}, d.Doc.Obstructs().Cast(Of Obstruct)().Select(Function(x) x.Layer).OrderBy(Function(x) x))

        ' Copying unlocked areas, solder mask and rule areas keeps the user's Lock for the next plane.
        d.Ctl(Of CheckBox)("chk_lock_created").Checked = True
        d.Doc.PutConductiveArea(1, p.Net, 5, Design.Rect(40, 0, 50, 10)).Selected = True
        d.Doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0, 5, Design.Rect(60, 0, 70, 10)).Selected = True
        d.Doc.PutRuleArea(1, 0, 5, Design.Rect(80, 0, 90, 10), "R").Selected = True
        d.Click("Cmd_goClick")
        p.Selected = True : d.Form.txt_destination_layers.Text = "4"
        d.Click("Cmd_goClick")
        Assert.Equal(3, d.Doc.PlaneShapes(EPcbSelectionType.epcbSelectAll, 4)(1).FixLock)
    End Sub

    <Fact>
    Public Sub CopyRefusesABadLayerList()
        Dim d As New Design()
        Dim p = d.Doc.PutPlaneShape(1, 5, Design.Rect(0, 0, 10, 10), d.Net("GND")) : p.Selected = True
        d.Form.txt_destination_layers.Text = "2, T"
        d.Click("Cmd_goClick")
        Assert.Equal(1, d.Doc.PlaneShapes().Count)
        Assert.Contains(d.Shown, Function(s) s.StartsWith("Bad destination layer input"))
    End Sub

    <Fact>
    Public Sub ListSelectedObjectsThenReselectThemAfterTheyAreDeselected()
        Dim d As New Design()
        Dim p1 = d.Doc.PutPlaneShape(2, 5, Design.Rect(0, 0, 10, 10), d.Net("GND")) : p1.Selected = True
        Dim p2 = d.Doc.PutPlaneShape(2, 5, Design.Rect(20, 0, 30, 10), d.Net("GND")) : p2.Selected = True
        d.Click("cmd_get_selected_objects_Click")
        Assert.Contains("2 Plane Shapes on layer 2", d.Ctl(Of TextBox)("txt_info").Text)

        Dim pin = d.Pin(0, 0, 5)
        d.Click("Cmd_make_plane_shape_from_padsClick")
        pin.Selected = False
        d.Click("cmd_reselect_last_Click")
        Assert.True(pin.Selected)
    End Sub

    <Fact>
    Public Sub CornerModeAndPadHugFollowTheControls()
        Dim d As New Design()
        d.Form.rb_chamfered.Checked = True
        Assert.Equal(2, mod_public_items.corner_mode)
        Assert.True(d.Form.txt_corner_mode_chamfer_size.Visible OrElse Not d.Form.Visible)
        d.Form.rb_square_round.Checked = True
        d.Form.chk_round_again.Checked = True
        Assert.Equal(3, mod_public_items.corner_mode)
        Assert.True(mod_public_items.round_again)
        d.Form.rb_round.Checked = True
        Assert.Equal(1, mod_public_items.corner_mode)
        Assert.False(mod_public_items.round_again)
        d.Form.PadHugTrackBar.Value = 250 : d.Click("Tb_1Scroll")
        Assert.Equal(2, mod_public_items.pad_hug_coefficient)
    End Sub
End Class

Public Class SquareRoundTests
    <Fact>
    Public Sub SquareRoundStepsLeaveTheOversizeFactorAsItWas()
        Dim d As New Design()
        Dim mode = mod_public_items.corner_mode, hug = mod_public_items.pad_hug_coefficient
        Try
            mod_public_items.corner_mode = 3
            mod_public_items.pad_hug_coefficient = 1
            mod_public_items.ovs_factor = 8
            mod_public_items.do_the_magic_2(mod_public_items.mskeng.Masks.Add(), 0)
            mod_public_items.do_the_magic_2(mod_public_items.mskeng.Masks.Add(), 0)
            Assert.Equal(8, mod_public_items.ovs_factor)
        Finally
            mod_public_items.corner_mode = mode : mod_public_items.pad_hug_coefficient = hug
            d.Form.fill_start_values()
        End Try
    End Sub
End Class
