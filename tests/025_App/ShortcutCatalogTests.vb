Imports Microsoft.Win32
Imports S = App.Core.ShortcutCatalog

Public Class ShortcutCatalogTests
    Implements IDisposable

    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "shortcuts" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "sub"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(dir, True)
    End Sub

    ' A shell link (.lnk) whose link information points at target.
    Private Sub Link(name As String, target As String)
        Dim path As Byte() = Text.Encoding.Default.GetBytes(target & vbNullChar & vbNullChar)
        Dim b(76 + 28 + path.Length - 1) As Byte
        BitConverter.GetBytes(&H4C).CopyTo(b, 0)
        BitConverter.GetBytes(2).CopyTo(b, 20)
        BitConverter.GetBytes(28 + path.Length).CopyTo(b, 76)
        BitConverter.GetBytes(28).CopyTo(b, 80)
        BitConverter.GetBytes(1).CopyTo(b, 84)
        BitConverter.GetBytes(28).CopyTo(b, 92)
        BitConverter.GetBytes(28 + path.Length - 1).CopyTo(b, 100)
        path.CopyTo(b, 104)
        IO.File.WriteAllBytes(IO.Path.Combine(dir, name), b)
    End Sub

    <Fact>
    Public Sub TheKeyIsTheFolderWithTheVersionMarker()
        Assert.Equal("Client_3_8_1_20190601", S.GetShortcutKey("C:\Distrib\SmartProject\Client_3_8_1_20190601\setup.exe"))
    End Sub

    <Fact>
    Public Sub ScanGroupsTheInstallFoldersShortcutsByVersion()
        Link("setup.exe.lnk", "C:\Distrib\SmartProject\Client_3_8_1_20190601\setup.exe")
        Link("sub\setup.exe (2).lnk", "C:\Distrib\SmartProject\Server_3_8_2_20200115\setup.exe")
        Link("multi.exe.lnk", "C:\Distrib\SmartProject\Client_3_8_1_20190601\multi.exe")
        Link("sub\unins000.lnk", "C:\Distrib\SmartProject\Server_3_8_2_20200115\unins000.exe")
        Link("bqva.exe", "C:\Distrib\SmartProject\Other_3_8_9_20210101\bqva.exe")
        S.InstallPath = dir
        Assert.True(S.ScanShortcutFolders())
        Assert.Equal({"Client_3_8_1_20190601", "Server_3_8_2_20200115"}, S.ShortcutVersions.Keys.ToArray())
        Dim c = S.ShortcutVersions("Client_3_8_1_20190601")
        Assert.Equal("C:\Distrib\SmartProject\Client_3_8_1_20190601\setup.exe", c.setup1)
        Assert.Equal("C:\Distrib\SmartProject\Client_3_8_1_20190601\*.exe", c.setup2)
        Assert.Equal("C:\Distrib\SmartProject\Client_3_8_1_20190601\multi.exe", c.multi)
        Assert.Null(c.unins)
        Assert.Equal("C:\Distrib\SmartProject\Server_3_8_2_20200115\unins000.exe", S.ShortcutVersions("Server_3_8_2_20200115").unins)
    End Sub

    ' A setup shortcut to a program outside the versioned install folders is left out of the scan.
    <Fact>
    Public Sub AShortcutWithoutTheVersionMarkerIsSkipped()
        Link("setup.exe.lnk", "C:\Distrib\SmartProject\Client_3_8_1_20190601\setup.exe")
        Link("sub\setup.exe.lnk", "C:\Tools\setup.exe")
        S.InstallPath = dir
        Assert.True(S.ScanShortcutFolders())
        Assert.Equal({"Client_3_8_1_20190601"}, S.ShortcutVersions.Keys.ToArray())
    End Sub

    <Fact>
    Public Sub AnEmptyInstallFolderFindsNoVersion()
        S.InstallPath = dir
        Assert.False(S.ScanShortcutFolders())
    End Sub

    <Fact>
    Public Sub ExportWritesReplacesAndReadsBack()
        Dim f = IO.Path.Combine(dir, "out.txt")
        IO.File.WriteAllText(f, "old" & vbCrLf & "old")
        Assert.True(S.ExportTextFile("first" & vbCrLf & "second", "", f))
        Assert.Equal(New ArrayList({"first", "second"}), S.ReadLinesToList(f))
    End Sub

    <Fact>
    Public Sub UninstallNamesAreTheSetupKeysWithoutTheirSuffix()
        Dim root = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        Registry.LocalMachine.CreateSubKey(root & "\smartclient_is1").Close()
        Registry.LocalMachine.CreateSubKey(root & "\othertool").Close()
        Try
            Dim names = S.ListUninstallNames()
            Assert.Contains("smartclient", names)
            Assert.DoesNotContain("othertool", names)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(root & "\smartclient_is1")
            Registry.LocalMachine.DeleteSubKeyTree(root & "\othertool")
        End Try
    End Sub

    <Fact>
    Public Sub InstallCountIsTheNumberAfterTheLastColon()
        Dim k = "SOFTWARE\Smart Project\Client Servers"
        Using reg = Registry.LocalMachine.CreateSubKey(k)
            reg.SetValue("", "server:port:12")
        End Using
        Try
            S.LoadInstallPath()
            Assert.Equal(12, S.ShortcutTotal)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Smart Project")
        End Try
    End Sub
End Class
