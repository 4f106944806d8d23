Imports MGCPCB
Imports Post_Process

' The panel wizard on a stand-in Fablink design, opened the way the Panel Setup Wizard button does
' once its reconnect (which stops at the licence) has found Fablink.
Public Class PanelTests
    Private Shared Function Wizard() As frm_setup_panel
        Dim doc = Design()
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        doc.PutBoardOutline(5, Rect(0, 0, 1000, 800))
        fabapp = New FablinkXEApplication()
        fabdoc = fabapp.ActiveDocument
        fabdoc.FullName = doc.FullName
        fabdoc.CurrentUnit = EPcbUnit.epcbUnitMils
        fabdoc.PutPanelBorder(5, Rect(0, 0, 12000, 9000))
        ' The panel design holds the part's user layers, as Update Panel loads them.
        For Each name In IO.File.ReadAllLines(setup_path & "GALROZA_userlayer_list.txt").Where(Function(l) l <> "")
            fabdoc.SetupParameter.PutUserLayer(name)
        Next
        fab_running = True
        tooling_holes = False : array_fiducials = False : breakaway_holes = False : vscore_t = 0 : vscore_array_l = 0
        Dim ws = Post_Process.My.MyProject.Forms.frm_setup_panel_worksheet
        ws.Show()
        ws.Cmd_nextClick(Nothing, EventArgs.Empty)
        Return Post_Process.My.MyProject.Forms.frm_setup_panel
    End Function

    Private Shared Function Box(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True).Single()
    End Function

    <Fact>
    Public Sub WorksheetOpensTheWizardWithTheSetupFormValues()
        Using New Dialogs()
            Dim wz = Wizard()
            Assert.True(wz.Visible)
            Assert.True(Post_Process.My.MyProject.Forms.frm_setup_panel_options.Visible)
            Assert.Equal("12000", Box(wz, "txt_pnl_size_x").Text)
            Dim options = CType(Box(wz, "lst_array_options"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
            Assert.Contains("2X2,   0" & ChrW(176), options)
            Assert.DoesNotContain("5X5,   0" & ChrW(176), options)
            wz.Close()
        End Using
        Assert.True(IO.File.Exists(support_docs_path & "panel_setup_worksheet.txt"))
    End Sub

    Private Shared Sub Pick2x2(ByVal wz As frm_setup_panel)
        CType(Box(wz, "lst_array_options"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("2X2,   0")).Selected = True
    End Sub

    ' A cell in the panel design's library holding one object: a pin drilled d wide, or an outline.
    Private Shared Sub Cell(ByVal name As String, Optional ByVal d As Double = 0, Optional ByVal o As DesignObject = Nothing)
        If o Is Nothing Then
            o = New Pin() With {.CurrentPadstack = New Padstack()}
            CType(o, Pin).CurrentPadstack.HoleList.Add(New Hole() With {.DiameterValue = d})
        End If
        fabdoc.LibraryCells.Add(name)
        fabdoc.LibraryCellObjects(name) = New List(Of DesignObject) From {o}
    End Sub

    Private Shared Function Placed(ByVal cell As String) As String()
        Return fabdoc.Components.Cast(Of Component)().Where(Function(c) c.CellName = cell).Select(Function(c) c.X & "," & c.Y & "," & c.Layer).ToArray()
    End Function

    <Fact>
    Public Sub DoPanelPlacesTheChosenArrayOfBoards()
        Using d As New Dialogs()
            Dim wz = Wizard()
            Pick2x2(wz)
            wz.Cmd_do_panelClick(Nothing, EventArgs.Empty)
            ' The stand-in panel design has none of the part's cells in its library.
            Assert.StartsWith("The following cells need to be added", d.Shown.Single())
            wz.Close()
        End Using
        Dim boards = fabdoc.Boards().Cast(Of Board)().Select(Function(b) b.X & "," & b.Y).ToArray()
        Assert.Equal({"250,250", "250,1050", "1250,250", "1250,1050"}, boards)
        Assert.Equal(12000, fabdoc.PanelBorder.Extrema.MaxX, 1)
        Assert.Equal(9000, fabdoc.PanelBorder.Extrema.MaxY, 1)
    End Sub

    <Fact>
    Public Sub CloseSavesThePanelValuesAndRestoresTheUnit()
        Using New Dialogs()
            Dim wz = Wizard()
            panel_x = 10000
            pcbdoc.CurrentUnit = EPcbUnit.epcbUnitInch
            wz.Btn_closeClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Contains("panel_x" & vbTab & "10000", IO.File.ReadAllLines(support_docs_path & "panel_setup_form.txt"))
        Assert.Equal(EPcbUnit.epcbUnitMils, pcbdoc.CurrentUnit)
    End Sub

    <Fact>
    Public Sub PanelSizeEditIsKeptSavedAndTheArraysRecounted()
        Using New Dialogs()
            Dim wz = Wizard()
            Dim count = Function() CType(Box(wz, "lst_array_options"), ListView).Items(0).SubItems(1).Text
            Assert.Equal("41", count())
            Box(wz, "txt_pnl_size_x").Text = "6000"
            wz.Txt_pnl_size_xLeave(Nothing, EventArgs.Empty)
            Assert.Equal("6000", Box(wz, "txt_pnl_size_x").Text)
            Assert.Equal("18", count())
            Assert.Contains("panel_x" & vbTab & "6000", IO.File.ReadAllLines(support_docs_path & "panel_setup_form.txt"))
            wz.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ToolingHolesFiducialsAndBreakawayHolesGoOnThePanel()
        Using New Dialogs()
            Dim wz = Wizard()
            Cell("TH125", 125)
            Cell("BRK20", 20)
            Cell("FID40", o:=New PlacementOutline() With {.Geometry = New Geometry(Rect(-20, -20, 20, 20))})
            Pick2x2(wz)
            Dim op = Post_Process.My.MyProject.Forms.frm_setup_panel_options
            op.chk_tooling_holes.Checked = True
            op.cbo_select_tooling_hole.SelectedItem = "TH125"
            op.chk_array_fiducials.Checked = True
            op.cbo_select_fiducial_cell.SelectedItem = "FID40"
            op.chk_breakaway_drills.Checked = True
            op.cbo_select_breakaway_hole.SelectedItem = "BRK20"
            op.rb_breakaway_vertical.Checked = True
            Assert.Equal({125.0, 20.0, 20.0}, {hole_size, fiducial_r, breakaway_hole_size})
            wz.Cmd_do_panelClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Equal({"125,125,1", "2375,125,1", "125,1975,1", "2375,1975,1"}, Placed("TH125"))
        Assert.Equal({"450,125,1", "700,125,4"}, Placed("FID40").Take(2))
        Assert.Equal(8, Placed("FID40").Length)
        Assert.Equal({"250,50,1", "250,100,1", "250,150,1", "250,200,1"}, Placed("BRK20").Take(4))
        Assert.Equal(16, Placed("BRK20").Length)
    End Sub

    <Fact>
    Public Sub VScoreBoxesPutScoreLinesOnThePanel()
        Using New Dialogs()
            Dim wz = Wizard()
            Pick2x2(wz)
            Dim op = Post_Process.My.MyProject.Forms.frm_setup_panel_options
            op.chk_vscore_t.Checked = True
            op.chk_vscore_array_l.Checked = True
            op.chk_vscore_array_l_f.Checked = True
            wz.Cmd_do_panelClick(Nothing, EventArgs.Empty)
        End Using
        Dim lines = fabdoc.FabricationLayerGfxs().Cast(Of FabricationLayerGfx)().Select(Function(g) g.Geometry.Extrema).Select(Function(e) e.MinX & "," & e.MinY & "," & e.MaxX & "," & e.MaxY).ToArray()
        Assert.Equal({"250,1050,2250,1050", "250,1850,2250,1850", "250,0,250,2100"}, lines)
        Assert.Contains(fabdoc.Dimensions().Cast(Of Dimension)(), Function(d) d.UserLayerName = "GALROZA_Dimensions_Scoring" AndAlso d.X1 = 250)
    End Sub

    ' The picture's mouse events, as the user's wheel and drag raise them.
    Private Shared Sub Raise(ByVal c As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal delta As Integer = 0)
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, delta)})
    End Sub

    <Fact>
    Public Sub WheelZoomsAndDragPansTheBoardPicture()
        Using New Dialogs()
            Dim wz = Wizard()
            Dim zpb = CType(Box(wz, "zpb"), PictureBox)
            Dim size = zpb.Image.Size
            Raise(zpb, "OnMouseWheel", 0, 0, 120)
            Assert.Equal(CInt(size.Width * 1.12), zpb.Image.Width)
            Assert.Equal(zpb.Image.Size, zpb.Size)
            Dim at = zpb.Location
            Raise(zpb, "OnMouseDown", 10, 10)
            Raise(zpb, "OnMouseMove", 40, 30)
            Raise(zpb, "OnMouseUp", 40, 30)
            Assert.Equal(New Point(at.X + 30, at.Y + 20), zpb.Location)
            wz.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BackReturnsToTheWorksheet()
        Using New Dialogs()
            Dim wz = Wizard()
            wz.Cmd_backClick(Nothing, EventArgs.Empty)
            Assert.True(wz.IsDisposed)
            Assert.True(Post_Process.My.MyProject.Forms.frm_setup_panel_worksheet.Visible)
            Post_Process.My.MyProject.Forms.frm_setup_panel_worksheet.Close()
        End Using
    End Sub
End Class
