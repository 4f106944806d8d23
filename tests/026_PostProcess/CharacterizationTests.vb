Imports MGCPCB
Imports Microsoft.Office.Interop
Imports Post_Process

' The quote sheet's jobs, run on the form without its Load: Load reconnects to the CAD program in its
' own code and stops at the licence.
Public Class CharacterizationTests
    Private Shared Function Sheet() As frm_characterization_input
        Return Post_Process.My.MyProject.Forms.frm_characterization_input
    End Function

    Private Shared Function Box(ByVal name As String, Optional ByVal f As Form = Nothing) As Object
        Return If(f, Sheet()).Controls.Find(name, True).Single()
    End Function

    <Fact>
    Public Sub ProcessFillsTheTemplateAndSavesTheDocAndPdf()
        Design()
        create_verify_directories()
        ' The template as Load downloads it into the fab folder.
        IO.File.WriteAllText(fab_dir_path & "123_A_PCB_CHARACTERIZATION.doc", "")
        Box("txt_designer").Text = "Ann Lee"
        Box("txt_fab_dir").Text = "123"
        Dim open = Word.Document.OpenDocuments.Count
        Using New Dialogs()
            Sheet().Cmd_process_form_to_documentClick(Nothing, EventArgs.Empty)
            Word2PDF(Nothing, Nothing)
        End Using
        ' Neither the sheet nor Word2PDF leaves a Word document open.
        Assert.Equal(open, Word.Document.OpenDocuments.Count)
        For Each ext In {"doc", "pdf"}
            Dim lines = IO.File.ReadAllLines(fab_dir_path & "123_A_PCB_CHARACTERIZATION." & ext)
            Assert.Contains("designer" & vbTab & "Ann Lee", lines)
            Assert.Contains("dir" & vbTab & "123", lines)
        Next
        Assert.Equal("Fab drawing PDF does not exist and has not been added to the Characterizaion PDF file.", Form().lbl_status.Text)
    End Sub

    <Fact>
    Public Sub MinTraceIsTheNarrowestTraceInInches()
        Dim doc = Design()
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        For Each w In {8.0, 5.0, 12.0}
            doc.Add(New Trace() With {.Layer = 1, .Net = Net(doc, "N1"), .Geometry = New Geometry(New Object(,) {{0.0, 100.0}, {0.0, 0.0}, {0.0, 0.0}}, w)})
        Next
        Sheet().Cmd_get_min_traceClick(Nothing, EventArgs.Empty)
        Assert.Equal("0.005", Box("txt_smallest_trace").Text)
        Assert.Equal("Get minimum trace", Box("lbl_get_min_trace").Text)
    End Sub

    <Fact>
    Public Sub DrillDataCountsHolesAndToolsBySize()
        Dim doc = Design()
        For Each name In {"Rnd 10", "Rnd 10", "Rnd 12"}
            doc.PutHole(name)
        Next
        doc.Add(New Hole() With {.Name = "Rnd 125", .DiameterValue = 125, .Plated = False})
        ' Slots are sized by their path and line width, routed contours by their drill; each is listed.
        For Each s In {(True, 40.0, 20.0), (True, 80.0, 30.0), (False, 40.0, 10.0), (False, 50.0, 20.0)}
            Dim slot = doc.Add(New Hole() With {.Name = "Slot", .ShapeType = EPcbShapeType.epcbShapeOblong, .Plated = s.Item1})
            slot.GeometryList.Add(New Geometry(New Object(,) {{0.0, s.Item2}, {0.0, 0.0}, {0.0, 0.0}}, s.Item3))
        Next
        For Each p In {True, False}
            doc.Add(New MGCPCB.Contour() With {.Hole = New Hole() With {.DiameterValue = 62, .Plated = p}})
        Next
        Sheet().Cmd_get_drill_dataClick(Nothing, EventArgs.Empty)
        Assert.Equal("3", Box("txt_pth_qty").Text)
        Assert.Equal("2", Box("txt_pth_tool_qty").Text)
        Assert.Equal("1", Box("txt_npth_qty").Text)
        Assert.Equal(".01", Box("txt_min_hole_size").Text)
        Assert.Equal(".06 X .02   .11 X .03   .062 Plated Mill path   ", Box("txt_pl_slot_sizes").Text)
        Assert.Equal(".05 X .01   .07 X .02   .062 Non-Plated Mill path  ", Box("txt_np_slot_sizes").Text)
        Assert.Equal({"3", "3"}, {Box("txt_pl_slot_qty").Text, Box("txt_np_slot_qty").Text})
    End Sub

    <Fact>
    Public Sub LoadSavedDataPutsTheValuesBackByControlName()
        Design()
        IO.File.WriteAllLines(characterization_data_path, {"txt_designer" & vbTab & "Bob", "txt_smallest_trace" & vbTab & "0.004"})
        Sheet().Cmd_load_saved_dataClick(Nothing, EventArgs.Empty)
        Assert.Equal("Bob", Box("txt_designer").Text)
        Assert.Equal("0.004", Box("txt_smallest_trace").Text)
    End Sub

    <Fact>
    Public Sub SaveDataWritesTheControlsLoadListed()
        Design()
        Using f As New frm_characterization_input()
            ' Load lists the controls to save from characterization_setup_data.txt.
            Dim names = CType(GetType(frm_characterization_input).GetField("control_names", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ArrayList)
            names.AddRange({"txt_designer", "chk_smt", "cbo_board_material"})
            Box("txt_designer", f).Text = "Ann"
            Box("chk_smt", f).Checked = True
            Box("cbo_board_material", f).Text = "FR4"
            Box("txt_date", f).Text = "01JAN26"
            f.Cmd_save_dataClick(Nothing, EventArgs.Empty)
        End Using
        Dim lines = IO.File.ReadAllLines(characterization_data_path)
        Assert.Equal({"cbo_board_material" & vbTab & "FR4", "chk_smt" & vbTab & "1", "txt_designer" & vbTab & "Ann"}, lines.OrderBy(Function(l) l))
    End Sub

    <Fact>
    Public Sub FieldHandlersStoreLockCheckAndHighlight()
        Design()
        Using d As New Dialogs(), f As New frm_characterization_input()
            Box("cbo_cu_thk_all", f).Items.Add("1 oz")
            Box("cbo_cu_thk_all", f).SelectedIndex = 0
            Assert.Equal({"1 oz", "1 oz", "1 oz"}, {f.cu_all, Box("cbo_cu_thk_outer", f).Text, Box("cbo_cu_thk_inner", f).Text})
            Assert.False(Box("cbo_cu_thk_outer", f).Enabled)
            Box("cbo_board_material", f).Items.AddRange({"FR4", "Teflon"})
            Box("cbo_board_material", f).SelectedIndex = 1
            Assert.True(Box("cbo_teflon_material", f).Enabled)
            Assert.Equal("Teflon", f.board_material)
            Box("chk_soldermask", f).Checked = True
            Assert.Equal("None", Box("cbo_soldermask_sides", f).Text)
            Assert.False(Box("cbo_soldermask_sides", f).Enabled)
            ' An empty box turns red, a filled one white, once a handler runs.
            Box("txt_smallest_space", f).Text = "abc"
            Assert.Equal("abc is not a numeric value" & vbCrLf & vbCrLf & "Please input a numeric value.", d.Shown.Single())
            Assert.Equal(Drawing.Color.White, Box("txt_smallest_space", f).BackColor)
            Assert.Equal(Drawing.Color.IndianRed, Box("txt_pth_qty", f).BackColor)
            f.Cmd_min_space_helpClick(Nothing, EventArgs.Empty)
            Assert.StartsWith("There is currently no facility", d.Shown.Last())
            f.Show()
            f.Btn_closeClick(Nothing, EventArgs.Empty)
            Assert.True(f.IsDisposed)
        End Using
    End Sub
End Class
