' Finds program installations and the shortcuts that launch them. ListUninstallNames reads names
' from the machine's Uninstall registry key, and the other readers fill module-wide fields from a
' fixed registry key. RefreshInstallPath must set InstallPath before ScanShortcutFolders walks
' that folder. The scan resolves each matching shortcut to its target and groups the targets by
' the key GetShortcutKey cuts from the target path. Option Compare Text makes InStr, InStrRev and
' "=" ignore case, but String.Replace and the SortedDictionary keys stay case-sensitive.
Option Compare Text

Imports System.IO
Imports Microsoft.Win32

Namespace App.Core
Module ShortcutCatalog

    Public ShortcutTotal As Integer

    Function ListUninstallNames() As List(Of String)

        Dim a As New List(Of String)

        ' Opened read-only; if the key is absent the method returns an empty list.
        Dim reg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", False)

        If Not reg Is Nothing Then

            Dim b() As String = reg.GetSubKeyNames()

            For i = 0 To UBound(b)

                ' Case-insensitive match, but the Replace below is case-sensitive, so "Foo_is1"
                ' becomes "Foo" while "Foo_IS1" is kept unchanged.
                If InStr(b(i), "_is1") > 0 Then

                    Dim c = b(i)

                    c = c.Replace("_is1", "")

                    a.Add(c)


                End If

            Next

            reg.Close()

        End If

        Return a

    End Function

    Public InstallPath As String
    Public LastTarget As String
    Public StatusText As String
    Public ConfigPath As String

    Public DefaultFolder As String

    Public ShortcutNames As New List(Of String)

    Public FoundShortcuts As List(Of String)
    Public ExcludedNames As List(Of String)

    ''' <summary>
    ''' Holds the result of the last ScanShortcutFolders, keyed by GetShortcutKey's result.
    ''' </summary>
    Public ShortcutVersions As New SortedDictionary(Of String, MultiVerse.version)


    Function ScanShortcutFolders() As Boolean

        Dim e = InstallPath

        ' Rebuilt on every call, so entries from a previous scan never survive.
        ShortcutVersions = New SortedDictionary(Of String, MultiVerse.version)()

        ' Only the setup scan creates entries; the later scans only fill entries that already
        ' exist, so their shortcuts are ignored when no setup shortcut shares their key.
        For Each i In Directory.GetFiles(e, "setup*.exe*", SearchOption.AllDirectories)

            Dim d = ResolveShortcutTarget(i)

            Dim a = GetShortcutKey(d)

            If a Is Nothing Then Continue For

            If Not ShortcutVersions.ContainsKey(a) Then
                Dim q As New MultiVerse.version

                q.name = a

                ShortcutVersions.Add(a, q)

            End If

            ' The entry is read, changed and stored back, which keeps the change whether version
            ' is a class or a structure.
            Dim b = ShortcutVersions.Item(a)

            b.setup1 = d

            ' A case-sensitive replace, for example "D:\x\setup.exe" becomes "D:\x\*.exe"; a
            ' target named "Setup.exe" is stored unchanged.
            Dim g = d.Replace("setup.exe", "*.exe")

            b.setup2 = g

            ShortcutVersions.Item(a) = b
        Next

        For Each i In Directory.GetFiles(e, "multi.exe*", SearchOption.AllDirectories)

            Dim d = ResolveShortcutTarget(i)

            Dim a = GetShortcutKey(d)

            If a IsNot Nothing AndAlso ShortcutVersions.ContainsKey(a) Then

                Dim b = ShortcutVersions.Item(a)

                b.multi = d

                ShortcutVersions.Item(a) = b
            End If

        Next

        For Each i In Directory.GetFiles(e, "unins*", SearchOption.AllDirectories)

            Dim d = ResolveShortcutTarget(i)

            Dim a = GetShortcutKey(d)

            If a IsNot Nothing AndAlso ShortcutVersions.ContainsKey(a) Then

                Dim b = ShortcutVersions.Item(a)

                b.unins = d

                ShortcutVersions.Item(a) = b
            End If

        Next

        For Each i In Directory.GetFiles(e, "CyrillicArialNew.ttf", SearchOption.AllDirectories)

            Dim d = ResolveShortcutTarget(i)

            Dim a = GetShortcutKey(d)

            If a IsNot Nothing AndAlso ShortcutVersions.ContainsKey(a) Then

                Dim b = ShortcutVersions.Item(a)

                b.myfont = d

                ShortcutVersions.Item(a) = b
            End If

        Next

        For Each i In Directory.GetFiles(e, "bqva.exe", SearchOption.AllDirectories)

            Dim d = ResolveShortcutTarget(i)

            Dim a = GetShortcutKey(d)

            If a IsNot Nothing AndAlso ShortcutVersions.ContainsKey(a) Then

                Dim b = ShortcutVersions.Item(a)

                b.bqva = d

                ShortcutVersions.Item(a) = b
            End If

        Next

        ' True when at least one setup shortcut produced a key.
        If ShortcutVersions.Count = 0 Then

            Return False

        Else


            Return True

        End If

    End Function


    ''' <summary>
    ''' The path must contain "_3_8_". With the marker at 1-based position 40, b is 34 and the slice
    ''' is characters 20 to 53. The key is the text after the last "\" in that slice, or the whole
    ''' slice if it has none. If the slice does not fit in the path, it returns Nothing.
    ''' </summary>
    Function GetShortcutKey(ByVal a As String) As String

        Dim b = InStr(a, "_3_8_") - 6

        If b < 0 OrElse 20 + b > a.Length Then Return Nothing

        Dim d = a.Substring(20, b)

        b = InStrRev(d, "\")

        Return d.Substring(b)
    End Function


    ''' <summary>
    ''' Uses the Shell's folder view to read the target path of a .lnk file. The stage number
    ''' records how far it got so the error message can show the failing step.
    ''' </summary>
    Function ResolveShortcutTarget(ByVal a As String) As String

        Dim stage As String

        Try

            stage = CStr(1)

            Dim objShell As New Shell32.Shell

            stage = CStr(2)

            a = Path.GetFullPath(a)

            stage = CStr(3)

            Dim objFolder As Object = objShell.NameSpace(Path.GetDirectoryName(a))

            stage = CStr(4)

            Dim Link As Object = objFolder.Items.Item(Path.GetFileName(a))

            stage = CStr(5)

            Dim objShortcut As Shell32.ShellLinkObject = Link.GetLink

            stage = CStr(6)

            Return objShortcut.Path.ToString

        Catch ex As Exception

            ' After the message the function ends without Return, so callers get Nothing.
            ' GetShortcutKey then fails on InStr and InStrRev of Nothing, because both return 0
            ' and b becomes -6.
            MsgBox("Ошибка получения имени файла по ярлыку:" + stage + ": " + ex.Message)

        End Try


    End Function


    Sub LoadInstallPath()

        ' Key opened read-only. LoadInstallPath and RefreshInstallPath both read its default
        ' value.
        Dim reg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Smart Project\Client Servers", False)

        If reg Is Nothing Then

            MsgBox("Путь " + "SOFTWARE\Smart Project\Client Servers" + " ещё не создан. Выполните протоколирование и отладку")
            Exit Sub

        End If

        Try
            Dim s = CStr(reg.GetValue(""))

            ' Takes the text after the last ":" as a number. For example "srv:12" gives InStrRev
            ' 4, then Substring(4) gives "12", so the result is 12. Without a colon the whole
            ' string is converted, and text that is not a number makes CInt throw after Finally
            ' closes the key.
            ShortcutTotal = CInt(s.Substring(InStrRev(s, ":")))
        Finally
            reg.Close()
        End Try


    End Sub

    Sub RefreshInstallPath()

        Dim reg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Smart Project\Client Servers", False)

        If reg Is Nothing Then

            MsgBox("Путь " + "SOFTWARE\Smart Project\Client Servers" + " ещё не создан. Выполните протоколирование и отладку")
            Exit Sub

        End If

        ' ScanShortcutFolders searches below this path.
        InstallPath = CStr(reg.GetValue(""))


        MessageBox.Show("Путь установки: " + InstallPath)

        reg.Close()

    End Sub

    ''' <summary>
    ''' saveText is the destination path and filePath is the text written. When saveText is empty
    ''' the main form's save dialog supplies the path, and a cancelled dialog returns False.
    ''' </summary>
    Function ExportTextFile(ByVal filePath As String, ByVal save_title As String, ByVal saveText As String) As Boolean

        If saveText = "" Then

            Dim Dialog As SaveFileDialog = My.Forms.Main_Form.SaveFileDialog1
            Dialog.FileName = save_title
            Dialog.DefaultExt = "txt"
            Dialog.Title = "Выберите файл сохранения"


            If Dialog.ShowDialog = DialogResult.OK Then

                saveText = Dialog.FileName

            End If

            Dialog = Nothing

        End If

        Dim c As StreamWriter

        If saveText = "" Then
            MsgBox("Ничего не выбрано")

            Return False

        Else

            ' Any existing file is removed, so the output holds exactly one line.
            If File.Exists(saveText) Then
                System.IO.File.Delete(saveText)

            End If

            c = New StreamWriter(saveText, False)

            Try

                c.WriteLine(filePath)
                c.Flush()


            Finally

                If Not c Is Nothing Then

                    c.Dispose()

                End If

            End Try
            Return True

        End If
    End Function

    ''' <summary>
    ''' Reads the named file line by line into a new list. A missing file makes File.OpenText throw
    ''' to the caller.
    ''' </summary>
    Function ReadLinesToList(ByVal FileCheckSum As String) As ArrayList

        Dim lines As New ArrayList

        lines.Clear()


        Using d As StreamReader = File.OpenText(FileCheckSum)

            While Not d.Peek() = -1

                lines.Add(d.ReadLine())

            End While

        End Using

        Return lines

    End Function

End Module
End Namespace
