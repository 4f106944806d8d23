Imports MGCPCB
Imports place_components

' Component groups: picked by windows in the design, saved to the design's groups file, then
' aligned, swapped, highlighted, updated, deleted and cleared.
<Collection("form")>
Public Class GroupJobTests
    ' Two groups: A (U1 and R1 near the origin) and B (U2 and R2 to the right).
    Private Shared Function TwoGroups() As Document
        Dim doc = Design()
        Comp(doc, "U1", 0, 0, w:=200, h:=200) : Comp(doc, "R1", 200, 0, w:=40, h:=20)
        Comp(doc, "U2", 2000, 0, w:=200, h:=200) : Comp(doc, "R2", 2200, 0, w:=40, h:=20)
        Dim unused = Form().Handle
        Click("cmd_order_groups_by_net_connection_Click")
        pcbapp.Gui.ActiveCommand.MouseDragWindow(-300, -300, 300, 300)
        pcbapp.Gui.ActiveCommand.MouseDragWindow(1700, -300, 2300, 300)
        pcbapp.Gui.TerminateCommand()
        doc.UnSelectAll()
        Return doc
    End Function

    <Fact>
    Public Sub WindowPicksBecomeSavedGroups()
        Dim doc = TwoGroups()
        Assert.Equal({"U1", "U2"}, saved_comp_groups.Select(Function(g) g.GroupName))
        Assert.Equal({"U1", "R1"}, saved_comp_groups(0).Refs)
        Dim text = IO.File.ReadAllText(saved_comp_groups_path)
        Assert.Contains("name" & vbTab & "U2", text)
        saved_comp_groups.Clear()
        Form().read_saved_comp_groups()
        Assert.Equal({"U2", "R2"}, saved_comp_groups(1).Refs)
    End Sub

    <Fact>
    Public Sub PartsOnTheOtherSideAreLeftOutWhenAskedFor()
        Dim doc = Design()
        Comp(doc, "U1", 0, 0)
        Comp(doc, "U9", 50, 0).Side = EPcbSide.epcbSideBottom
        Dim unused = Form().Handle
        Form().chk_parts_on_active_side_only.Checked = True
        Try
            Click("cmd_order_groups_by_net_connection_Click")
            pcbapp.Gui.ActiveCommand.MouseDragWindow(-300, -300, 300, 300)
            pcbapp.Gui.TerminateCommand()
        Finally
            Form().chk_parts_on_active_side_only.Checked = False
        End Try
        Assert.Equal({"U1"}, saved_comp_groups.Single().Refs)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheGroupsOfSelectedParts()
        Dim doc = TwoGroups()
        doc.FindComponent("R2").Selected = True
        Click("cmd_delete_component_groups_Click")
        Assert.Equal({"U1"}, saved_comp_groups.Select(Function(g) g.GroupName))
    End Sub

    <Fact>
    Public Sub HighlightAllHighlightsEveryGroupedPart()
        Dim doc = TwoGroups()
        Comp(doc, "X1", 5000, 5000)
        Click("cmd_highlight_all_component_groups_Click")
        Assert.True(doc.FindComponent("R2").Highlighted)
        Assert.False(doc.FindComponent("X1").Highlighted)
    End Sub

    <Fact>
    Public Sub ClearAllEmptiesTheGroupsAndTheirFile()
        TwoGroups()
        Click("cmd_clear_all_component_groups_Click")
        Assert.Empty(saved_comp_groups)
        Assert.Equal("", IO.File.ReadAllText(saved_comp_groups_path))
        ' A new pick after that saves only the new group.
        Comp(PcbDocument, "U3", 5000, 0)
        Click("cmd_order_groups_by_net_connection_Click")
        pcbapp.Gui.ActiveCommand.MouseDragWindow(4700, -300, 5300, 300)
        pcbapp.Gui.TerminateCommand()
        Assert.Equal({"U3"}, saved_comp_groups.Select(Function(g) g.GroupName))
    End Sub

    <Fact>
    Public Sub UpdateLocationSavesTheGroupWhereItNowIs()
        Dim doc = TwoGroups()
        doc.FindComponent("U1").MoveRelative(0, 500) : doc.FindComponent("R1").MoveRelative(0, 500)
        doc.FindComponent("U1").Selected = True
        Click("cmd_update_selected_group_location_Click")
        Assert.Equal(500.0, saved_comp_groups(0).CenterY, 3)
        Assert.Contains("cy" & vbTab & "500", IO.File.ReadAllText(saved_comp_groups_path))
    End Sub

    <Fact>
    Public Sub SwapRotatesTheSelectedGroupsPositions()
        Dim doc = TwoGroups()
        Dim a = saved_comp_groups(0).CenterX, b = saved_comp_groups(1).CenterX
        doc.FindComponent("U1").Selected = True : doc.FindComponent("U2").Selected = True
        Click("cmd_swap_component_groups_Click")
        Assert.Equal(b - a, doc.FindComponent("U1").X, 3)
        Assert.Equal(0.0 - (b - a), doc.FindComponent("U2").X - 2000, 3)
    End Sub

    <Fact>
    Public Sub GroupAlignAndCondensePacksTheGroups()
        Dim doc = TwoGroups()
        doc.FindComponent("U1").Selected = True : doc.FindComponent("U2").Selected = True
        Form().rb_horizontal.Checked = True
        group_clearance = 10
        Click("cmd_align_condense_component_groups_Click")
        ' Group B now starts 10 right of group A's right edge (R1's outline ends at 220).
        Assert.Equal(230.0, doc.FindComponent("U2").Extrema.MinX, 3)
    End Sub

    <Fact>
    Public Sub GroupAlignAndCondenseStacksGroupsOfDifferentHeights()
        Dim doc = Design()
        ' Group A: U1, 100 high, centred at the origin; group B: U2, 300 high, far above it.
        Comp(doc, "U1", 0, 0, w:=100, h:=100) : Comp(doc, "U2", 0, 2000, w:=100, h:=300)
        Dim unused = Form().Handle
        Click("cmd_order_groups_by_net_connection_Click")
        pcbapp.Gui.ActiveCommand.MouseDragWindow(-300, -300, 300, 300)
        pcbapp.Gui.ActiveCommand.MouseDragWindow(-300, 1700, 300, 2300)
        pcbapp.Gui.TerminateCommand()
        doc.UnSelectAll()
        doc.FindComponent("U1").Selected = True : doc.FindComponent("U2").Selected = True
        Form().rb_vertical.Checked = True
        group_clearance = 10
        Click("cmd_align_condense_component_groups_Click")
        ' Group B now starts 10 above group A's top edge at 50.
        Assert.Equal(60.0, doc.FindComponent("U2").Extrema.MinY, 3)
    End Sub

    <Fact>
    Public Sub WindowPickGroupsAPartWithAnUnconnectedPin()
        Dim doc = Design()
        Dim u1 = Comp(doc, "U1", 0, 0)
        Pin(doc, u1, "1", 0, 0, "A")
        doc.Add(New Pin() With {.Name = "2", .X = 20, .Y = 0, .Component = u1})
        Dim unused = Form().Handle
        Click("cmd_order_groups_by_net_connection_Click")
        pcbapp.Gui.ActiveCommand.MouseDragWindow(-300, -300, 300, 300)
        pcbapp.Gui.TerminateCommand()
        Assert.Equal({"A"}, saved_comp_groups.Single().Nets)
    End Sub
End Class
