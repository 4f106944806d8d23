Imports MGCPCB
Imports Post_Process

Public Class ChildFormTests
    Private Shared Function Radio(ByVal f As Form, ByVal name As String) As RadioButton
        Return CType(f.Controls.Find(name, True).Single(), RadioButton)
    End Function

    <Fact>
    Public Sub Cc1OkPutsTheChosenClassCodeInTheQuoteSheet()
        Dim cc1 = Post_Process.My.MyProject.Forms.frm_cc1
        cc1.Show()
        Radio(cc1, "rb_94__").Checked = True
        Radio(cc1, "rb_9_4_").Checked = True
        Radio(cc1, "rb_9__1").Checked = True
        cc1.Cmd_okClick(Nothing, EventArgs.Empty)
        Assert.Equal("9441", Post_Process.My.MyProject.Forms.frm_characterization_input.txt_cc1.Text)
        Assert.True(cc1.IsDisposed)
    End Sub

    <Fact>
    Public Sub Cc1CancelLeavesTheClassCode()
        Dim sheet = Post_Process.My.MyProject.Forms.frm_characterization_input
        sheet.txt_cc1.Text = "9727"
        Dim cc1 = Post_Process.My.MyProject.Forms.frm_cc1
        cc1.Show()
        Radio(cc1, "rb_94__").Checked = True
        cc1.Cmd_cancelClick(Nothing, EventArgs.Empty)
        Assert.True(cc1.IsDisposed)
        Assert.Equal("9727", sheet.txt_cc1.Text)
    End Sub

    <Fact>
    Public Sub ChecklistTicksAreSavedReloadedAndCleared()
        Design()
        Dim open = Function()
                       Form().Cmd_checklistsClick(Nothing, EventArgs.Empty)
                       Dim f = Post_Process.My.MyProject.Forms.frm_fab_drawing_checklist
                       Radio(f, "rb_fab").Checked = True
                       Return f
                   End Function
        Dim saved = Function() IO.File.ReadAllLines(support_docs_path & "design_checklist.txt")
        Dim cl = open()
        Dim list = Function() CType(cl.Controls.Find("checklist", True).Single(), CheckedListBox)
        list().SetItemChecked(1, True)
        list().SelectedIndex = 1
        Assert.Contains("fab" & vbTab & "Drill chart placed!1", saved())
        cl.Close()
        cl = open()
        Assert.Equal({1}, list().CheckedIndices.Cast(Of Integer)())
        cl.Clear_current_checklistClick(Nothing, EventArgs.Empty)
        Assert.Empty(list().CheckedIndices)
        Assert.Contains("fab" & vbTab & "Drill chart placed!1", saved())
        cl.Cmd_reset_allClick(Nothing, EventArgs.Empty)
        Assert.Contains("fab" & vbTab & "Drill chart placed!0", saved())
        Using d As New Dialogs()
            cl.Cmd_helpClick(Nothing, EventArgs.Empty)
            Assert.Contains(setup_path & "checklist_items.txt", d.Shown.Single())
        End Using
        cl.Btn_closeClick(Nothing, EventArgs.Empty)
        Assert.True(cl.IsDisposed)
    End Sub

    <Fact>
    Public Sub ChecklistOffersTheSetupFilesChecklists()
        Design()
        Using New Dialogs()
            Form().Cmd_checklistsClick(Nothing, EventArgs.Empty)
        End Using
        Dim cl = Post_Process.My.MyProject.Forms.frm_fab_drawing_checklist
        Radio(cl, "rb_fab").Checked = True
        Dim items = CType(cl.Controls.Find("checklist", True).Single(), CheckedListBox).Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
        Assert.Equal({"Board outline dimensioned", "Drill chart placed"}, items)
        Assert.Equal("Design", Radio(cl, "rb_design").Text)
        cl.Close()
    End Sub

    <Fact>
    Public Sub SpecialInstructionsGoIntoTheReadme()
        Dim doc = Design(layers:=2)
        create_verify_directories()
        IO.File.WriteAllText(gerber_path & "L1.gdo", "G")
        IO.File.WriteAllText(gerber_path & "x.ncd", "M48")
        Using New Dialogs(DialogResult.Yes)
            Form().Cmd_create_readmeClick(Nothing, EventArgs.Empty)
        End Using
        Dim notes = Post_Process.My.MyProject.Forms.frm_readme_special_instructions
        notes.Controls.Find("txt_notes", True).Single().Text = "Use black soldermask."
        notes.Cmd_create_readmeClick(Nothing, EventArgs.Empty)
        Dim pdf = Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/123_A_FAB_README.PDF"
        For i = 1 To 50
            If IO.File.Exists(pdf) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains("Use black soldermask.", IO.File.ReadAllText(pdf))
    End Sub
End Class

Public Class GroundViaTests
    ' Go on a 200 x 100 route border at 100 x 50 spacing, with the soldermask-only and DRC boxes as
    ' given; where the vias went.
    Private Shared Function Go(ByVal doc As Document, ByVal smOnly As Boolean) As String()
        doc.PutRouteBorder(5, Rect(0, 0, 200, 100))
        Dim first = Via(doc, -500, -500, "GND")
        doc.LibraryPadstacks.Add(first.CurrentPadstack)
        Form().Cmd_ground_viasClick(Nothing, EventArgs.Empty)
        Dim gv = Post_Process.My.MyProject.Forms.frm_ground_vias
        Dim box = Function(n As String) gv.Controls.Find(n, True).Single()
        box("cbo_select_gnd_net").Text = "GND"
        CType(box("cbo_select_gnd_net"), ComboBox).SelectedIndex = 0
        CType(box("cbo_select_via"), ComboBox).SelectedIndex = 0
        box("txt_spacing_x").Text = "100"
        box("txt_spacing_y").Text = "50"
        CType(box("chk_drc"), CheckBox).Checked = smOnly
        CType(box("chk_sm_only"), CheckBox).Checked = smOnly
        Using New Dialogs()
            gv.Cmd_goClick(Nothing, EventArgs.Empty)
        End Using
        gv.Close()
        Return doc.Vias().Cast(Of MGCPCB.Via)().Where(Function(v) v.X >= 0).Select(Function(v) v.X & "," & v.Y).ToArray()
    End Function

    <Fact>
    Public Sub GoPutsAStaggeredGridOfViasOverTheRouteBorder()
        Assert.Equal({"0,0", "0,50", "100,25", "100,75"}, Go(Design(), False))
    End Sub

    <Fact>
    Public Sub SoldermaskOnlyPutsViasWhereTheTopSoldermaskIs()
        Dim doc = Design()
        doc.Add(New FabricationLayerGfx() With {.Name = "Soldermask", .Side = EPcbSide.epcbSideTop, .Geometry = New Geometry(Rect(-10, -10, 10, 60))})
        doc.Add(New FabricationLayerGfx() With {.Name = "Soldermask", .Side = EPcbSide.epcbSideBottom, .Geometry = New Geometry(Rect(90, 0, 110, 100))})
        Assert.Equal({"0,0", "0,50"}, Go(doc, True))
    End Sub
End Class
