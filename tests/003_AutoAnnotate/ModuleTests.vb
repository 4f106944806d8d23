Imports Auto_Annotate

Public Class ModuleTests
    ' A folder of its own, written the way the module's paths are (backslashes; MONO_IOMAP maps them).
    Private ReadOnly dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "autoannotate_" & Guid.NewGuid().ToString("N"))).FullName.Replace("/", "\")

    ' Closes every message box the module opens while a test waits on it.
    Private Shared Function Dismisser() As Timer
        Dim d As New Timer With {.Interval = 50}
        AddHandler d.Tick, Sub()
                               For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                   box.Close()
                               Next
                           End Sub
        d.Start()
        Return d
    End Function

    <Fact>
    Public Sub StartStopsAtTheLicenceAndClosesTheForm()
        Dim running = GetObject(, "MGCPCB.ExpeditionPCBApplication.1")
        ' The program's own form: the default instance that setup_paths closes.
        Dim f = Auto_Annotate.My.MyProject.Forms.MainForm
        Using Dismisser()
            f.Show()
        End Using
        Assert.Same(running, pcbapp)
        Assert.True(dxd_running)
        Assert.Null(pcbdoc)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub SetupPathsReadsTheProjectAndSetsItsSnapshotAndLog()
        IO.File.WriteAllLines(dir & "\design.prj", {"KEY Other ""x""", "KEY FrontEndSnapshot ""snap 1"""})
        dxapp = New ViewDraw.Application() With {.ActiveDesign = "board"}
        Dim project As ViewDraw.ProjectData = dxapp.GetProjectData()
        project.ProjectFilePath = dir & "\design.prj"
        pcbdoc = New MGCPCB.Document() With {.FullName = "C:\jobs\a\Pcb\a.pcb"}
        Using Dismisser()
            setup_paths()
        End Using
        Assert.Equal("C:\jobs\a\", path)
        Assert.Equal("board", design_name)
        Assert.Equal("snap1", project.FrontEndSnapshot)
        Assert.Equal(dir & "\auto_annotate_log.txt", log_path)
        Assert.Equal(pcbdoc.ProjectIntegration.ProjectFile, pcb_prj_file)

        log_entry("first")
        log_entry("second")
        Dim lines = IO.File.ReadAllLines(log_path)
        Assert.Equal(2, lines.Length)
        Assert.EndsWith("  second", lines(1))
        Assert.EndsWith("  second" & Environment.NewLine, log.ToString())
    End Sub

    <Fact>
    Public Sub ConstraintManagerIsCreatedUnderTheRunningVersion()
        ' The version get_ver reads from stubs/registry's CurVer (MGCPCB.ExpeditionPCBApplication.1).
        prog_id = 1
        cmapp = Nothing
        load_pcb_ces_and_connect()
        Assert.IsAssignableFrom(Of Ces.Application)(cmapp)
    End Sub

    <Fact>
    Public Sub SnapshotIsNothingWithoutItsKey()
        prj_path = dir & "\plain.prj"
        IO.File.WriteAllLines(prj_path, {"KEY Other ""x"""})
        Assert.Null(get_snapshot())
    End Sub

    <Fact>
    Public Sub FilesAreSavedWholeAndReadBack()
        Dim file = dir & "\notes.txt"
        Assert.True(save_file("old text that is longer", "t", file))
        Assert.True(save_file("a" & vbCrLf & "b", "t", file))
        Assert.Equal(New ArrayList From {"a", "b"}, read_file(file))
        Assert.Equal(New ArrayList From {"", "a", "b"}, read_user_select_file("t", file))
    End Sub
End Class
