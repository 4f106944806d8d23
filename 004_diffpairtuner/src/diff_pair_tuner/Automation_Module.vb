' Holds the shared connection state for a PCB editor automation session and the helpers around it.
' MGCPCB_Connect first calls get_id_and_mglaunch to fill prog_id and mglaunch_path from a settings
' file or the registry. It then binds to a running editor, trying the generic ProgID before the
' versioned one, and keeps the active document only if licenseDoc returns 1. Success sets
' pcb_running, which lets setup_paths derive the design folder from doc, so setup_paths should
' follow a successful connect. The remaining helpers read and write text files, size folders,
' fetch the Windows user name and publish x coordinate changes through an event.
Imports MGCPCB
Imports Microsoft.VisualBasic

Namespace diff_pair_tuner
    Public Module mod_Automation_Module

        ''' <summary>
        ''' MGCPCB_Connect fills app and doc, and MGCPCB_Disconnect clears them; every caller of the
        ''' module shares them.
        ''' </summary>
        Public app As MGCPCB.Application
        Public doc As MGCPCB.Document
        Public gui As MGCPCB.Gui

        Public go_run As Boolean
        ''' <summary>
        ''' Set True only after MGCPCB_Connect keeps a licensed document; while it is False,
        ''' setup_paths skips the design-folder step.
        ''' </summary>
        Public pcb_running As Boolean

        Public bin_path As String
        Public support_docs_path As String
        ''' <summary>
        ''' Design folder with its trailing backslash, derived from doc.FullName in setup_paths.
        ''' </summary>
        Public path As String

        'commands
        Public set_filename As Integer

        ''' <summary>
        ''' MGCPCB_Connect sets this False when no licensed document could be kept.
        ''' </summary>
        Public proceed As Boolean

        ''' <summary>
        ''' -1 means unknown; otherwise it is the version number appended to the ProgID when binding
        ''' to a specific editor version.
        ''' </summary>
        Public prog_id As Integer
        Public mglaunch_path As String
        Public version_set_path As String
        Public local_app_data As String

        Public Sub setup_paths()

            If pcb_running = True Then
                path = doc.FullName
                ' InStrRev is 1-based, so for C:\job\board.pcb it returns 7, and Substring(0, 7)
                ' keeps C:\job\ with its separator, so support_docs can be appended directly.
                path = path.Substring(0, InStrRev(path, "\"))
                support_docs_path = path & "support_docs"
                If Not IO.Directory.Exists(support_docs_path) Then
                    Dim di As IO.DirectoryInfo = IO.Directory.CreateDirectory(support_docs_path)
                End If
            End If

            ' Set whether or not a document is open, relative to the executable's folder.
            bin_path = System.Windows.Forms.Application.StartupPath & "\bin"

        End Sub

        Public Sub MGCPCB_Connect()
            ' Must run first because the versioned fallback below needs prog_id.
            Call get_id_and_mglaunch()

            'bind to already running instance of PCB Editor
            Try
                ' GetObject with an empty path attaches only to an already running instance; if
                ' none is found it throws, and the empty Catch leaves doc Nothing for the next
                ' attempt.
                app = DirectCast(GetObject(, "MGcPCB.ExpeditionPCBApplication"), MGCPCB.Application)
                doc = app.ActiveDocument
                ' Any result other than 1 from the license handshake discards the document, so an
                ' unlicensed document is treated the same as no editor.
                If (licenseDoc(doc) <> 1) Then
                    doc = Nothing
                End If
            Catch ex As Exception

            End Try

            'try specific versioin
            If doc Is Nothing Then
                Try
                    ' Retries with the version-specific ProgID; for example, prog_id 7 appends the
                    ' suffix .7.
                    app = DirectCast(GetObject(, "MGcPCB.ExpeditionPCBApplication." & prog_id.ToString), MGCPCB.Application)
                    doc = app.ActiveDocument
                    If (licenseDoc(doc) <> 1) Then
                        doc = Nothing
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Reports failure through proceed and leaves pcb_running unchanged.
            If doc Is Nothing Then
                proceed = False
                Exit Sub
            End If

            pcb_running = True

        End Sub

        Public Sub MGCPCB_Disconnect()
            doc = Nothing
            app = Nothing
        End Sub

        ''' <summary>
        ''' Resets the three settings, prefers values from a per-user version_setting.txt, and falls
        ''' back to the registry when either value is missing.
        ''' </summary>
        Public Sub get_id_and_mglaunch()
            Dim arr_temp As New ArrayList
            version_set_path = ""
            prog_id = -1
            mglaunch_path = ""

            ' The settings file is looked for only if this per-user folder exists; otherwise
            ' version_set_path stays empty and the registry lookup runs.
            local_app_data = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\Mentor_Graphics_DxDesigner_Software"

            If (System.IO.Directory.Exists(local_app_data)) Then
                version_set_path = local_app_data & "\version_setting.txt"
            End If

            '
            'first check for version_setting.txt
            '
            If (version_set_path <> "") Then

                If (IO.File.Exists(version_set_path)) Then

                    'if there is version setting file here
                    arr_temp = read_file(version_set_path)

                    Dim x As Integer
                    For x = 0 To arr_temp.Count - 1

                        ' Lines are key|value pairs, and lines without a pipe are ignored; a later
                        ' duplicate key overwrites an earlier one. For example, prog_id|7 sets
                        ' prog_id to 7, while prog_id|x resets it to -1.
                        If InStr(arr_temp(x), "|") > 0 Then

                            Dim arr_split() = Split(arr_temp(x), "|")

                            If arr_split(0) = "prog_id" Then
                                If Not Integer.TryParse(arr_split(1), prog_id) Then prog_id = -1
                            End If

                            If arr_split(0) = "mglaunch_path" Then
                                mglaunch_path = arr_split(1)
                            End If

                        End If

                    Next x

                End If

            End If

            ' If either value is missing, both registry lookups run, and they may overwrite a
            ' value the file did supply.
            If (prog_id = -1 Or mglaunch_path = "") Then

                '
                'we are here because there is no version_setting.txt file or a corrupted file
                '
                System.Diagnostics.Debug.Print("no version_setting file or corrupted file")

                Call get_ver()
                Call get_mglaunch()

            Else

                '
                'we are here because there is a version_setting file with version
                'setting parameters
                '
                System.Diagnostics.Debug.Print("version_setting file found with parameters")

            End If

        End Sub

        Public Sub get_ver()
            'access registry to find latest version id
            Dim regkey As Microsoft.Win32.RegistryKey
            Dim regValue As Object
            Dim t As String
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Classes\CLSID\{71E21BF2-7D60-11d6-B0C4-00500401E775}\ProgID", False)
            If regkey IsNot Nothing Then
                regValue = regkey.GetValue("")
                t = regValue
                ' InStrRev gives the 1-based position of the last dot, which equals the 0-based
                ' index just past it: for A.B.7 it returns 4, Substring(4) yields 7, and the
                ' assignment converts that to Integer.
                prog_id = t.Substring(InStrRev(t, ".")) 'this will give us exactly what version we found installed
                regkey.Close()
            End If
        End Sub

        Public Sub get_mglaunch()
            'access registry to get path to mglaunch.exe
            Dim regkey As Microsoft.Win32.RegistryKey
            Dim regValue As Object
            ' Reads the default value of the open command registered for mglaunch.exe; if the key
            ' is absent, mglaunch_path stays empty.
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Applications\mglaunch.exe\shell\open\command", False)
            If regkey IsNot Nothing Then
                regValue = regkey.GetValue("")
                mglaunch_path = regValue
                regkey.Close()
            End If
        End Sub

        ''' <summary>
        ''' Sums file lengths in bytes and recurses into subfolders when bRecursive is True; a
        ''' general error returns 0 for that folder, so an unreadable subfolder adds nothing while
        ''' its siblings are still counted.
        ''' </summary>
        Public Function DirectorySize( _
        ByVal sPath As String, _
        ByVal bRecursive As Boolean) As Double

            Try
                Dim di As New IO.DirectoryInfo(sPath)
                Dim fi As IO.FileInfo
                Dim diSub As IO.DirectoryInfo
                Dim nDirectoryCount As Long = 0
                Dim nDirectorySize As Double = 0
                For Each fi In di.GetFiles()
                    nDirectorySize = nDirectorySize + fi.Length
                Next
                If bRecursive Then
                    For Each diSub In di.GetDirectories()
                        nDirectorySize = nDirectorySize + DirectorySize( _
                            diSub.FullName, True)
                        nDirectoryCount = nDirectoryCount + 1
                    Next
                End If
                Return nDirectorySize
            Catch ex As IO.FileNotFoundException
                Exit Function
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Returns 1 after a successful license handshake and -1, -2 or -3 according to the failing
        ''' step; when docObj is Nothing the result is never assigned and stays 0.
        ''' </summary>
        Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short

            Dim validatePCB As Object
            Dim validationKey As Integer
            Dim validationResult As Integer
            Dim sTmp As String

            ' Each step re-points On Error to its own label, so the label reached, and hence the
            ' returned code, identifies which step failed.
            On Error GoTo DocumentError


            If (Not (docObj) Is Nothing) Then
                ' Validate(0) yields a key that the license object turns into a result, and that
                ' result is then handed back to the document through Validate.
                validationKey = docObj.Validate(0)

                On Error GoTo LicenseToolError

                validatePCB = CreateObject("pcbvalidate.license")

                If (validatePCB Is Nothing) Then
                    GoTo LicenseToolError
                End If

                On Error GoTo DocumentError

                validationResult = validatePCB.ValidateDocumentLicense(validationKey)

                On Error GoTo LicenseError

                docObj.Validate(validationResult)

                On Error GoTo DocumentError

                licenseDoc = 1

            End If
ExitLicense:
            validatePCB = Nothing
            Exit Function

ErrorHandler:
            ' Every failure shows a message box before returning, so the call blocks until the
            ' user dismisses it.
            MsgBox(sTmp, +vbCritical, "Example Corp Error")
            GoTo ExitLicense

DocumentError:
            sTmp = "Failed to open PCB Document. " & ErrorToString()
            licenseDoc = -1
            GoTo ErrorHandler

LicenseToolError:
            sTmp = "License Tool Failure. "
            licenseDoc = -2
            GoTo ErrorHandler

LicenseError:
            sTmp = "Error Opening Document."
            ' Chr(13) separates the message lines, and Trim removes the leading space that Str
            ' adds to non-negative numbers.
            sTmp = sTmp & Chr(13) & Chr(13) & "Error Code: " & Trim(Str(validationResult))
            sTmp = sTmp & Chr(13) & "Language Code: " & Trim(Str(validationKey))
            licenseDoc = -3
            GoTo ErrorHandler

        End Function

        Public Function read_file(ByVal [file] As String) As ArrayList

            Dim arr_temp As New ArrayList
            Dim line As String
            arr_temp.Clear()

            ' Peek returns -1 at the end of the stream, so an empty file gives an empty list;
            ' Using disposes the reader even on error.
            Using sr As New IO.StreamReader([file])
                Do While sr.Peek() <> -1
                    line = sr.ReadLine()
                    arr_temp.Add(line)
                Loop
            End Using

            Return arr_temp

        End Function

        Public Function GetUserName() As String
            ' The API writes a null-terminated name into this 50-character buffer and updates
            ' size; the text before the first null is returned.
            Dim buffer As String = New String(" "c, 50)
            Dim size As Integer = 50

            GetUserName_(buffer, size)
            Dim strTmp As String = buffer.Substring(0, buffer.IndexOf(ControlChars.NullChar))

            Return strTmp
        End Function

        Public Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

            ' Every error jumps to SaveDone, which returns False.
            On Error GoTo SaveDone
            'save the file
            If filename = "" Then
                save_file_dialog.dlg_save.Title = title
                ' Cancelling the dialog returns False without writing anything.
                If save_file_dialog.dlg_save.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    filename = save_file_dialog.dlg_save.FileName
                Else
                    Return False
                End If
            End If

            ' Deleting first and opening with append set to False both ensure the file holds only
            ' tmp.
            If IO.File.Exists(filename) Then IO.File.Delete(filename)
            Using sw As New IO.StreamWriter(filename, False)
                sw.Write(tmp)
                sw.Close()
            End Using

            Return True
SaveDone:
            Return False
        End Function

        <Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint:="GetUserNameA", CharSet:=Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
        Public Function GetUserName_(<Runtime.InteropServices.MarshalAs( _
            Runtime.InteropServices.UnmanagedType.VBByRefStr)> _
            ByRef lpBuffer As String, ByRef nSize As Integer) As Integer

        End Function
    End Module
End Namespace

Namespace diff_pair_tuner
    Public Class pos_x
        Private x_val As Double
        Public Event got_x_pos(ByVal ex_pos_x_val As Double)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Every assignment raises got_x_pos with the new value, even when it equals the old one.
        ''' </summary>
        Public Property XPosition() As Double
            Get
                Return x_val

            End Get
            Set(ByVal value As Double)
                x_val = value
                RaiseEvent got_x_pos(x_val)
            End Set
        End Property

    End Class
End Namespace
