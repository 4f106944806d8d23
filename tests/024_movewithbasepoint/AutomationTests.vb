Imports move_with_basepoint

Public Class AutomationTests
    Private Shared ReadOnly dataHome As String = IO.Path.Combine(IO.Path.GetTempPath(), "movewithbasepoint_tests")
    Private Shared ReadOnly versionFile As String = IO.Path.Combine(dataHome, "ObroRix", "Selected_Version.txt")

    Shared Sub New()
        ' LocalApplicationData follows XDG_DATA_HOME under Mono: keep Selected_Version.txt in a folder of our own.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", dataHome)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(versionFile))
    End Sub

    ' Closes every message box the module opens while a test waits on it.
    Private Shared Function Dismisser() As Timer
        Dim d As New Timer With {.Interval = 50}
        AddHandler d.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList().ForEach(Sub(x) x.Close())
        d.Start()
        Return d
    End Function

    Private Shared Sub AssertEnd(l As line2, x As Double, y As Double)
        Assert.Equal(x, l.x2, 9)
        Assert.Equal(y, l.y2, 9)
        Assert.Equal(x - l.x1, l.Vector.x, 9)
        Assert.Equal(y - l.y1, l.Vector.y, 9)
    End Sub

    <Fact>
    Public Sub LineVectorOperationsMoveItsEndPoint()
        Dim l As New line2(0, 0, 3, 4)
        l.calc_vector()
        Assert.Equal(5, l.length)
        l.scale_vector(2)
        l.set_x2y2()
        AssertEnd(l, 6, 8)
        Assert.Equal(5, l.length)
        l.rotate_vector_90()
        AssertEnd(l, -8, 6)
        l.rotate_vector_180()
        AssertEnd(l, 8, -6)
        l.rotate_vector_270()
        AssertEnd(l, -6, -8)
        l.move(1, 2)
        AssertEnd(l, -5, -6)
    End Sub

    <Fact>
    Public Sub LineRotatesByAnAngleAboutItsStart()
        Dim l As New line2(1, 1, 3, 1)
        l.rotate_vector(90)
        AssertEnd(l, 1, 3)
        Assert.Equal(2, l.length, 9)
        l.rotate_vector(0)
        AssertEnd(l, 1, 3)
    End Sub

    <Fact>
    Public Sub VersionAndLauncherComeFromTheSelectedVersionFile()
        IO.File.WriteAllLines(versionFile, {"id" & vbTab & "3", "mglaunch_path" & vbTab & "/opt/cad/mglaunch.exe", "id" & vbTab & "7"})
        get_id_and_mglaunch()
        Assert.Equal(7, prog_id)
        Assert.Equal("/opt/cad/mglaunch.exe", mglaunch_path)
    End Sub

    <Fact>
    Public Sub WithoutTheFileAMissingRegistryKeyStopsTheStart()
        IO.File.Delete(versionFile)
        proceed = True
        Using Dismisser()
            get_id_and_mglaunch()
        End Using
        Assert.Equal(-1, prog_id)
        Assert.False(proceed)
    End Sub

    <Fact>
    Public Sub StartConnectsToTheRunningProgramAndStopsAtTheLicence()
        IO.File.WriteAllLines(versionFile, {"id" & vbTab & "2"})
        Dim running = GetObject(, "MGCPCB.ExpeditionPCBApplication.2")
        proceed = True
        Using d = Dismisser(), f As New Main_Form()
            f.Show()
            Assert.Same(running, app)
            Assert.Null(doc)
            Assert.False(proceed)
            Assert.False(pcb_running)
        End Using
    End Sub

    <Fact>
    Public Sub FilesAreSavedWholeAndReadBack()
        Dim file = IO.Path.Combine(dataHome, "notes.txt")
        Assert.True(save_file("old text that is longer", "t", file))
        Assert.True(save_file("a" & vbCrLf & "b", "t", file))
        Assert.Equal(New ArrayList From {"a", "b"}, read_file(file))
        Assert.Equal(New ArrayList From {"", "a", "b"}, read_user_select_file("t", file))
    End Sub
End Class
