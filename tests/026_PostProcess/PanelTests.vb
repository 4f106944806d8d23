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

    ' The panel plan's records of one kind (panel_setup, which Do Panel places from), as x,y[,x2,y2].
    Private Shared Function Plan(ByVal kind As String) As String()
        Return panel_setup.Cast(Of String)().Where(Function(s) s.StartsWith(kind & vbTab)).Select(Function(s) s.Substring(kind.Length + 1).Replace(vbTab, ",")).ToArray()
    End Function

    <Fact>
    Public Sub DoPanelSavesThePanelThenItsReconnectStopsAtTheLicence()
        Dim panel As Document
        Using d As New Dialogs()
            Dim wz = Wizard()
            panel = fabdoc
            Pick2x2(wz)
            Assert.Equal({"250,250", "250,1050", "1250,250", "1250,1050"}, Plan("board_loc"))
            ' clear_panel reconnects to Fablink and its document is refused; the job then goes on
            ' with no document, as the first commit has no check there.
            Record.Exception(Sub() wz.Cmd_do_panelClick(Nothing, EventArgs.Empty))
            ' The stand-in panel design has none of the part's cells in its library.
            Assert.StartsWith("The following cells need to be added", d.Shown(0))
            Assert.Equal({"** Error ** No automation licence is available.", "Fablink needs to be running for the Clear Panel function to work."}, d.Shown.Skip(1))
            wz.Close()
        End Using
        Assert.Contains("Boards on the panel: 4", IO.File.ReadAllLines(support_docs_path & "panel_paramters.txt"))
        Assert.Equal(0, panel.Boards().Count)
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
    Public Sub ToolingHolesFiducialsAndBreakawayHolesGoInThePanelPlan()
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
            wz.Close()
        End Using
        Assert.Equal({"125,125", "2375,125", "125,1975", "2375,1975"}, Plan("tooling_hole"))
        Assert.Equal({"450,125", "700,125"}, Plan("fiducial").Take(2))
        Assert.Equal(8, Plan("fiducial").Length)
        Assert.Equal({"250,50", "250,100", "250,150", "250,200"}, Plan("breakaway_hole").Take(4))
        Assert.Equal(16, Plan("breakaway_hole").Length)
        Assert.Equal({"TH125", "FID40", "BRK20"}, {Plan("tooling_hole_mech_cell")(0), Plan("fiducial_cell")(0), Plan("breakaway_mech_cell")(0)})
    End Sub

    <Fact>
    Public Sub VScoreBoxesPutScoreLinesInThePanelPlan()
        Using New Dialogs()
            Dim wz = Wizard()
            Pick2x2(wz)
            Dim op = Post_Process.My.MyProject.Forms.frm_setup_panel_options
            op.chk_vscore_t.Checked = True
            op.chk_vscore_array_l.Checked = True
            op.chk_vscore_array_l_f.Checked = True
            wz.Close()
        End Using
        Assert.Equal({"250,1050,2250,1050", "250,1850,2250,1850", "250,0,250,2100"}, Plan("v_score"))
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
