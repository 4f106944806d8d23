Imports MGCPCB
Imports place_components

<Collection("form")>
Public Class ComponentJobTests
    <Fact>
    Public Sub StraightenRoundsSelectedRotationsToTheChosenAngle()
        Dim doc = Design()
        Dim a = Comp(doc, "U1", 0, 0), b = Comp(doc, "U2", 500, 0)
        a.Orientation = 50 : b.Orientation = 50
        a.Selected = True
        Form().cbo_nearest_angle.Text = "45"
        Click("cmd_straighten_comps_Click")
        Assert.Equal(45.0, a.Orientation)
        Assert.Equal(50.0, b.Orientation)
    End Sub

    <Fact>
    Public Sub TallestSelectedComponentIsReportedAndLeftSelected()
        Dim doc = Design()
        Comp(doc, "C1", 0, 0, "C0603", height:=30).Selected = True
        Comp(doc, "U1", 300, 0, "SOIC8", height:=70).Selected = True
        Comp(doc, "J1", 600, 0, "CONN", height:=400)
        Assert.Contains("The tallest component is U1 with a height of 70", Click("cmd_tallest_comp_Click").Single())
        Assert.Equal({"U1"}, doc.Components(EPcbSelectionType.epcbSelectSelected).Cast(Of Component).Select(Function(c) c.RefDes))
    End Sub

    <Fact>
    Public Sub ComponentLocationReportIsWritten()
        Dim doc = Design()
        Dim a = Comp(doc, "R1", 100, 200)
        a.Orientation = 90
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Click("cmd_report_comp_locations_Click", path)
        Dim lines = IO.File.ReadAllLines(path)
        Assert.Equal("R1" & vbTab & "100" & vbTab & "200" & vbTab & "90" & vbTab & "TOP", lines(1))
    End Sub

    <Fact>
    Public Sub PowerFilterInductorGoesBeyondAFullCapacitorColumn()
        Dim doc = Design()
        ' U1's VIN pad faces right at (40,0). C1 (VIN pin up) and C2 (VIN pin down) fill one column
        ' right of it, below and above the pad's axis (the job's value sort puts C1 first); L1 comes
        ' after, above the axis.
        Dim u1 = Comp(doc, "U1", 0, 0), c1 = Comp(doc, "C1", 300, 300, w:=20, h:=40), c2 = Comp(doc, "C2", 400, 300, w:=20, h:=40), l1 = Comp(doc, "L1", 500, 300, w:=60, h:=20)
        For Each p In {Pin(doc, u1, "1", 40, 0, "VIN"), Pin(doc, c1, "1", 0, 15, "VIN"), Pin(doc, c1, "2", 0, -15, "GND"), Pin(doc, c2, "1", 0, -15, "VIN"), Pin(doc, c2, "2", 0, 15, "GND"), Pin(doc, l1, "1", -20, 0, "VIN"), Pin(doc, l1, "2", 20, 0, "OUT")}
            p.Geometry = New Geometry(pcbapp.Utility.CreateRectXYR(p.X - 5, p.Y - 5, p.X + 5, p.Y + 5))
        Next
        c1.PutProperty("SCHEMATIC_VALUE", "2nF") : c2.PutProperty("SCHEMATIC_VALUE", "1nF")
        For Each c In {u1, c1, c2, l1}
            c.Selected = True
        Next
        Click("Cmd_autoplace_power_filters_Click")
        Assert.Equal({70.0, -15.0}, {c1.X, c1.Y})
        Assert.Equal({70.0, 40.0}, {c2.X, c2.Y})
        ' L1 starts at C2's far edge (80) instead of reaching into it.
        Assert.Equal({110.0, 30.0}, {l1.X, l1.Y})
    End Sub
End Class

<Collection("form")>
Public Class PlacementJobTests
    <Fact>
    Public Sub AlignAndCondenseStacksSelectedPartsWithTheClearance()
        Dim doc = Design()
        Dim a = Comp(doc, "U1", 0, 0), b = Comp(doc, "U2", 300, 300)
        a.Selected = True : b.Selected = True
        Form().rb_vertical.Checked = True
        group_clearance = 10
        Click("cmd_align_condense_Click")
        Assert.Equal({0.0, 0.0}, {a.X, a.Y})
        Assert.Equal({0.0, 110.0}, {b.X, b.Y})
    End Sub

    <Fact>
    Public Sub TallPartsAtOrAboveTheThresholdAreSelected()
        Dim doc = Design()
        Comp(doc, "C1", 0, 0, "C0603", height:=30)
        Comp(doc, "J1", 300, 0, "CONN", height:=400)
        Comp(doc, "J2", 600, 0, "CONN2", height:=250)
        Form().txt_height_threshold.Text = "250"
        Click("Cmd_select_tall_compsClick")
        Assert.Equal({"J1", "J2"}, doc.Components(EPcbSelectionType.epcbSelectSelected).Cast(Of Component).Select(Function(c) c.RefDes).OrderBy(Function(r) r))
    End Sub

    <Fact>
    Public Sub PinPitchReportListsEachPartsClosestPins()
        Dim doc = Design()
        Dim u = Comp(doc, "U1", 0, 0, "SOIC8")
        Pin(doc, u, "1", 0, 0, "A") : Pin(doc, u, "2", 50, 0, "B") : Pin(doc, u, "3", 150, 0, "C")
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Click("cmd_report_pin_pitch_data_Click", path)
        Assert.Equal("U1" & vbTab & "50" & vbTab & "SOIC8", IO.File.ReadAllLines(path)(1))
    End Sub

    <Fact>
    Public Sub CopyPlacementPlacesMatchingPartsLikeTheExample()
        Dim doc = Design()
        ' Example: U1 with C1 100 right of it; to place: U2 (anchor, at 1000,1000) and C2, wired alike.
        ' Each IC also has an unconnected pin 2, which the match leaves out.
        Dim u1 = Comp(doc, "U1", 0, 0, "SOIC8"), c1 = Comp(doc, "C1", 100, 0, "C0603")
        Pin(doc, u1, "1", 0, 0, "VCC1") : Pin(doc, c1, "1", 0, 0, "VCC1") : Pin(doc, c1, "2", 10, 0, "GND")
        Dim u2 = Comp(doc, "U2", 1000, 1000, "SOIC8"), c2 = Comp(doc, "C2", 5000, 5000, "C0603")
        Pin(doc, u2, "1", 0, 0, "VCC2") : Pin(doc, c2, "1", 0, 0, "VCC2") : Pin(doc, c2, "2", 10, 0, "GND")
        For Each u In {u1, u2}
            doc.Add(New Pin() With {.Name = "2", .X = u.X + 20, .Y = u.Y, .Component = u})
        Next
        Dim f = Form()
        u1.Selected = True : c1.Selected = True
        Click("Cmd_read_example_partsClick")
        f.cbo_example_anchor_part.SelectedItem = "U1"
        doc.UnSelectAll()
        u2.Selected = True : c2.Selected = True
        Click("Cmd_read_parts_to_placeClick")
        f.cbo_anchor_to_be_placed.SelectedItem = "U2"
        f.txt_jarowinkler_coefficient.Text = "0.8"
        Click("Cmd_go_copy_placementClick")
        Assert.Equal({1100.0, 1000.0}, {c2.X, c2.Y})
    End Sub
End Class

<Collection("form")>
Public Class NetConnectionJobTests
    <Fact>
    Public Sub PartsWhoseNetlinesCrossAreSwapped()
        Dim doc = Design()
        ' R1 (net A) and R2 (net B) side by side; their other ends on U1 are the other way round.
        Dim r1 = Comp(doc, "R1", 0, 0), r2 = Comp(doc, "R2", 100, 0), u1 = Comp(doc, "U1", 50, 1000)
        Dim a1 = Pin(doc, r1, "1", 0, 0, "A"), b1 = Pin(doc, r2, "1", 0, 0, "B")
        Dim a2 = Pin(doc, u1, "1", 50, 0, "A"), b2 = Pin(doc, u1, "2", -50, 0, "B")
        a1.Selected = True : b1.Selected = True
        Dim messages = Click("cmd_order_comps_by_fromtos_Click", New Action(Sub()
                                                                              a2.Selected = True
                                                                              b2.Selected = True
                                                                          End Sub))
        Assert.Single(messages)
        Assert.Equal({100.0, 0.0}, {r1.X, r2.X})
    End Sub

    <Fact>
    Public Sub PinsAtOtherOffsetsAreTestedWhereTheSwapPutThem()
        Dim doc = Design()
        ' Swapping R1 and R2 puts pin A at 140 and B at -40 (not at 60 and 40), so A's line then
        ' crosses C's (from 100) and R1 must swap with R3 too.
        Dim r1 = Comp(doc, "R1", 0, 0), r2 = Comp(doc, "R2", 100, 0), r3 = Comp(doc, "R3", 50, 0), u1 = Comp(doc, "U1", 100, 1000)
        Pin(doc, r1, "1", 40, 0, "A").Selected = True : Pin(doc, r2, "2", -40, 0, "B").Selected = True : Pin(doc, r3, "1", 50, 0, "C").Selected = True
        Dim ends = {Pin(doc, u1, "1", 0, 0, "A"), Pin(doc, u1, "2", -100, 0, "B"), Pin(doc, u1, "3", 100, 0, "C")}
        Click("cmd_order_comps_by_fromtos_Click", New Action(Sub()
                                                                 For Each p In ends : p.Selected = True : Next
                                                             End Sub))
        Assert.Equal({50.0, 0.0, 100.0}, {r1.X, r2.X, r3.X})
    End Sub

    <Fact>
    Public Sub ALockedPartEndsTheOrderingWithoutMoving()
        Dim doc = Design()
        Dim r1 = Comp(doc, "R1", 0, 0), r2 = Comp(doc, "R2", 100, 0), u1 = Comp(doc, "U1", 50, 1000)
        Dim a1 = Pin(doc, r1, "1", 0, 0, "A"), b1 = Pin(doc, r2, "1", 0, 0, "B")
        Dim a2 = Pin(doc, u1, "1", 50, 0, "A"), b2 = Pin(doc, u1, "2", -50, 0, "B")
        r1.FixLock = 1
        a1.Selected = True : b1.Selected = True
        ' Should the job keep retrying the swap it can't make, this unlocks R1 after 10 s, so the
        ' test ends and shows the parts swapped.
        Dim done As New Threading.ManualResetEvent(False), stuck As Boolean
        Dim watchdog As New Threading.Thread(Sub()
                                                 If Not done.WaitOne(10000) Then stuck = True : r1.FixLock = 0
                                             End Sub) With {.IsBackground = True}
        watchdog.Start()
        Dim messages = Click("cmd_order_comps_by_fromtos_Click", New Action(Sub()
                                                                              a2.Selected = True
                                                                              b2.Selected = True
                                                                          End Sub))
        done.Set()
        Assert.False(stuck, "the ordering kept retrying the locked part")
        Assert.Single(messages)
        Assert.Equal({0.0, 100.0}, {r1.X, r2.X})
        Assert.Equal("Ordering components by net connections is complete.", Form().lbl_status.Text)
    End Sub

    <Fact>
    Public Sub GroupsWhoseNetlinesToTheCommonPartCrossSwapPlaces()
        Dim doc = Design()
        ' Group A (R1) on the left wired to U9's right pin; group B (R2, on the bottom) on the right
        ' wired to its left pin. After the swap R1 takes the bottom and R2 the top.
        Dim r1 = Comp(doc, "R1", 0, 0), r2 = Comp(doc, "R2", 1000, 0), u9 = Comp(doc, "U9", 500, 2000)
        r2.Place(1000, 0, 0, False)
        Pin(doc, r1, "1", 0, 0, "NA") : Pin(doc, r2, "1", 0, 0, "NB")
        Pin(doc, u9, "1", 500, 0, "NA") : Pin(doc, u9, "2", -500, 0, "NB")
        Dim unused = Form().Handle
        Click("cmd_order_groups_by_net_connection_Click")
        pcbapp.Gui.ActiveCommand.MouseDragWindow(-100, -100, 100, 100)
        pcbapp.Gui.ActiveCommand.MouseDragWindow(900, -100, 1100, 100)
        pcbapp.Gui.TerminateCommand()
        doc.UnSelectAll()
        r1.Selected = True : r2.Selected = True
        Click("cmd_select_components_for_net_connection_swap_Click")
        Assert.Equal({"R1", "R2"}, comp_groups.Select(Function(g) g.GroupName))
        doc.FindNet("NA").Selected = True : doc.FindNet("NB").Selected = True
        Click("cmd_continue_ordering_component_groups_Click", DialogResult.No)
        Assert.Equal({1000.0, 0.0}, {r1.X, r2.X})
        Assert.Equal({EPcbSide.epcbSideBottom, EPcbSide.epcbSideTop}, {r1.Side, r2.Side})
    End Sub

    <Fact>
    Public Sub GroupsWhoseTraceEndNetlinesCrossSwapPlaces()
        Dim doc = Design()
        ' U9's traces run down to (1000,1000) for NA and (0,1000) for NB; netlines go on to R1 (left) and R2 (right).
        Dim r1 = Comp(doc, "R1", 0, 0), r2 = Comp(doc, "R2", 1000, 0), u9 = Comp(doc, "U9", 500, 2000)
        Pin(doc, r1, "1", 0, 0, "NA") : Pin(doc, r2, "1", 0, 0, "NB")
        Pin(doc, u9, "1", 500, 0, "NA") : Pin(doc, u9, "2", -500, 0, "NB")
        doc.Add(New Trace() With {.Net = doc.FindNet("NA"), .Geometry = New Geometry(New Object(,) {{1000.0, 1000.0}, {2000.0, 1000.0}, {0.0, 0.0}})})
        doc.Add(New Trace() With {.Net = doc.FindNet("NB"), .Geometry = New Geometry(New Object(,) {{0.0, 0.0}, {2000.0, 1000.0}, {0.0, 0.0}})})
        doc.Add(New FromTo() With {.Net = doc.FindNet("NA"), .X1 = 1000, .Y1 = 1000, .X2 = 0, .Y2 = 0})
        doc.Add(New FromTo() With {.Net = doc.FindNet("NB"), .X1 = 0, .Y1 = 1000, .X2 = 1000, .Y2 = 0})
        Dim unused = Form().Handle
        Click("cmd_order_groups_by_net_connection_Click")
        pcbapp.Gui.ActiveCommand.MouseDragWindow(-100, -100, 100, 100)
        pcbapp.Gui.ActiveCommand.MouseDragWindow(900, -100, 1100, 100)
        pcbapp.Gui.TerminateCommand()
        doc.UnSelectAll()
        r1.Selected = True : r2.Selected = True
        Click("cmd_select_components_for_net_connection_swap_Click")
        doc.FindNet("NA").Selected = True : doc.FindNet("NB").Selected = True
        Click("cmd_t2p_continue_Click")
        Assert.Equal({1000.0, 0.0}, {r1.X, r2.X})
    End Sub
End Class
