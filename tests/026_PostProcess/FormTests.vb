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
        Net(doc, "GND")
        doc.LibraryPadstacks.Add(New Padstack() With {.Name = "VIA20"})
        Form().Cmd_ground_viasClick(Nothing, EventArgs.Empty)
        Dim gv = Post_Process.My.MyProject.Forms.frm_ground_vias
        Assert.Contains("GND", CType(gv.Controls.Find("cbo_select_gnd_net", True).Single(), ComboBox).Items.Cast(Of String)())
        Assert.Contains("VIA20", CType(gv.Controls.Find("cbo_select_via", True).Single(), ComboBox).Items.Cast(Of String)())
        gv.Close()
    End Sub

    <Fact>
    Public Sub LabelImagesSavesAPictureOfEachLabel()
        Design()
        automation_config_path = IO.Path.Combine(IO.Path.GetTempPath(), "cfg_" & Guid.NewGuid().ToString("N")) & "/"
        IO.Directory.CreateDirectory(automation_config_path & "Configure_Field_Names_images")
        Form().Show()
        Form().Lbl_get_label_imagesClick(Nothing, EventArgs.Empty)
        Dim pngs = IO.Directory.GetFiles(automation_config_path & "Configure_Field_Names_images", "*.png")
        Assert.Contains(pngs, Function(f) f.EndsWith("_lbl_create_readme.png"))
    End Sub

    <Fact>
    Public Sub LicenceStopsTheJobsThatReconnect()
        Design()
        Using d As New Dialogs()
            Form().Cmd_create_gerber_setupClick(Nothing, EventArgs.Empty)
            Assert.Equal({"** Error ** No automation licence is available.", "Expedition needs to be running on the design for this portion of the tool to work."}, d.Shown)
        End Using
        Assert.Null(pcbdoc)
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        Dim f = Form()
        f.Show()
        f.Btn_closeClick(Nothing, EventArgs.Empty)
        Assert.True(f.IsDisposed)
    End Sub
End Class
