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
        Assert.Contains("D0100P", via_line)
        Assert.Contains("X+001000Y+002000", via_line)
        Assert.Equal("999", lines.Last())
    End Sub
End Class
