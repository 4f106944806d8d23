Imports Microsoft.Win32
Imports System.IO

''' <summary>
''' Globals shared by the whole program; connection state, paths and padstack objects are set here
''' and read elsewhere.
''' </summary>
Module Automation_Module

    ' these are objects used when this process is run as an external program, interfacing via the COM feature of windows

    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public gui As MGCPCB.Gui
    Public dsp As MGCPCB.DisplayControl
    Public view As MGCPCB.View
    Public pcb_running As Boolean
    Public bin_path As String
    Public setup_path As String
    Public datasheet_path As String
    Public proceed As Boolean
    Public prog_id As Integer
    Public mglaunch_path As String
    Public version_set_path As String
    Public local_app_data As String

    'these are objects needed when using padstacks
    Public ps_editor As PadstackEditorLib.PadstackEditorDlg
    Public ps_db As PadstackEditorLib.PadstackDB
    Public has_ps_editor As Boolean ' true if the padstack editor was found
    Public has_ps_db As Boolean ' true if the padstack database was found

    Public design_padstacks As New Dictionary(Of String, PadstackEditorLib.Padstack)
    Public via_replacement_sets As New Dictionary(Of String, via_replacement_set)
    Public pcb_path As String
    Public lib_path As String
    Public pss As PadstackEditorLib.Padstacks
    Public ps As PadstackEditorLib.Padstack

    Public setup_p As MGCPCB.SetupParameter
    Public doclayerranges As MGCPCB.LayerRanges
    Public vialayerranges As MGCPCB.LayerRanges


    Public Sub ps_connect()

        ' this sub establishes a connection with the padstack editor

        Debug.Print("in ps_connect")
        Try
            ' The version-specific ProgID is tried first; if it fails or returns Nothing, the
            ' version-independent ProgID is tried next.
            ps_editor = CreateObject("MGCPCBLibraries.PadstackEditorDlg." + prog_id.ToString(), "")
        Catch ex As Exception
            Debug.Print("failing to create padstack editor session with this error: " + ex.Message)
        End Try

        If ps_editor Is Nothing Then
            Try
                ps_editor = CreateObject("MGCPCBLibraries.PadstackEditorDlg", "")
            Catch ex As Exception
                Debug.Print("failing to create padstack editor session with this error: " + ex.Message)
            End Try
        End If

        has_ps_editor = False
        If ps_editor Is Nothing Then
            Debug.Print("ps_editor is nothing")
            Exit Sub
        End If

        has_ps_editor = True
        Debug.Print("ps_editor has been found")
        ' Once any editor object exists, it is replaced by the editor of the active document, so
        ' doc must already be set by MGCPCB_Connect.
        ps_editor = doc.PadstackEditor
        ' Paired with UnlockServer in ps_disconnect.
        ps_editor.LockServer()

        ps_db = ps_editor.ActiveDatabase
        ' Reached only when an editor was found; on the early exit above, has_ps_db keeps its
        ' previous value.
        has_ps_db = False
        If ps_db Is Nothing Then
            Debug.Print("ps_db is nothing")
        Else
            has_ps_db = True
            Debug.Print("ps_db found")
        End If
        Debug.Print("done with ps_connect")

    End Sub

    ''' <summary>
    ''' Call only after ps_connect found an editor: Quit is not guarded and throws if ps_editor is
    ''' Nothing.
    ''' </summary>
    Public Sub ps_disconnect()


        Debug.Print("In ps_disconnect")
        ps_db = Nothing
        Try
            ' An UnlockServer failure is ignored so Quit and the release below still run.
            ps_editor.UnlockServer()
        Catch ex As Exception
        End Try
        ps_editor.Quit()
        ps_editor = Nothing
        Debug.Print("ps_disconnect complete")


    End Sub

    Public Sub MGCPCB_Connect()

        get_id_and_mglaunch() ' this will get the most recent version of expedition and the module directory within it


        Try
            ' With an empty path, GetObject attaches to an already running instance rather than
            ' starting one. A document that fails licensing counts as not connected.
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication")
            doc = app.ActiveDocument
            If licenseDoc(doc) <> 1 Then
                doc = Nothing
            End If
        Catch ex As Exception
        End Try

        If doc Is Nothing Then
            Try
                ' Fallback to the version-specific ProgID found by get_id_and_mglaunch.
                app = GetObject(, "MGCPCB.ExpeditionPCBApplication." + prog_id.ToString())
                doc = app.ActiveDocument
                If licenseDoc(doc) <> 1 Then
                    doc = Nothing
                End If
            Catch ex As Exception
            End Try
        End If

        pcb_running = False
        If doc Is Nothing Then
            ' proceed is only ever cleared here, never set to True.
            proceed = False

            Exit Sub
        Else
            pcb_running = True
        End If

    End Sub

    Public Sub MGCPCB_Disconnect()

        doc = Nothing
        app = Nothing
    End Sub


    ''' <summary>
    ''' The "id&lt;TAB&gt;value" line in the selection file wins over the registry. If several
    ''' match, the last one wins. The registry is read only when prog_id is still -1.
    ''' </summary>
    Public Sub get_id_and_mglaunch()
        'this gets the most recent version of expediiton
        'but also if one has been set as the preferred version 
        Dim lines As New ArrayList

        version_set_path = ""
        prog_id = -1

        local_app_data = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ObroRix"
        If Directory.Exists(local_app_data) Then
            version_set_path = local_app_data + "\Selected_Version.txt"
        End If
        If version_set_path <> "" Then
            If File.Exists(version_set_path) Then
                lines = read_file(version_set_path)
                For i As Integer = 0 To lines.Count - 1
                    If InStr(lines.Item(i), vbTab) > 0 Then
                        Dim items() As String = Split(lines.Item(i), vbTab)
                        If items(0) = "id" Then
                            ' A non-numeric value is read as -1, so the registry is asked instead.
                            If Not Integer.TryParse(items(1), prog_id) Then prog_id = -1
                        End If
                    End If
                Next
            End If

        End If

        If prog_id = -1 Then
            get_ver()
        End If

    End Sub

    Public Sub get_ver()

        'this is needed if the prog_id is not pulled from the 
        ' the local application data directory
        Dim progid_reg As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)
        ' On this path prog_id stays -1 and proceed is False.
        If progid_reg Is Nothing Then
            MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " +
                       "tools have not been installed properly." + vbCrLf + vbCrLf +
                       "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If

        Dim id As String = progid_reg.GetValue("")
        ' InStrRev gives the 1-based position of the last dot, which as a 0-based Substring start
        ' skips the dot. "App.7" gives 7. With no dot the whole string is converted.
        prog_id = id.Substring(InStrRev(id, "."))
        progid_reg.Close()
    End Sub


    Public Sub get_mglaunch()
        ' not currently used

    End Sub

    ''' <summary>
    ''' Returns 1 when licensed, -1 for an unexpected error, -2 when the license server cannot be
    ''' created, -3 when validation fails, and 0 when docObj is Nothing. The handshake is
    ''' Validate(0) for a key, GetToken(key), then Validate(token).
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        ' Use this only for MGCDoc (mgcdoc.dll) 14.1 or HEP7 MGCAppLaunch(DX)

        On Error GoTo errhandler

        'object to document
        Dim licObj As Object
        'value to pass to document object to get license
        Dim licDocKey As Integer
        Dim licToken As Integer

        Dim msg As String
        Dim msgstyle As Integer

        If Not docObj Is Nothing Then

            licDocKey = docObj.Validate(0)

            ' Each On Error switch ties the next step to its own failure code, so keep them around
            ' the step they guard.
            On Error GoTo licsrverror

            licObj = CreateObject("MGCPCBAutomationLicensing.Application")

            If licObj Is Nothing Then GoTo licsrverror

            On Error GoTo errhandler

            licToken = licObj.GetToken(licDocKey)

            On Error GoTo ValidateError

            'license document
            '14.2 and newer
            docObj.Validate(licToken)

            On Error GoTo errhandler

            licenseDoc = 1
        End If

' Success and every error path end here; error paths show a critical message box first.
CleanUp:
        licObj = Nothing
        Exit Function

errprint:
        msgstyle = MsgBoxStyle.Critical
        MsgBox(msg, msgstyle, "Retrieving license for document")
        GoTo CleanUp


errhandler:
        'Error
        msg = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo errprint

        'Can not create license server object
licsrverror:
        msg = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo errprint

        'Object validation error
ValidateError:
        msg = "** Error ** Failed to validate document object"

        msg = msg & vbCrLf & "    License token : " & Trim(Str(licToken))
        msg = msg & vbCrLf & "    Document key  : " & Trim(Str(licDocKey))

        licenseDoc = -3
        GoTo errprint

    End Function ' licenseDoc


    ''' <summary>
    ''' Returns one entry per line; an empty file gives an empty list and a missing file throws.
    ''' </summary>
    Function read_file(ByVal file As String) As ArrayList

        Dim r_file As New ArrayList

        r_file.Clear()

        Using sw As New StreamReader(file)
            Do While sw.Peek() <> -1
                r_file.Add(sw.ReadLine())
            Loop
        End Using

        Return r_file

    End Function

    Function read_user_select_file(ByVal title As String, ByVal file As String) As ArrayList
        'this is used to get the name of a file the user wants to read

        Dim r_file As New ArrayList

        If file = "" Then
            Main_Form.dlg_open.Title = title
            file = ""
            If Main_Form.dlg_open.ShowDialog() = DialogResult.OK Then
                file = Main_Form.dlg_open.FileName
            End If
        End If


        If file <> "" Then
            r_file.Clear()
            ' Lines start at index 1, so callers skip index 0. A cancelled dialog returns an empty
            ' list.
            r_file.Add("")
            Using sw As New StreamReader(file)
                Do While sw.Peek() <> -1
                    r_file.Add(sw.ReadLine())
                Loop
            End Using
        End If

        Return r_file

    End Function
    ''' <summary>
    ''' Returns False only when no file name is given or chosen. An existing file is replaced.
    ''' </summary>
    Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        'this saves the file with the name as given by filename
        'if this name is "", then the locaiton is asked

        If filename = "" Then
            Dim sd As SaveFileDialog = Main_Form.dlg_save

            sd.Title = title
            sd.FileName = ""
            ' Appended when the user types a name without an extension.
            sd.DefaultExt = ".txt"
            sd.Filter = "Text Files (*.txt)|*.txt"
            If sd.ShowDialog() = DialogResult.OK Then
                filename = sd.FileName
            End If
            sd = Nothing
        End If

        If filename = "" Then
            Return False
        End If

        'ok, now save it
        If File.Exists(filename) Then
            File.Delete(filename)
        End If

        Using sw As New StreamWriter(filename, False)
            sw.Write(tmp)
            sw.Close()
        End Using

        Return True

    End Function


End Module
