' Holds the shared session state for automating a running host PCB application, plus text-file
' helpers used elsewhere in the program. InitializeSession first runs LoadConfiguration, which
' fills ConfigVersion and ConfigName from a settings file under a special folder. When the file
' yields no name, or a particular version value, it falls back to registry keys. Only then does it
' attach to the host, because the second attach attempt builds its class name from ConfigVersion.
' The attached application and document live in public fields that ReleaseSession clears. The file
' helpers read lines into ArrayLists and write text, using Main_Form's dialogs when no file name
' is given.
Imports System.IO
Imports Microsoft.Win32

Namespace App.Holders
    Partial Module HostSession
        ''' <summary>
        ''' Set by InitializeSession through GetObject with an empty path, which attaches to an
        ''' already running instance rather than starting a new one.
        ''' </summary>
        Public HostApplication As MGCPCB.Application
        ''' <summary>
        ''' Left as Nothing when both attach attempts fail or GetDocumentType rejects the document,
        ''' so callers should test it before use.
        ''' </summary>
        Public ActiveDocument As MGCPCB.Document
        Public HostGui As MGCPCB.Gui
        Public LoadFailed As Boolean
        Public ErrorMessage As String
        Public LastStatus As String
        Public StatusText As String
        Public StartupFailed As Boolean
        Public ConfigVersion As Integer
        Public ConfigName As String
        Public ConfigPath As String
        Public AppDataPath As String

        Public Sub InitializeSession()
            ' Runs first because the fallback attach below appends ConfigVersion to its class
            ' name.
            LoadConfiguration()
            ' Any exception from attaching or reading the active document is swallowed here, so
            ' the versioned attempt below still runs.
            Try
                HostApplication = CType(GetObject(, StringResource.ReadString(320)), MGCPCB.Application)
                ActiveDocument = HostApplication.ActiveDocument
                If GetDocumentType(ActiveDocument) <> ResourceReader.ReadInt32(1736) Then
                    ActiveDocument = Nothing
                End If
            Catch ex As Exception
            End Try
            If ActiveDocument Is Nothing Then
                Try
                    ' The class name is a resource prefix followed by the version digits; for
                    ' example, a ConfigVersion of 7 appends "7".
                    HostApplication = CType(GetObject(, StringResource.ReadString(383) & ConfigVersion.ToString()), MGCPCB.Application)
                    ActiveDocument = HostApplication.ActiveDocument
                    If GetDocumentType(ActiveDocument) <> ResourceReader.ReadInt32(1740) Then
                        ActiveDocument = Nothing
                    End If
                Catch ex As Exception
                End Try
            End If
            ' Reaching here with no document means neither attempt produced an accepted one. The
            ' flag then comes from a resource value, and LoadFailed is left untouched on this
            ' path.
            If ActiveDocument Is Nothing Then
                StartupFailed = CBool(ResourceReader.ReadInt32(1744))
                Exit Sub
            End If
            LoadFailed = CBool(ResourceReader.ReadInt32(1748))
        End Sub

        Public Sub ReleaseSession()
            ActiveDocument = Nothing
            HostApplication = Nothing
        End Sub

        Public Sub LoadConfiguration()
            Dim lines As New ArrayList()
            ' These values are reset on every call so nothing from an earlier load survives.
            ' ConfigPath stays empty when the folder is missing, which skips file parsing
            ' entirely.
            ConfigPath = ""
            ConfigVersion = ResourceReader.ReadInt32(1752)
            ConfigName = ""
            AppDataPath = Environment.GetFolderPath(CType(ResourceReader.ReadInt32(1756), Environment.SpecialFolder)) & StringResource.ReadString(448)
            If Directory.Exists(AppDataPath) Then
                ConfigPath = AppDataPath & StringResource.ReadString(467)
            End If
            If ConfigPath <> "" Then
                If File.Exists(ConfigPath) Then
                    lines = ReadLines(ConfigPath)
                    ' Each line that contains the separator is split. One part is compared against
                    ' two key strings, and another part is stored as the value. A non-numeric
                    ' version value makes CInt throw, and that exception escapes
                    ' InitializeSession, since LoadConfiguration runs outside its Try blocks.
                    For index As Integer = ResourceReader.ReadInt32(1768) To lines.Count - ResourceReader.ReadInt32(1764) Step ResourceReader.ReadInt32(1812)
                        If InStr(CStr(lines(index)), StringResource.ReadString(510), CType(ResourceReader.ReadInt32(1772), CompareMethod)) > ResourceReader.ReadInt32(1776) Then
                            Dim parts() As String = Split(CStr(lines(index)), StringResource.ReadString(510), ResourceReader.ReadInt32(1780), CType(ResourceReader.ReadInt32(1784), CompareMethod))
                            If parts(ResourceReader.ReadInt32(1788)) = StringResource.ReadString(513) Then
                                ConfigVersion = CInt(parts(ResourceReader.ReadInt32(1796)))
                            End If
                            If parts(ResourceReader.ReadInt32(1800)) = StringResource.ReadString(518) Then
                                ConfigName = parts(ResourceReader.ReadInt32(1808))
                            End If
                        End If
                    Next
                End If
            End If
            ' Machine settings supply the version and user settings supply the name. Both run
            ' together even when only one of the two conditions holds.
            If ConfigVersion = ResourceReader.ReadInt32(1816) Or ConfigName = "" Then
                LoadMachineSettings()
                LoadUserSettings()
            End If
        End Sub

        Public Sub LoadMachineSettings()
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(StringResource.ReadString(545), CBool(ResourceReader.ReadInt32(1828)))
            If key Is Nothing Then
                Call MsgBox(StringResource.ReadString(656) & StringResource.ReadString(828) & StringResource.ReadString(915), CType(ResourceReader.ReadInt32(1832), MsgBoxStyle), Nothing)
                StartupFailed = CBool(ResourceReader.ReadInt32(1836))
                Exit Sub
            End If
            Dim keyValue As String = CStr(key.GetValue(""))
            ' The version is the text after the separator occurrence that InStrRev finds.
            ' Substring treats InStrRev's 1-based position as a 0-based start, so a one-character
            ' separator at position 4 of a six-character value gives the last two characters. If
            ' no separator is found, InStrRev returns 0 and the whole value is parsed.
            ConfigVersion = CInt(keyValue.Substring(InStrRev(keyValue, StringResource.ReadString(990), ResourceReader.ReadInt32(1840), CType(ResourceReader.ReadInt32(1844), CompareMethod))))
            key.Close()
        End Sub

        Public Sub LoadUserSettings()
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(StringResource.ReadString(993), CBool(ResourceReader.ReadInt32(1848)))
            If key Is Nothing Then
                Call MsgBox(StringResource.ReadString(656) & StringResource.ReadString(828) & StringResource.ReadString(915), CType(ResourceReader.ReadInt32(1852), MsgBoxStyle), Nothing)
                StartupFailed = CBool(ResourceReader.ReadInt32(1856))
                Exit Sub
            End If
            ' If the key is missing, the message box above is shown instead and ConfigName keeps
            ' whatever LoadConfiguration left.
            ConfigName = CStr(key.GetValue(""))
            key.Close()
        End Sub

        Function ReadLines(fileName As String) As ArrayList
            Dim result As New ArrayList()
            result.Clear()
            Using reader As StreamReader = File.OpenText(fileName)
                While reader.EndOfStream <> CBool(ResourceReader.ReadInt32(1948))
                    Dim index As Integer = result.Add(reader.ReadLine())
                End While
            End Using
            Return result
        End Function

        ''' <summary>
        ''' An empty fileName opens Main_Form's open dialog. If the dialog result doesn't match the
        ''' expected value, fileName stays empty and an empty list is returned. When a file is read,
        ''' an empty string is added at index 0 first, so the first file line sits at index 1,
        ''' unlike ReadLines.
        ''' </summary>
        Public Function PickAndReadLines(filter As String, fileName As String) As ArrayList
            Dim result As New ArrayList()
            If fileName = "" Then
                My.Forms.Main_Form.dlg_open.Filter = filter
                fileName = ""
                If My.Forms.Main_Form.dlg_open.ShowDialog() = ResourceReader.ReadInt32(1956) Then
                    fileName = My.Forms.Main_Form.dlg_open.FileName
                End If
            End If
            If fileName <> "" Then
                result.Clear()
                Dim firstIndex As Integer = result.Add("")
                Using reader As StreamReader = File.OpenText(fileName)
                    While reader.EndOfStream <> CBool(ResourceReader.ReadInt32(1964))
                        result.Add(reader.ReadLine())
                    End While
                End Using
            End If
            Return result
        End Function

        ''' <summary>
        ''' Returns False only when no name is passed and the save dialog yields none. An existing
        ''' file is deleted before writing, and both the writer's append flag and the returned value
        ''' come from resource values.
        ''' </summary>
        Public Function SaveTextFile(text As String, filter As String, ByVal fileName As String) As Boolean
            If fileName = "" Then
                With My.Forms.Main_Form.dlg_save
                    .Filter = filter
                    .FileName = ""
                    .DefaultExt = StringResource.ReadString(1587)
                    .Title = StringResource.ReadString(1596)
                    If .ShowDialog() = ResourceReader.ReadInt32(1972) Then
                        fileName = .FileName
                    End If
                End With
            End If
            If fileName = "" Then
                Return False
            End If
            If File.Exists(fileName) Then
                File.Delete(fileName)
            End If
            Using writer As New StreamWriter(fileName, CBool(ResourceReader.ReadInt32(1976)))
                writer.Write(text)
                writer.Close()
            End Using
            Return CBool(ResourceReader.ReadInt32(1980))
        End Function

    End Module
End Namespace
