Imports Design_Info
Imports M = Design_Info.mod_Automation_Module

' Each test makes a design folder and a Design Info file of its own and puts them in place of what the
' part's connect and setup code would have found, behind the document licence check.
Public Class DesignInfoTests
    Implements IDisposable

    Private Shared ReadOnly Fields As String() = {"top_level_bom", "top_level_bom_rev", "component_bom", "component_bom_rev", "assy_drawing", "assy_drawing_rev", "sch_drawing", "sch_drawing_rev", "assy_xref"}
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "di_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly dialogs As New Dialogs()
    Private ReadOnly f As MainForm

    Public Sub New()
        IO.Directory.CreateDirectory(P("Support_Documents"))
        IO.Directory.CreateDirectory(P("setup"))
        IO.File.WriteAllText(P("setup/Design_Info_Setup.txt"), "new_file_save_path" & vbTab & dir & vbCrLf)
        Design_Info.My.MyProject.Forms.MainForm = Nothing
        f = Design_Info.My.MyProject.Forms.MainForm
        ' The connect and setup steps of the form's load are stood in for below.
        RemoveHandler f.Load, AddressOf f.MainFormLoad
        M.design_path = dir & "/"
        M.support_docs_path = P("Support_Documents/")
        M.setup_path = P("setup/")
        M.standalone_file = False : M.new_file = False
        M.pcbdoc = Nothing : M.pcb_running = False : M.vmapp = Nothing : M.vmdoc = Nothing
        M.dct_non_variant_data.Clear() : M.variants.Clear()
        M.dt_variants = Nothing : M.dt_variant_file_data = Nothing
        M.filename = "" : M.design_info_path = "" : M.seed_job_path = "" : M.dbc_config_file = ""
        M.variant_datatable_list.Clear() : M.variant_datatable_list.AddRange(Fields)
        M.border_prop_names.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogs.Dispose()
        Design_Info.My.MyProject.Forms.MainForm = Nothing
        IO.Directory.Delete(dir, True)
        ' Forms left for the finalizer are torn down now, while the test domain still stands.
        GC.Collect() : GC.WaitForPendingFinalizers()
    End Sub

    Private Function P(rel As String) As String
        Return IO.Path.Combine(dir, rel)
    End Function

    Private Function Box(name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Sub Write(rel As String, ParamArray lines As String())
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(P(rel)))
        IO.File.WriteAllLines(P(rel), lines)
    End Sub

    ' A Design Info file in the current format: designer JOHN, PN100 rev B, EAR, variants A1 and A2.
    Private Function InfoFile() As String
        Dim path = P("Support_Documents/PN100_B_Design_Info.txt")
        Write("Support_Documents/PN100_B_Design_Info.txt",
              "<non-variant data>", "reason_for_change" & vbTab & "NEW", "project_num" & vbTab & "P1", "change_num" & vbTab & "C1",
              "network_num" & vbTab & "N1", "activity" & vbTab & "A", "description" & vbTab & "BOARD", "pcb_pn" & vbTab & "PN100",
              "pcb_pn_rev" & vbTab & "B", "pcb_fab_drawing" & vbTab & "FD100", "pcb_fab_drawing_rev" & vbTab & "B",
              "design_files_zip" & vbTab & "Z1", "design_files_zip_rev" & vbTab & "A", "mechanical_designer" & vbTab & "MECH",
              "engineer" & vbTab & "ENG", "coordinator" & vbTab & "COORD", "program_manager" & vbTab & "PM", "pcb_designer" & vbTab & "JOHN",
              "itar_ear" & vbTab & "EAR", "</non-variant data>",
              "<Variant_datatable>",
              String.Join(vbTab, {"A1", "A", "C1", "B", "D1", "C", "S1", "D", "X1"}),
              String.Join(vbTab, {"A2", "A", "C2", "B", "D2", "C", "S2", "D", "X2"}),
              "</Variant_datatable>")
        Return path
    End Function

    ' The file read into the form as the part's load does.
    Private Sub Loaded()
        M.design_info_path = InfoFile()
        f.read_design_info_file()
    End Sub

    Private Function Saved() As String
        Return IO.File.ReadAllText(P("Support_Documents/PN100_B_Design_Info.txt"))
    End Function

    <Fact>
    Public Sub OpenAFileFillsTheFormAndTheVariantGrid()
        ' The file dialog is dismissed: the code then reads the file design_info_path names.
        M.design_info_path = InfoFile()
        f.Cmd_open_a_fileClick(Nothing, EventArgs.Empty)
        Assert.Equal("PN100", Box("pcb_pn").Text)
        Assert.Equal("JOHN", Box("pcb_designer").Text)
        Assert.True(f.rb_ear.Checked)
        Assert.Equal({"A1", "A2"}, M.variants.Keys.ToArray())
        Assert.Equal("D2", M.variants("A2")("assy_drawing"))
        Assert.Equal("File opened.", Box("lbl_status").Text)
        Assert.True(M.standalone_file)
    End Sub

    <Fact>
    Public Sub SaveWritesDesignInfoAndTheDesignConfigurations()
        Loaded()
        M.seed_job_path = P("seed/")
        M.dbc_config_file = "C:\cfg\my.dbc"
        M.border_prop_names.Add("DrawnBy", "pcb_designer")
        M.border_prop_names.Add("DrawingNumber", "sch_drawing")
        Write("borders.ini", "DrawnBy=OLD", "DrawingNumber=OLD", "Other=1")
        Write("setup/Design_Info_Fab.mpnv", "fab master")
        Write("setup/Design_Info_Assy.mpnv", "assy master")
        Write("setup/ACAD_ASSY_DXF.edxf", ".FILE_TYPE DXF", ".OUTPUT_FILE ""x""")
        Write("PCB/Config/keep.txt", "")
        ' The Fab .epcf is missing; the seed's Drawings_ASSY has no .pcf.
        Write("PCB/Drawings_FAB/Config/ExtendedPrint.pcf", ".HEADER pcf", ".PDFFileName ""old""")
        Write("seed/PCB/Drawings_ASSY/Config/ExtendedPrint.epcf", ".HEADER assy")
        For Each cfg In {"VmgrCommon.cfg", "VmgrDxd.cfg", "VmgrExpPCB.cfg"}
            Write("seed/" & cfg, ".HEADER " & cfg, " ..String_Parm ""VAR_NAME"" ""x""", " ..String_Parm ""Rpt_Logfiles_Dir"" ""x""")
        Next
        Write("seed/VmgrLdataGrid.cfg", ".HEADER grid", " ..DBC_CONFIG_FILE ""x""")
        Box("pcb_designer").Text = "MARY"
        Box("pcb_pn").Text = "PN200" ' typed in, not read from the file

        f.Cmd_save_dataClick(Nothing, EventArgs.Empty)

        Assert.Contains("pcb_designer" & vbTab & "MARY", IO.File.ReadAllText(P("Support_Documents/PN200_B_Design_Info.txt")))
        Assert.Equal({"DrawnBy=MARY", "DrawingNumber=S1", "Other=1"}, IO.File.ReadAllLines(P("borders.ini")))
        Assert.Equal("assy master", IO.File.ReadAllText(P("PCB/Drawings_ASSY_A1/Config/Design_Info_ASSY.mpnv")).Trim())
        Assert.Contains(".PROP_NAME ""sch_drawing""", IO.File.ReadAllText(P("PCB/Drawings_ASSY_A1/Config/Design_Info_ASSY.spnv")))
        Assert.Contains("Design_Info_FAB.spnv", IO.File.ReadAllText(P("PCB/Drawings_FAB/Config/propNameVal.txt")))
        Assert.Equal({".HEADER pcf", ".PDFFileName """ & (dir & "/_DATA_FOR_UPLOAD\FAB_DIR_FD100\FD100_B_FAB_DWG.PDF").Replace("\", "\\") & """"},
                     IO.File.ReadAllLines(P("PCB/Drawings_FAB/Config/ExtendedPrint.pcf")))
        Assert.Contains("ExtendedPrint.pcf is missing", dialogs.Captions)
        Assert.Contains("D1_C_ASSY_DWG.PDF", IO.File.ReadAllText(P("PCB/Drawings_ASSY_A1/Config/ExtendedPrint.epcf")))
        Assert.Contains("D2_C_ASSY_DWG.PDF", IO.File.ReadAllText(P("PCB/Drawings_ASSY_A2/Config/ExtendedPrint.epcf")))
        Assert.Equal(".FILE_TYPE DXF", IO.File.ReadAllLines(P("PCB/Config/ACAD_ASSY_DXF.edxf"))(0))
        Assert.Contains("PN200.DXF", IO.File.ReadAllText(P("PCB/Config/ACAD_ASSY_DXF.edxf")))
        Assert.Contains(" ..String_Parm ""VAR_NAME"" ""A1""", IO.File.ReadAllLines(P("VmgrCommon.cfg")))
        Assert.Equal({".HEADER grid", " ..DBC_CONFIG_FILE ""C:\\cfg\\my.dbc"""}, IO.File.ReadAllLines(P("VmgrLdataGrid.cfg")))
        Assert.Contains("Log Files", IO.File.ReadAllText(P("VmgrDxd.cfg")))
        Assert.Contains("PCB\\LogFiles", IO.File.ReadAllText(P("VmgrExpPCB.cfg")))
        ' A missing print file is not written: with the Fab .pcf and A2's .epcf deleted too, none of
        ' the missing ones is made.
        IO.File.Delete(P("PCB/Drawings_FAB/Config/ExtendedPrint.pcf"))
        IO.File.Delete(P("PCB/Drawings_ASSY_A2/Config/ExtendedPrint.epcf"))
        f.update_extended_print_configurations()
        For Each missing In {"FAB/Config/ExtendedPrint.epcf", "FAB/Config/ExtendedPrint.pcf", "ASSY_A1/Config/ExtendedPrint.pcf",
                             "ASSY_A2/Config/ExtendedPrint.epcf", "ASSY_A2/Config/ExtendedPrint.pcf"}
            Assert.False(IO.File.Exists(P("PCB/Drawings_" & missing)), missing)
        Next
    End Sub

    <Fact>
    Public Sub DrawingPropertyNamesAreReadFromTheShippedFabAndAssyFiles()
        ' The setup_files folder that ships beside the exe, as setup_paths finds it.
        M.setup_path = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(MainForm).Assembly.Location), "setup_files") & "/"
        M.de_prop_values.Add("stale", "")
        f.read_de_prop_names()
        Assert.Equal({"pcb_pn", "pcb_pn_rev", "pcb_fab_drawing", "pcb_fab_drawing_rev", "description", "pcb_designer", "engineer", "program_manager",
                      "top_level_bom", "top_level_bom_rev", "assy_drawing", "assy_drawing_rev", "component_bom", "component_bom_rev", "assy_xref"},
                     M.de_prop_values.Keys.ToArray())
        Assert.Empty(dialogs.Captions)
    End Sub

    <Fact>
    Public Sub SaveNeedsThePartNumberAndRevision()
        Loaded()
        Box("pcb_pn_rev").Text = ""
        f.Cmd_save_dataClick(Nothing, EventArgs.Empty)
        Assert.Contains("Missing Data", dialogs.Captions)
        Assert.Contains("pcb_pn_rev" & vbTab & "B", Saved())
    End Sub

    <Fact>
    Public Sub CoverSheetFillsTheTemplateBookmarks()
        Loaded()
        Write("cover.doc", "pcb_pn_sht_1", "top_level_bom_var2", "itar_ear", "description", "unused" & vbTab & "kept")
        dialogs.Answers("Leave Document Open?") = DialogResult.No
        f.do_the_word_file(P("cover.doc"))
        Dim marks = IO.File.ReadAllLines(P("cover.doc")).ToDictionary(Function(l) l.Split(vbTab(0))(0), Function(l) l.Split(vbTab(0))(1))
        Assert.Equal("PN100", marks("pcb_pn_sht_1"))
        Assert.Equal("A2", marks("top_level_bom_var2"))
        Assert.Equal("EAR", marks("itar_ear"))
        Assert.Equal("BOARD", marks("description"))
        Assert.Equal("kept", marks("unused"))
    End Sub

    <Fact>
    Public Sub BottomLayerOfACopiedSchemeTakesTheReferenceColours()
        M.pcbdoc = New MGCPCB.Document() With {.LayerCount = 4}
        Box("pcb_pn").Text = "PN100" : Box("pcb_pn_rev").Text = "B"
        Write("bottom_layer.dcs", "..Trace_Layer_Color (", vbTab & "x 77", "..Pad_Layer_Color (", vbTab & "x 88")
        Write("PCB/Config/a.dcs", "..Trace_Layer_Color (", vbTab & "1 2", vbTab & "3 4", "..Pad_Layer_Color (", vbTab & "5 6", vbTab & "7 8")
        f.set_bottom_layer(P("PCB/Config/a.dcs"), P("bottom_layer.dcs"))
        Assert.Equal({"..Trace_Layer_Color (", vbTab & "1 2", vbTab & "3 77" & vbTab & "!", "..Pad_Layer_Color (", vbTab & "5 6", vbTab & "7 88" & vbTab & "!"},
                     IO.File.ReadAllLines(P("PCB/Config/a.dcs")))
    End Sub

    <Fact>
    Public Sub CopySchemesNeedsTheLayoutEditor()
        f.Cmd_copy_schemesClick(Nothing, EventArgs.Empty)
        Assert.Equal({"Xpedition isn't running . . ."}, dialogs.Captions)
    End Sub

    <Fact>
    Public Sub NetColorsColourPowerNetsByHueAndRfNetsRed()
        Dim doc As New MGCPCB.Document()
        For Each n In {"+5V", "SIG", "-12V", "V_3V3"}
            doc.Add(New MGCPCB.Net() With {.Name = n})
        Next
        doc.Add(New MGCPCB.Net() With {.Name = "ANT", .NetClass = New MGCPCB.NetClass() With {.Name = "RF"}})
        M.pcbdoc = doc
        f.Cmd_net_colorsClick(Nothing, EventArgs.Empty)
        Dim gdc = doc.ActiveView.DisplayControl.Global
        Assert.True(gdc.Item(MGCPCB.EPcbDCGlobalMiscItemsType.epcbDCColorByNet))
        Dim rgb = Function(n As String) {gdc.NetColors(n).Red, gdc.NetColors(n).Green, gdc.NetColors(n).Blue}
        Assert.Equal({255, 0, 0}, rgb("+5V"))
        Assert.Equal({6, 248, 0}, rgb("-12V"))
        Assert.Equal({250, 50, 40}, rgb("ANT"))
        Assert.False(gdc.NetColors.ContainsKey("SIG"))
    End Sub

    <Fact>
    Public Sub NetColorsNeedAnOpenDesign()
        f.Cmd_net_colorsClick(Nothing, EventArgs.Empty)
        Assert.Equal({"No PCB Design!"}, dialogs.Captions)
    End Sub

    <Fact>
    Public Sub NewVariantIsAddedAndSaved()
        Loaded()
        M.standalone_file = True
        f.Cmd_new_variantClick(Nothing, EventArgs.Empty)
        Dim add = Design_Info.My.MyProject.Forms.frm_add_new_variant
        add.top_level_bom.Text = "A3"
        add.assy_dwg.Text = "D3"
        add.Cmd_add_variantClick(Nothing, EventArgs.Empty)
        Assert.Equal({"A1", "A2", "A3"}, M.variants.Keys.ToArray())
        Assert.Contains(String.Join(vbTab, {"A3", "", "", "", "D3", "", "", "", ""}), Saved())
    End Sub

    <Fact>
    Public Sub NewVariantNeedsAnAssemblyNumber()
        Loaded()
        Dim add = Design_Info.My.MyProject.Forms.frm_add_new_variant
        add.Cmd_add_variantClick(Nothing, EventArgs.Empty)
        Assert.Equal({"Blank Assy Number!"}, dialogs.Captions)
        Assert.Equal(2, M.dt_variants.Columns.Count)
    End Sub

    <Fact>
    Public Sub DeleteVariantRemovesTheSelectedColumnWhenConfirmed()
        Loaded()
        f.Show()
        f.dgv_variants.ClearSelection()
        ' Two cells of A1: one click deletes that variant alone.
        f.dgv_variants.Rows(0).Cells(0).Selected = True
        f.dgv_variants.Rows(1).Cells(0).Selected = True
        dialogs.Answer = DialogResult.No
        f.Cmd_delete_variantClick(Nothing, EventArgs.Empty)
        Assert.Equal(2, M.dt_variants.Columns.Count)
        dialogs.Answer = DialogResult.Yes
        f.Cmd_delete_variantClick(Nothing, EventArgs.Empty)
        Assert.Equal({"A2"}, M.dt_variants.Rows.Cast(Of DataRow)().Take(1).SelectMany(Function(r) r.ItemArray).Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub SyncVariantsBetweenTheDesignAndDesignInfo()
        Loaded()
        M.vmapp = New MGCVARIANTGUI.Application()
        M.vmdoc = M.vmapp.VMDocument
        M.vmdoc.PutVariant("A2", "A2", "")
        M.vmdoc.PutVariant("DV", "DV", "")
        f.Cmd_sync_variantsClick(Nothing, EventArgs.Empty)
        Dim sync = Design_Info.My.MyProject.Forms.frm_sync_variants
        sync.lstv_design_info_variants.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "A1").Checked = True
        sync.Cmd_move_leftClick(Nothing, EventArgs.Empty)
        Assert.NotNull(M.vmdoc.FindVariant("A1"))
        sync.lstv_design_variants.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "DV").Checked = True
        sync.Cmd_deleteClick(Nothing, EventArgs.Empty)
        Assert.Null(M.vmdoc.FindVariant("DV"))
        Assert.Equal({"A2", "A1"}, M.vmdoc.Variants().Select(Function(v) v.Name).ToArray())
        ' A2 deleted on the main form while the sync form still lists it: deleting it there too
        ' leaves A1 in Design Info.
        f.Show()
        f.dgv_variants.ClearSelection()
        f.dgv_variants.Rows(0).Cells(1).Selected = True
        f.Cmd_delete_variantClick(Nothing, EventArgs.Empty)
        sync.lstv_design_info_variants.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "A2").Checked = True
        sync.Cmd_deleteClick(Nothing, EventArgs.Empty)
        Assert.Equal({"A1"}, M.dt_variants.Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub MoveRightAddsEachCheckedDesignVariantToDesignInfo()
        Loaded()
        M.vmapp = New MGCVARIANTGUI.Application()
        M.vmdoc = M.vmapp.VMDocument
        For Each v In {"A1", "A2", "DV1", "DV2"}
            M.vmdoc.PutVariant(v, v, "")
        Next
        ' A sync form left open by another test would keep its old lists.
        Design_Info.My.MyProject.Forms.frm_sync_variants = Nothing
        f.Cmd_sync_variantsClick(Nothing, EventArgs.Empty)
        Dim sync = Design_Info.My.MyProject.Forms.frm_sync_variants
        For Each i In sync.lstv_design_variants.Items.Cast(Of ListViewItem)()
            i.Checked = True
        Next
        ' Each add form that opens gets an assembly drawing after its name and is added; a form is
        ' left a few ticks to close before it is looked at again.
        Dim shown As New List(Of String)
        Dim ticks As Integer = 0
        Dim seen As New Dictionary(Of Form, Integer)
        Dim t As New Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ticks += 1
                               For Each a In Application.OpenForms.OfType(Of frm_add_new_variant)().Where(Function(x) x.Visible).ToArray()
                                   If seen.ContainsKey(a) AndAlso ticks - seen(a) < 5 Then Continue For
                                   seen(a) = ticks
                                   shown.Add(a.top_level_bom.Text & "/" & a.assy_dwg.Text)
                                   a.assy_dwg.Text = "D_" & a.top_level_bom.Text
                                   a.Cmd_add_variantClick(Nothing, EventArgs.Empty)
                               Next
                           End Sub
        t.Start()
        sync.Cmd_move_rightClick(Nothing, EventArgs.Empty)
        Dim until = Date.Now.AddSeconds(2)
        While Date.Now < until
            Application.DoEvents()
        End While
        t.Stop() : t.Dispose()
        Assert.Equal({"DV1/", "DV2/"}, shown)
        Assert.Equal({"A1", "A2", "DV1", "DV2"}, M.variants.Keys.ToArray())
        Assert.Contains(String.Join(vbTab, {"DV2", "", "", "", "D_DV2", "", "", "", ""}), Saved())
    End Sub

    <Fact>
    Public Sub SaveKeepsTheAssemblyFoldersAUserWantsToVerify()
        Loaded()
        M.seed_job_path = P("seed/")
        Write("seed/PCB/Drawings_ASSY/seed.txt", "seed")
        ' The un-suffixed folder and A1's own folder, which fails the database check.
        Write("PCB/Drawings_ASSY/Layout/board.dat", "drawing")
        Write("PCB/Drawings_ASSY_A1/A1.MDF", "database")
        Write("PCB/Drawings_ASSY_A1/junk.txt", "")
        dialogs.Answers("Update Title Block?") = DialogResult.No
        f.save_drawing_editor_files()
        Assert.Equal({"Update Title Block?"}, dialogs.Captions)
        Assert.Equal({"drawing"}, IO.File.ReadAllLines(P("PCB/Drawings_ASSY/Layout/board.dat")))
        ' The variant's own database stays (Mono lists the folder's files in a form the .prj name
        ' test can't match, so the .prj is not looked at here).
        Dim mdf = IO.Directory.GetFiles(P("PCB/Drawings_ASSY_A1"), "*.*").Where(Function(x) x.ToLower().EndsWith(".mdf")).ToArray()
        Assert.Equal({"a1.mdf"}, mdf.Select(Function(x) IO.Path.GetFileName(x).ToLower()).ToArray())
        Assert.Equal("database", IO.File.ReadAllText(mdf(0)).Trim())
    End Sub

    <Fact>
    Public Sub AMissingProjectFileClosesTheFormWithoutReadingIt()
        M.flow = "EE"
        f.get_flow(P("missing.prj"))
        Assert.Equal({"Invalid Project File Path"}, dialogs.Captions)
        Assert.Equal("EE", M.flow)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheForm()
        Loaded()
        f.Cmd_clearClick(Nothing, EventArgs.Empty)
        Assert.Equal("", Box("pcb_pn").Text)
        Assert.Equal("", Box("engineer").Text)
        Assert.Equal("", M.design_info_path)
        Assert.Empty(M.variants)
    End Sub

    <Fact>
    Public Sub ItarEarChoiceIsSaved()
        Loaded()
        f.rb_itar.Checked = True
        Assert.Contains("itar_ear" & vbTab & "ITAR", Saved())
    End Sub

    <Fact>
    Public Sub FieldsAreUpperCasedAndNumbersLoseTheirSpaces()
        Box("pcb_designer").Text = "mary ann"
        Box("project_num").Text = "ab 12"
        Assert.Equal("MARY ANN", Box("pcb_designer").Text)
        Assert.Equal("AB12", Box("project_num").Text)
    End Sub

    <Fact>
    Public Sub LeavingThePartNumberCopiesItToTheFabDrawingAndSaves()
        Loaded()
        Box("pcb_pn").Text = "PN200"
        f.pcb_pnLeave(Nothing, EventArgs.Empty)
        Assert.Equal("PN200", Box("pcb_fab_drawing").Text)
        Assert.Contains("pcb_fab_drawing" & vbTab & "PN200", IO.File.ReadAllText(P("Support_Documents/PN200_B_Design_Info.txt")))
    End Sub

    <Fact>
    Public Sub LeavingAFieldSavesIt()
        Loaded()
        Box("engineer").Text = "BOB"
        f.EngineerLeave(Nothing, EventArgs.Empty)
        Assert.Contains("engineer" & vbTab & "BOB", Saved())
    End Sub

    <Fact>
    Public Sub LabelImagesAreWrittenForEachLabel()
        M.automation_config_path = dir & "/"
        f.Show()
        f.Lbl_get_label_imagesClick(Nothing, EventArgs.Empty)
        Dim names = IO.Directory.GetFiles(dir).Select(Function(x) IO.Path.GetFileName(x)).ToArray()
        Assert.Contains(names, Function(n) n.EndsWith("_MainForm_lbl_engineer.png"))
    End Sub
End Class
