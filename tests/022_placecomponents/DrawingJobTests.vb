Imports MGCPCB
Imports place_components

' Jobs that draw on user layers through the mask engine, and the schematic-sheet grouping.
<Collection("form")>
Public Class DrawingJobTests
    Private Shared Function Gfxs(ByVal doc As Document, ByVal layer As String) As List(Of UserLayerGfx)
        Return doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, layer).Cast(Of UserLayerGfx).ToList()
    End Function

    <Fact>
    Public Sub ComponentProfilesAreDrawnBelowAndBesideTheParts()
        Dim doc = Design()
        doc.SetupParameter.PutUserLayer("PROFILE")
        Dim u1 = Comp(doc, "U1", 0, 0), u2 = Comp(doc, "U2", 200, 0)
        u1.PutProperty("Height", "2540000") : u2.PutProperty("Height", "1270000")   ' 100 and 50 mils, in nm
        u1.Selected = True : u2.Selected = True
        Form().cbo_userlayer.Text = "PROFILE"
        Click("cmd_draw_component_profiles_Click")
        Dim g = Gfxs(doc, "PROFILE")
        ' Front view: two separate bars under the parts, plus its base line; side view: one merged bar, plus its line.
        Assert.Equal(5, g.Count)
        Dim side = g.Single(Function(x) x.Extrema.MinX = 350)
        Assert.Equal({450.0, -50.0, 50.0}, {side.Extrema.MaxX, side.Extrema.MinY, side.Extrema.MaxY})
        Assert.Contains(g, Function(x) x.Extrema.MinX = -50 AndAlso x.Extrema.MinY = -250 AndAlso x.Extrema.MaxY = -150)
    End Sub

    <Fact>
    Public Sub ADesignWithoutUserLayersLoadsAnEmptyLayerList()
        Design()
        Form().load_userlayers()
        Assert.Empty(Form().cbo_userlayer.Items)
    End Sub

    <Fact>
    Public Sub ProfileHeightsInAMicronDesignAreInMicrons()
        Dim doc = Design()
        doc.CurrentUnit = EPcbUnit.epcbUnitUM
        doc.SetupParameter.PutUserLayer("PROFILE")
        Dim u1 = Comp(doc, "U1", 0, 0)
        u1.PutProperty("Height", "50000")   ' 50 um, in nm
        u1.Selected = True
        Form().cbo_userlayer.Text = "PROFILE"
        Click("cmd_draw_component_profiles_Click")
        ' The side view stands 2 x 50 right of the part's edge at 50 and is 50 wide.
        Dim side = Gfxs(doc, "PROFILE").Single(Function(x) x.Extrema.MaxX = 150 AndAlso x.Extrema.MinX < 150)
        Assert.Equal({100.0, -50.0, 50.0}, {side.Extrema.MinX, side.Extrema.MinY, side.Extrema.MaxY})
    End Sub

    <Fact>
    Public Sub WaveClearancesSurroundThroughHolePadsOnTheFarSide()
        Dim doc = Design()
        Dim j = Comp(doc, "J1", 0, 0)
        Dim th = Pin(doc, j, "1", 0, 0, "A"), smd = Pin(doc, j, "2", 300, 0, "B")
        smd.IsSMD = True
        For Each p In {th, smd}
            Dim pad As New Pad() With {.Layer = doc.LayerCount}
            pad.GeometryList.Add(New Geometry(pcbapp.Utility.CreateRectXYR(p.X - 10, -10, p.X + 10, 10)))
            p.PadList.Add(pad)
        Next
        Click("cmd_draw_wave_clearances_Click", "10")
        Dim g = Gfxs(doc, "WAVE_SOLDER_CLEARANCE").Single()
        Assert.Equal({-20.0, 20.0, -20.0, 20.0}, {g.Extrema.MinX, g.Extrema.MaxX, g.Extrema.MinY, g.Extrema.MaxY})
    End Sub

    <Fact>
    Public Sub PartsAreGroupedBelowTheBoardBySchematicSheet()
        Dim doc = Design()
        doc.PutBoardOutline(5, pcbapp.Utility.CreateRectXYR(0, 0, 1000, 1000))
        Comp(doc, "U1", 500, 500, w:=200, h:=200) : Comp(doc, "R1", 600, 600, w:=40, h:=20) : Comp(doc, "U2", 300, 300, w:=200, h:=200)
        Dim dx As ViewDraw.Application = GetObjectModule.GetObject(, "ViewDraw.Application")
        dx.Components.Clear()
        Dim sheet1 As New ViewDraw.Block() With {.Name = "/top/", .SheetNum = "1"}, sheet2 As New ViewDraw.Block() With {.Name = "/top/", .SheetNum = "2"}
        dx.Components.Add(New ViewDraw.Component() With {.Refdes = "U1", .Parent = sheet1})
        dx.Components.Add(New ViewDraw.Component() With {.Refdes = "R1", .Parent = sheet1})
        dx.Components.Add(New ViewDraw.Component() With {.Refdes = "U2", .Parent = sheet2})
        Assert.Empty(Click("Cmd_group_by_sch_sheetClick"))
        ' Sheet 1 (area 40800, cell 201 wide) starts at the board's left edge 1000 below it; sheet 2 starts 201 + 500 further right.
        For Each r In {"U1", "R1", "U2"}
            Assert.True(doc.FindComponent(r).Extrema.MaxY <= -1000, r)
        Next
        Assert.Equal(701.0, doc.FindComponent("U2").Extrema.MinX, 3)
        Assert.True(doc.FindComponent("U1").Extrema.MinX < 701 AndAlso doc.FindComponent("R1").Extrema.MinX < 701)
        ' A second run holds the same two groups and leaves the parts where they are.
        Dim u1 = doc.FindComponent("U1").X
        Assert.Empty(Click("Cmd_group_by_sch_sheetClick"))
        Assert.Equal(2, sheet_groups.Count)
        Assert.Equal(u1, doc.FindComponent("U1").X, 3)
        Assert.Equal(701.0, doc.FindComponent("U2").Extrema.MinX, 3)
    End Sub
End Class
