Imports MGCPCB
Imports Post_Process

Public Class FormTests
    <Fact>
    Public Sub SilkscreenGeneratorsOpenInTheLayoutAndInFablink()
        Design()
        fabapp = New FablinkXEApplication()
        fabdoc = fabapp.ActiveDocument
        Form().Cmd_exp_silkscreen_generatorClick(Nothing, EventArgs.Empty)
        Form().Cmd_fab_silkscreen_generatorClick(Nothing, EventArgs.Empty)
        Assert.Contains("Silkscreen Generator", pcbapp.Gui.CommandsRun)
        Assert.Equal({"Silkscreen Generator"}, fabapp.Gui.CommandsRun)
    End Sub

    <Fact>
    Public Sub PcbVariantDataIsWrittenForEachVariant()
        Dim doc = Design()
        flow = "DX"
        Dim vm = CType(pcbapp.Addins.Item("Variant Manager").Control, MGCVARIANTGUI.AddinControl).VariantGUIApplication
        vm.VMDocument.PutVariant("V1", "", "")
        vm.VMDocument.PutVariant("V2", "", "")
        Using New Dialogs()
            Form().Cmd_ouput_pcb_variant_dataClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Equal({"V1", "V2"}, vm.FXEData.Written)
        Assert.True(output_variants_complete)
        Assert.True(IO.File.Exists(Folder(doc) & "PCB/board.pcb"))
        ' The windows to close stay listed when another file is read afterwards.
        Form().read_design_info_file()
        Assert.Equal({"Variant Manager"}, close_window_name_list.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ExportSourceRadiosSwitchTheJobs()
        Design()
        Form().rb_export_from_fablink.Checked = True
        Assert.True(export_from_fablink)
        Assert.False(export_from_expedition)
        Assert.Equal("Clear Panel", Form().lbl_clear_panel.Text)
        Form().rb_export_from_expedition.Checked = True
        Assert.True(export_from_expedition)
        Assert.Equal("Dimension PCB", Form().lbl_clear_panel.Text)
    End Sub

    <Fact>
    Public Sub PanelHelpExplainsWhatToCheck()
        Using d As New Dialogs()
            Form().Cmd_panel_helpClick(Nothing, EventArgs.Empty)
            Assert.StartsWith("If the Panel Setup Wizard fails", d.Shown.Single())
        End Using
    End Sub
    <Fact>
    Public Sub ReportUploadFilesListsTheExpectedFiles()
        Design()
        Form().Cmd_complete_file_listClick(Nothing, EventArgs.Empty)
        Dim report = Post_Process.My.MyProject.Forms.frm_report_upload_files
        Assert.Contains("ASSY DIR 900", report.txt_file_list_output.Text)
        Assert.Contains("900_B_GENCAD.CAD", report.txt_file_list_output.Text)
        report.Close()
    End Sub

    <Fact>
    Public Sub GroundViasListsTheNetsAndViaPadstacks()
        Dim doc = Design()
        Via(doc, 0, 0, "GND")
        Form().Cmd_ground_viasClick(Nothing, EventArgs.Empty)
        Dim gv = Post_Process.My.MyProject.Forms.frm_ground_vias
        Assert.Contains("GND", CType(gv.Controls.Find("cbo_select_gnd_net", True).Single(), ComboBox).Items.Cast(Of String)())
        Assert.Contains("VIA20", CType(gv.Controls.Find("cbo_select_via", True).Single(), ComboBox).Items.Cast(Of String)())
        gv.Close()
    End Sub

    <Fact>
    Public Sub LabelImagesSavesAPictureOfEachLabel()
        Dim doc = Design()
        doc.LibraryHoles.Add("Rnd 20")
        automation_config_path = IO.Path.Combine(IO.Path.GetTempPath(), "cfg_" & Guid.NewGuid().ToString("N")) & "/"
        IO.Directory.CreateDirectory(automation_config_path & "Configure_Field_Names_images")
        Form().Cmd_add_end_contoursClick(Nothing, EventArgs.Empty)
        Dim pick = Post_Process.My.MyProject.Forms.frm_get_hole_name
        pick.Lbl_get_label_imagesClick(Nothing, EventArgs.Empty)
        pick.Close()
        ' Image.Save keeps the backslash of the part's path in the file name here.
        Assert.NotEmpty(IO.Directory.GetFiles(automation_config_path, "*frm_get_hole_name_lbl_select_hole.png"))
    End Sub

    <Fact>
    Public Sub LicenceStopsTheJobsThatReconnect()
        Design()
        Using d As New Dialogs()
            Form().Cmd_create_gerber_setupClick(Nothing, EventArgs.Empty)
            Assert.Equal({"** Error ** No automation licence is available.", "Expedition needs to be running on the design for this portion of the tool to work."}, d.Shown)
        End Using
        Assert.Null(pcbdoc)
        ' In Fablink mode the job finds the running Fablink, whose document is refused too.
        export_from_expedition = False
        Using d As New Dialogs()
            Form().Cmd_clear_legend_areaClick(Nothing, EventArgs.Empty)
            Assert.Equal({"** Error ** No automation licence is available.", "Fablink needs to be running for the Clear Legend function to work."}, d.Shown)
        End Using
        Assert.Null(fabdoc)
    End Sub
End Class
