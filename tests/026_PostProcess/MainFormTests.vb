Imports MGCPCB
Imports Post_Process

Public Class MainFormTests
    <Fact>
    Public Sub CreateVerifyDirectoriesMakesTheUploadFolders()
        Dim doc = Design()
        Form().Cmd_create_verify_directoriesClick(Nothing, EventArgs.Empty)
        Dim upload = Folder(doc) & "_DATA_FOR_UPLOAD/"
        Assert.True(IO.Directory.Exists(upload & "ASSY_DIR_900"))
        Assert.True(IO.Directory.Exists(upload & "FAB_DIR_800/Gerber"))
        Assert.True(IO.Directory.Exists(upload & "SCH_DIR_700"))
        Assert.True(IO.Directory.Exists(upload & "DESIGN_DIR_123"))
    End Sub

    <Fact>
    Public Sub StartSumsTheBoardThicknessInInches()
        ' What setup does once it has connected, on a design in microns.
        Dim doc = Design()
        doc.CurrentUnit = EPcbUnit.epcbUnitUM
        For Each t In {35.0, 1504.8, 35.0}
            doc.LayerStackList.Add(New LayerObject() With {.Thickness = t})
        Next
        get_board_thickness()
        Assert.Equal(0.062, board_thickness, 4)
    End Sub

    <Fact>
    Public Sub ExportIpc356WritesTheViasOfEachNet()
        Dim doc = Design()
        Via(doc, 100, 200, "GND")
        Using New Dialogs()
            Form().Cmd_export_ipcd356Click(Nothing, EventArgs.Empty)
        End Using
        Dim lines = IO.File.ReadAllLines(Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/123_A.IPC356")
        Assert.Equal("P  NUM   123", lines.First(Function(l) l.StartsWith("P  NUM")))
        Dim via_line = lines.Single(Function(l) l.StartsWith("317"))
        Assert.Contains("VIA", via_line)
        Assert.Contains("D 100PA00", via_line)
        Assert.Contains("X+001000Y+002000", via_line)
        Assert.Equal("999", lines.Last())
    End Sub

    <Fact>
    Public Sub ZipEntireDesignPacksTheDesignFolder()
        Dim doc = Design()
        ' The part runs 7za from its exe's folder, here the test runner's.
        Dim exe = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "7za")
        If Not IO.File.Exists(exe) Then IO.File.Copy("/usr/bin/7za", exe)
        IO.File.WriteAllText(Folder(doc) & "PCB/board.pcb", "design")
        Using New Dialogs()
            Form().Cmd_zip_designClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Equal("Zip All Design Files is complete.", Form().lbl_status.Text)
        ' On a busy machine 7za may still be writing after the job's own wait.
        Dim names As New List(Of String)
        For i = 1 To 60
            Try
                Using zip = Ionic.Zip.ZipFile.Read(Folder(doc) & "_DATA_FOR_UPLOAD/DESIGN_DIR_123/123-999_A_DESIGN_FILES.ZIP")
                    names.AddRange(zip.EntryFileNames)
                End Using
                Exit For
            Catch ex As Exception
                Threading.Thread.Sleep(500)
            End Try
        Next
        Assert.Contains("PCB/board.pcb", names)
        Assert.Contains("Support_Documents/123_Design_Info.txt", names)
        Assert.Null(pcbdoc)
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainForm()
        Dim f = Form()
        f.Btn_closeClick(Nothing, EventArgs.Empty)
        Assert.True(f.IsDisposed)
    End Sub
End Class

Public Class OutputTests
    ' The user's Gerber plot setup: where the engine writes.
    Private Shared Sub GerberSetup()
        IO.Directory.CreateDirectory(pcb_config_path)
        IO.File.WriteAllText(pcb_config_path & "GerberPlot.egpf", ".GerberOutputDir """ & gerber_path.Replace("\", "\\") & """" & vbLf)
    End Sub

    <Fact>
    Public Sub OutputGerberWritesALayerFileEachAndCleansUp()
        Dim doc = Design(layers:=2)
        create_verify_directories()
        GerberSetup()
        Using New Dialogs()
            Form().Cmd_fab_output_gerberClick(Nothing, EventArgs.Empty)
        End Using
        Dim files = IO.Directory.GetFiles(Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/Gerber").Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
        Assert.Equal({"L1.gdo", "L2.gdo"}, files)
        Assert.StartsWith("Gerber Generation is complete", Form().lbl_status.Text)
    End Sub

    <Fact>
    Public Sub OutputOdbAndGencadWriteTheJobAndTheGencadFile()
        Dim doc = Design()
        doc.PutComponent("CELL_A", 0, 100, 100, 0, "U1", "PN1")
        Using d As New Dialogs()
            Form().Cmd_output_odbClick(Nothing, EventArgs.Empty)
            Assert.Empty(d.Shown)
        End Using
        Dim fab = Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/"
        Assert.True(IO.File.Exists(fab & "123_A_odb_pcb.tgz"))
        Assert.False(IO.Directory.Exists(fab & "123_A_odb_pcb"))
        Assert.Contains("COMPONENT U1", IO.File.ReadAllText(fab & "123_A_GENCAD.CAD"))
        Assert.False(IO.File.Exists(Folder(doc) & "_DATA_FOR_UPLOAD/ASSY_DIR_900/gencad.cad"))
        Assert.Contains(".OutputJobName ""123_A_odb_pcb""", IO.File.ReadAllText(pcb_config_path & "ODBSetup.eocf"))
    End Sub

    <Fact>
    Public Sub ReadmeWithoutNotesListsTheOutputFilesInThePdf()
        Dim doc = Design(layers:=2)
        create_verify_directories()
        GerberSetup()
        Using New Dialogs()
            Form().Cmd_fab_output_gerberClick(Nothing, EventArgs.Empty)
        End Using
        IO.File.WriteAllText(gerber_path & "123_A_Drill_ThruHole.ncd", "M48")
        Using d As New Dialogs(DialogResult.No)
            Form().Cmd_create_readmeClick(Nothing, EventArgs.Empty)
            Assert.Equal("", String.Join("|", d.Shown.Skip(1)))
        End Using
        Dim pdf = IO.File.ReadAllText(Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/123_A_FAB_README.PDF")
        Assert.Contains("PCB 123 Rev A", pdf)
        Assert.Contains("L1.gdo", pdf)
    End Sub

    <Fact>
    Public Sub ReadmeWithNotesOpensTheInstructionsForm()
        Design()
        Using New Dialogs(DialogResult.Yes)
            Form().Cmd_create_readmeClick(Nothing, EventArgs.Empty)
        End Using
        Assert.True(Post_Process.My.MyProject.Forms.frm_readme_special_instructions.Visible)
        Post_Process.My.MyProject.Forms.frm_readme_special_instructions.Close()
    End Sub

    <Fact>
    Public Sub ZipFabricationFilesPacksGerberDrillReadmeIpcAndDrawing()
        Dim doc = Design()
        create_verify_directories()
        For Each name In {gerber_path & "L1.gdo", gerber_path & "x.ncd", fab_dir_path & "123_A_FAB_README.PDF", fab_dir_path & "123_A.IPC356", fab_dir_path & "800_C_FAB_DWG.PDF"}
            IO.File.WriteAllText(name, "data")
        Next
        Using New Dialogs()
            Form().Cmd_zip_output_filesClick(Nothing, EventArgs.Empty)
        End Using
        Using zip = Ionic.Zip.ZipFile.Read(Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/123_A_FABRICATION_FILES.ZIP")
            Assert.Equal({"123_A.IPC356", "123_A_FAB_README.PDF", "800_C_FAB_DWG.PDF", "L1.gdo", "x.ncd"}, zip.EntryFileNames.OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ZipFabricationFilesStopsWithoutTheReadme()
        Dim doc = Design()
        create_verify_directories()
        Using d As New Dialogs()
            Form().Cmd_zip_output_filesClick(Nothing, EventArgs.Empty)
            Assert.StartsWith("Readme file is missing", d.Shown.First())
        End Using
        Assert.False(IO.File.Exists(Folder(doc) & "_DATA_FOR_UPLOAD/FAB_DIR_800/123_A_FABRICATION_FILES.ZIP"))
    End Sub
End Class
