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
    <Fact>
    Public Sub GoPutsAStaggeredGridOfViasOverTheRouteBorder()
        Dim doc = Design()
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
        CType(box("chk_drc"), CheckBox).Checked = False
        Using New Dialogs()
            gv.Cmd_goClick(Nothing, EventArgs.Empty)
        End Using
        gv.Close()
        Dim placed = doc.Vias().Cast(Of MGCPCB.Via)().Where(Function(v) v.X >= 0).Select(Function(v) v.X & "," & v.Y).ToArray()
        Assert.Equal({"0,0", "0,50", "100,25", "100,75"}, placed)
    End Sub
End Class
