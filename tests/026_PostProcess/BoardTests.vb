Imports MGCPCB
Imports Post_Process

Public Class BoardTests
    Private Shared Function Board() As Document
        Dim doc = Design(layers:=4)
        doc.PutBoardOutline(5, Rect(0, 0, 1000, 800))
        Return doc
    End Function

    Private Shared Function Texts(ByVal doc As Document, ByVal layer As String) As String()
        Return doc.UserLayerTexts(EPcbSelectionType.epcbSelectAll, layer).Cast(Of UserLayerText)().Select(Function(t) t.TextString).ToArray()
    End Function

    <Fact>
    Public Sub LegendPutsTheDesignTextsBelowTheBoard()
        Dim doc = Board()
        Using New Dialogs()
            Form().Cmd_add_legendClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Equal({"123", "A", "AL"}, Texts(doc, "a11"))
        Assert.Equal({"SILKSCREEN TOP"}, Texts(doc, "GALROZA_TXT_SST"))
        Dim layers = doc.ConductorLayerTexts().Cast(Of ConductorLayerText)().Select(Function(t) t.TextString).ToArray()
        Assert.Equal({"LAYER 1 TOP", "LAYER 2", "LAYER 3", "LAYER 4 BOTTOM"}, layers)
        Assert.True(doc.UserLayerTexts().Cast(Of UserLayerText)().All(Function(t) t.Y < 0))
    End Sub

    <Fact>
    Public Sub ClearLegendAreaRemovesTheLegendTexts()
        Dim doc = Board()
        Dim keep = doc.PutUserLayerText("NOTE", 500, -300, doc.SetupParameter.PutUserLayer("Notes"))
        Using New Dialogs()
            Form().Cmd_add_legendClick(Nothing, EventArgs.Empty)
            Form().Cmd_clear_legend_areaClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Empty(Texts(doc, "a11"))
        Assert.Equal(0, doc.ConductorLayerTexts().Count)
        Assert.Equal({"NOTE"}, Texts(doc, "Notes"))
    End Sub

    <Fact>
    Public Sub FitOutlinesToBoardPutsBothOutlinesAroundTheBoard()
        Dim doc = Board()
        Using New Dialogs()
            Form().Cmd_fit_mfg_outline_to_boardClick(Nothing, EventArgs.Empty)
        End Using
        For Each e In {doc.ManufacturingOutline.Extrema, doc.TestFixtureOutline.Extrema}
            Assert.Equal(-1, e.MinX, 1)
            Assert.Equal(801, e.MaxY, 1)
        Next
    End Sub

    <Fact>
    Public Sub FitOutlinesToAllTakesInObjectsOutsideTheBoard()
        Dim doc = Board()
        Dim c = doc.Add(New Component() With {.RefDes = "J1", .X = 1100, .Y = 800})
        doc.Add(New PlacementOutline() With {.Component = c, .Geometry = New Geometry(Rect(900, 700, 1200, 900))})
        Using New Dialogs()
            Form().Cmd_fit_mfg_outline_to_allClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Equal(1201, doc.ManufacturingOutline.Extrema.MaxX, 1)
        Assert.Equal(901, doc.TestFixtureOutline.Extrema.MaxY, 1)
    End Sub

    <Fact>
    Public Sub ClearSmFromTraceOpensTheMaskAlongTheTraceButNotAtItsPads()
        Dim doc = Board()
        Dim n = Net(doc, "N1")
        doc.Add(New Trace() With {.Layer = 1, .Net = n, .Selected = True, .Geometry = New Geometry(New Object(,) {{0.0, 1000.0}, {0.0, 0.0}, {0.0, 0.0}}, 10)})
        Dim c = doc.Add(New Component() With {.RefDes = "U1", .X = 1000, .Y = 0, .Layer = 1})
        Dim p = doc.Add(New Pin() With {.Name = "1", .X = 1000, .Y = 0, .Component = c, .Net = n})
        Dim pad As New Pad() With {.Layer = 1}
        pad.GeometryList.Add(New Geometry(Rect(990, -10, 1010, 10)))
        p.PadList.Add(pad)
        ' A bottom trace's opening goes to the bottom soldermask.
        doc.Add(New Trace() With {.Layer = 4, .Net = Net(doc, "N2"), .Selected = True, .Geometry = New Geometry(New Object(,) {{0.0, 500.0}, {400.0, 400.0}, {0.0, 0.0}}, 10)})
        Using New Dialogs()
            Form().Cmd_clear_sm_from_traceClick(Nothing, EventArgs.Empty)
        End Using
        Dim sm = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTop).Cast(Of FabricationLayerGfx)().Single()
        Assert.Equal(-6, sm.Extrema.MinX, 1)
        Assert.Equal(982, sm.Extrema.MaxX, 1)
        sm = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideBottom).Cast(Of FabricationLayerGfx)().Single()
        Assert.Equal(506, sm.Extrema.MaxX, 1)
    End Sub

    <Fact>
    Public Sub EdgeContoursFollowTheBoardOutlineInsideTheSelectedShape()
        Dim doc = Board()
        doc.LibraryHoles.AddRange({"Rnd 12 P", "Rnd 12 NP", "Rnd 20 P", "Sqr 20", "Contour B", "Rnd 20 NP", "Contour A"})
        Dim ul = doc.SetupParameter.PutUserLayer("Cut")
        doc.Add(New UserLayerGfx() With {.UserLayer = ul, .Selected = True, .Geometry = New Geometry(Rect(900, 300, 1100, 500))})
        Using New Dialogs()
            Form().Cmd_add_end_contoursClick(Nothing, EventArgs.Empty)
            Dim pick = Post_Process.My.MyProject.Forms.frm_get_hole_name
            Dim holes = CType(pick.Controls("cbo_holes"), ComboBox)
            Assert.Equal({"Contour A", "Contour B", "Rnd 12 NP", "Rnd 12 P", "Rnd 20 NP", "Rnd 20 P"}, holes.Items.Cast(Of String)().ToArray())
            holes.Text = "Rnd 20 P"
            pick.Cmd_okClick(Nothing, EventArgs.Empty)
        End Using
        ' The drill's centre runs a drill radius outside the board edge, within the shape.
        Dim ct = doc.Contours().Cast(Of MGCPCB.Contour)().Single()
        Assert.Equal(1010, ct.Extrema.MinX, 0)
        Assert.InRange(ct.Extrema.MinY, 290, 310)
        Assert.Equal("Rnd 20 P", ct.Hole.Name)
    End Sub

    <Fact>
    Public Sub TestShowsTheBoardOutlineExtrema()
        Board()
        Using d As New Dialogs()
            Form().Cmd_testClick(Nothing, EventArgs.Empty)
            Assert.Equal("Extrema: minx: 0" & vbTab & "miny: 0" & vbTab & "maxx: 1000" & vbTab & "maxy: 800", d.Shown.Single())
        End Using
    End Sub
End Class
