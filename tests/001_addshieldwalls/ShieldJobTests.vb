Imports System.Reflection
Imports add_shield_walls
Imports MGCPCB

' Each test puts a stand-in design behind the licence check (the module's app/doc), builds the real
' form and runs the job through its control's event.
Public Class ShieldJobTests
    Private Shared Function Rect(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Object
        Return app.Utility.CreateRectXYR(x1, y1, x2, y2)
    End Function

    ' A 100 x 80 mm board with its route border 1 mm inside, nets GND and SIG.
    Private Shared Function NewForm() As Main_Form
        app = New ExpeditionPCBApplication()
        doc = app.ActiveDocument
        doc.CurrentUnit = EPcbUnit.epcbUnitMM
        doc.FullName = IO.Path.Combine(IO.Path.GetTempPath(), "shield" & Guid.NewGuid().ToString("N"), "design.pcb")
        doc.PutBoardOutline(5, Rect(0, 0, 100, 80))
        doc.PutRouteBorder(5, Rect(1, 1, 99, 79))
        doc.Add(New Net With {.Name = "GND"})
        doc.Add(New Net With {.Name = "SIG"})
        rf_walls_output_userlayer = "WALLS"
        Return New Main_Form()
    End Function

    Private Shared Function Box(f As Main_Form, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Raise(c As Control, what As String)
        GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Gfx(layer As String, pts As Object, Optional filled As Boolean = True) As UserLayerGfx
        Return doc.PutUserLayerGfx(doc.SetupParameter.PutUserLayer(layer), 0.2, UBound(pts, 2) + 1, pts, filled)
    End Function

    Private Shared Function Tagged(o As DesignObject) As DesignObject
        o.PutProperty("SHIELDS", "True")
        Return o
    End Function

    ' The external walls' settings both wall tests use: GND walls 2 thick on top around the BOSS layer's bosses.
    Private Shared Sub ExternalWallSettings(f As Main_Form)
        f.cbo_select_chassis_net.Items.Add("GND")
        f.cbo_select_chassis_net.SelectedIndex = 0
        f.cbo_external_walls_boss_source.Text = "BOSS"
        Box(f, "txt_screw_mount_boss_diameter").Text = "4"
        Box(f, "txt_cutout_to_sm_clearance").Text = "0.5"
        Box(f, "txt_wall_thickness_ext").Text = "2"
        Box(f, "txt_smoothing_factor").Text = "1"
        f.rb_top_shield.Checked = True
    End Sub

    <Fact>
    Public Sub AddExternalWallsPutsShieldMetalInsideTheOutline()
        Using f = NewForm()
            Gfx("BOSS", app.Utility.CreateCircleXYR(5, 5, 1))
            doc.Add(New Trace With {.Layer = 1, .Net = doc.FindNet("SIG"), .Geometry = New Geometry(Rect(50, -5, 50, 10), 0.2)})
            ExternalWallSettings(f)

            f.add_wall_for_shield_around_board_outline()

            Dim areas = doc.ConductiveAreas(EPcbSelectionType.epcbSelectAll, 1)
            Assert.Equal(1, areas.Count)
            Dim area As ConductiveArea = areas(1)
            Assert.Same(doc.FindNet("GND"), area.Net)
            Assert.NotNull(area.FindProperty("SHIELDS"))
            Assert.True(area.Geometry.IsPointEnclosed(1.75, 40))    ' the wall band inside the route border
            Assert.False(area.Geometry.IsPointEnclosed(50, 40))     ' not the board's middle
            Assert.True(area.Geometry.IsPointEnclosed(5, 5))        ' the screw boss (radius 2 + 0.5)
            Assert.False(area.Geometry.IsPointEnclosed(50, 1.75))   ' cleared around the SIG trace
            Assert.Equal(1, doc.PlacementObstructs(EPcbSelectionType.epcbSelectAll, 1).Count)
            Dim mask = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTop)
            Assert.Equal(1, mask.Count)
            Assert.True(mask(1).Geometry.IsPointEnclosed(0.5, 40))  ' soldermask reaches the outline
        End Using
    End Sub

    <Fact>
    Public Sub AddExternalWallsCutsEachHoleIntoItsOwnShape()
        Using f = NewForm()
            ' Two boss paths drawn as loops (their ends 1 mm apart) become rings inside the wall band.
            Dim boss = doc.SetupParameter.PutUserLayer("BOSS")
            doc.PutUserLayerGfx(boss, 2, 5, New Double(,) {{20, 40, 40, 20, 20}, {20, 20, 40, 40, 21}, {0, 0, 0, 0, 0}}, False)
            doc.PutUserLayerGfx(boss, 2, 5, New Double(,) {{60, 80, 80, 60, 60}, {20, 20, 40, 40, 21}, {0, 0, 0, 0, 0}}, False)
            ExternalWallSettings(f)

            f.add_wall_for_shield_around_board_outline()

            Dim areas = doc.ConductiveAreas(EPcbSelectionType.epcbSelectAll, 1)
            Assert.Equal(3, areas.Count)
            For Each area As ConductiveArea In areas
                Assert.Single(area.Geometry.Cutouts)
            Next
            For Each obstruct As PlacementObstruct In doc.PlacementObstructs(EPcbSelectionType.epcbSelectAll, 1)
                Assert.Single(obstruct.Geometry.Cutouts)
            Next
            Dim mask = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTop)
            Assert.Equal(3, mask.Count)
            For Each sm As FabricationLayerGfx In mask
                Assert.Single(sm.Geometry.Cutouts)
            Next
            For Each area As ConductiveArea In areas
                Assert.False(area.Geometry.IsPointEnclosed(30, 30), "metal inside a boss ring's hole")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CombineShapesMergesTheWallShapes()
        Using f = NewForm()
            Gfx("WALLS", Rect(0, 0, 10, 10))
            Gfx("WALLS", Rect(5, 0, 15, 10))

            Raise(f.cmd_combine_shapes, "Click")

            Dim walls = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "WALLS")
            Assert.Equal(1, walls.Count)
            Assert.NotNull(walls(1).FindProperty("SHIELDS"))
            Assert.Equal(0, walls(1).Geometry.Extrema.MinX, 6)
            Assert.Equal(15, walls(1).Geometry.Extrema.MaxX, 6)
        End Using
    End Sub

    <Fact>
    Public Sub CombineShapesKeepsEachRingsOwnHole()
        Using f = NewForm()
            Gfx("WALLS", Rect(0, 0, 100, 80)).Geometry.PutCutout(Rect(2, 2, 98, 78))
            Gfx("WALLS", Rect(10, 10, 30, 30)).Geometry.PutCutout(Rect(12, 12, 28, 28))
            Gfx("WALLS", Rect(50, 10, 70, 30)).Geometry.PutCutout(Rect(52, 12, 68, 28))

            Raise(f.cmd_combine_shapes, "Click")

            Dim walls = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "WALLS")
            Assert.Equal(3, walls.Count)
            Dim metal = Function(x As Double, y As Double) walls.Cast(Of UserLayerGfx)().Count(Function(w) w.Geometry.IsPointEnclosed(x, y))
            Assert.Equal(1, metal(1, 1))     ' the outer ring
            Assert.Equal(1, metal(11, 11))   ' the inner rings keep their metal
            Assert.Equal(1, metal(51, 11))
            Assert.Equal(0, metal(20, 20))   ' and their holes
            Assert.Equal(0, metal(40, 40))
            For Each w As UserLayerGfx In walls
                If w.Geometry.Extrema.MinX > 0 Then Assert.Single(w.Geometry.Cutouts)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DeleteShieldObjectsKeepsUntaggedOnes()
        Using f = NewForm()
            f.cbo_rf_walls_output_userlayer.Items.Add("WALLS")
            Tagged(doc.PutConductiveArea(1, doc.FindNet("GND"), 5, Rect(0, 0, 5, 5)))
            Dim kept = doc.PutConductiveArea(1, doc.FindNet("GND"), 5, Rect(0, 0, 5, 5))
            Tagged(doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideBottom, 0, 5, Rect(0, 0, 5, 5)))
            Tagged(doc.PutPlacementObstruct(1, 0, 5, Rect(0, 0, 5, 5)))
            Tagged(Gfx("WALLS", Rect(0, 0, 5, 5)))
            Tagged(Gfx("OTHER", Rect(0, 0, 5, 5)))

            Raise(f.cmd_delete_shield_objects, "Click")

            Assert.Same(kept, doc.ConductiveAreas()(1))
            Assert.Equal(1, doc.ConductiveAreas().Count)
            Assert.Equal(0, doc.FabricationLayerGfxs().Count)
            Assert.Equal(0, doc.PlacementObstructs().Count)
            Assert.Equal(0, doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "WALLS").Count)
            Assert.Equal(1, doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "OTHER").Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClearMountingHolesCutsAreasAndWalls()
        Using f = NewForm()
            Dim mh = doc.Add(New MountingHole With {.X = 20, .Y = 20})
            mh.Holes.Add(New Hole With {.DiameterValue = 3})
            Dim area = doc.PutConductiveArea(1, doc.FindNet("GND"), 5, Rect(10, 10, 30, 30))
            Dim wall = Gfx("WALLS", Rect(10, 10, 30, 30))
            Dim wall2 = Gfx("WALLS_2", Rect(10, 10, 30, 30))
            Box(f, "txt_mtg_hole_to_conductive_area").Text = "1"
            Box(f, "txt_mtg_hole_to_shield_metal").Text = "0.5"

            Raise(f.cmd_clear_mtg_holes, "Click")

            Assert.Single(area.Geometry.Cutouts)
            Assert.False(area.Geometry.IsPointEnclosed(22.4, 20))   ' hole radius 1.5 + 1
            Assert.True(area.Geometry.IsPointEnclosed(22.6, 20))
            Assert.False(wall.Geometry.IsPointEnclosed(21.9, 20))   ' hole radius 1.5 + 0.5
            Assert.True(wall.Geometry.IsPointEnclosed(22.1, 20))
            Assert.Single(wall2.Geometry.Cutouts)
        End Using
    End Sub

    <Fact>
    Public Sub ClearShieldAreasCutsClearShapesOnBothSides()
        Using f = NewForm()
            Gfx("CLEAR", Rect(40, 40, 50, 50))
            f.cbo_rf_walls_clear_userlayer.Text = "CLEAR"
            f.cbo_rf_walls_clear_userlayer_1.Text = "CLEAR_TOP"
            f.cbo_rf_walls_clear_userlayer_2.Text = "CLEAR_BOTTOM"
            Box(f, "txt_cutout_to_sm_clearance").Text = "1"
            Dim top = Tagged(doc.PutConductiveArea(1, doc.FindNet("GND"), 5, Rect(0, 0, 100, 80)))
            Dim bottom = Tagged(doc.PutConductiveArea(doc.LayerCount, doc.FindNet("GND"), 5, Rect(0, 0, 100, 80)))
            Dim plain = doc.PutConductiveArea(1, doc.FindNet("GND"), 5, Rect(0, 0, 100, 80))
            Dim sm = Tagged(doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0, 5, Rect(0, 0, 100, 80)))
            Dim wall = Gfx("WALLS", Rect(0, 0, 100, 80))

            Raise(f.cmd_clear_all_shields, "Click")

            Assert.False(top.Geometry.IsPointEnclosed(45, 45))
            Assert.False(bottom.Geometry.IsPointEnclosed(45, 45))
            Assert.False(sm.Geometry.IsPointEnclosed(45, 45))
            Assert.True(plain.Geometry.IsPointEnclosed(45, 45), "untagged area")
            Assert.False(wall.Geometry.IsPointEnclosed(50.5, 45))   ' the wall clearance is grown by 1
            Assert.True(wall.Geometry.IsPointEnclosed(51.5, 45), "wall outside the clearance")
        End Using
    End Sub

    <Fact>
    Public Sub RemoveGatesCutsTheSelectedLineAtEachGateCircle()
        Using f = NewForm()
            Dim line = Gfx("SRC", New Double(,) {{0, 100}, {0, 0}, {0, 0}}, False)
            Dim gate = Gfx("SRC", app.Utility.CreateCircleXYR(50, 0, 1))
            line.Selected = True
            gate.Selected = True
            Box(f, "txt_gate_opening").Text = "4"

            Raise(f.cmd_remove_gates, "Click")

            Dim pieces = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "SRC").Cast(Of UserLayerGfx)().Where(Function(g) Not g.Geometry.IsCircle).Select(Function(g) g.Geometry.Extrema).OrderBy(Function(e) e.MinX).ToList()
            Assert.Equal(2, pieces.Count)
            Assert.Equal(0, pieces(0).MinX, 6)
            Assert.Equal(48, pieces(0).MaxX, 6)
            Assert.Equal(52, pieces(1).MinX, 6)
            Assert.Equal(100, pieces(1).MaxX, 6)
        End Using
    End Sub

    <Fact>
    Public Sub SavedBoardOutlineIsRestored()
        Using f = NewForm()
            IO.Directory.CreateDirectory(doc.Path)
            Raise(f.cmd_save_board_outline, "Click")
            doc.PutBoardOutline(5, Rect(0, 0, 10, 10))

            Raise(f.cmd_restore_board_outline, "Click")

            Assert.Equal(100, doc.BoardOutline.Geometry.Extrema.MaxX, 6)
            Assert.Equal(80, doc.BoardOutline.Geometry.Extrema.MaxY, 6)
        End Using
    End Sub

    <Fact>
    Public Sub SavePcbWritesTheDesign()
        Using f = NewForm()
            Raise(f.cmd_save_pcb, "Click")
            Assert.True(IO.File.Exists(doc.FullName))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsBoxesStoreCheckedNumbersOnly()
        Using f = NewForm()
            Box(f, "txt_wall_thickness_ext").Text = "1.5"
            Assert.Equal(1.5, wall_thickness_ext)
            Box(f, "txt_wall_thickness_ext").Text = "abc"
            Assert.Equal("", Box(f, "txt_wall_thickness_ext").Text)
            Assert.Equal(1.5, wall_thickness_ext)

            f.chk_disable_trace_removal.Checked = True
            Assert.False(trace_removal)
            f.chk_disable_trace_removal.Checked = False
            Assert.True(trace_removal)
            f.rb_bottom_shield.Checked = True
            Assert.Equal(1, shield_side)
            f.rb_top_shield.Checked = True
            Assert.Equal(0, shield_side)
            f.rb_shields_go_through.Checked = True
            Assert.Equal(1, shield_mode)
            f.cbo_rf_walls_clear_userlayer_2.Items.Add("CLR2")
            f.cbo_rf_walls_clear_userlayer_2.SelectedIndex = 0
            Assert.Equal("CLR2", rf_walls_clear_userlayer_2)
        End Using
    End Sub

    <Fact>
    Public Sub KeepOnTopBoxSetsTopMost()
        Using f = NewForm()
            Raise(f.chk_topmost, "Click")
            Assert.True(f.TopMost)
            Raise(f.chk_topmost, "Click")
            Assert.False(f.TopMost)
        End Using
    End Sub

    <Fact>
    Public Sub HoverHelpShowsAndRestoresTheStatus()
        Using f = NewForm()
            f.lbl_status.Text = "Ready"
            Raise(f.cmd_delete_shield_objects, "MouseEnter")
            Assert.Equal("Delete all previously created shield wall objects.", f.lbl_status.Text)
            Raise(f.cmd_delete_shield_objects, "MouseLeave")
            Assert.Equal("Ready", f.lbl_status.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PollTimerFillsThePickersOnceLoaded()
        Using f = NewForm()
            f.nets_list = New List(Of String) From {"AGND", "GND", "SIG"}
            f.uls_list = New List(Of String) From {"WALLS", "CLEAR"}
            f.nets_load_complete = True
            Dim timer = CType(f.GetType().GetField("_PollTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Timer)
            timer.Enabled = True
            GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, {EventArgs.Empty})

            Assert.Equal("GND", f.cbo_select_chassis_net.Text)
            Assert.Equal(2, f.cbo_rf_walls_clear_userlayer_1.Items.Count)
            Assert.False(timer.Enabled)
        End Using
    End Sub
End Class
