' Finds the installed design tools through registry App Paths entries, attaches to their running
' COM instances, and keeps the resulting application objects, documents and derived paths in
' module-wide fields that the other code reads. get_ver has to run first, because every connector
' builds its ProgID from prog_id. Most lookup and connection failures clear the shared proceed
' flag instead of throwing. setup_paths needs both a licensed PCB document and a ViewDraw
' connection, and it sets log_path, so log_entry works only after it. Small helpers read text
' files into line lists and write strings to files the user picks.
Imports System.Text
Imports System.Windows.Automation
Imports System.Windows.Forms.AxHost

Public Module mod_Automation_Module
    'ViewDraw variables
    Public dxapp As ViewDraw.Application
    Public dxdoc As Object
    Public gui As MGCPCB.Gui
    Public view As ViewDraw.View
    Public prj_data As ViewDraw.ProjectData
    Public snapshot_name As String
    Public topblock_name As String
    Public dxview As ViewDraw.IVdView
    Public prj As ViewDraw.IProjectData
    Public dxd_running As Boolean
    Public dxd_project_open As Boolean
    'Expedition variables
    Public pcbapp As MGCPCB.Application
    Public pcbdoc As MGCPCB.Document
    Public pcb_running As Boolean
    Public projint As Object
    'General variables
    Public proceed As Boolean
    ''' <summary>
    ''' Numeric suffix appended to every ProgID below; it is filled by get_ver from the registry.
    ''' </summary>
    Public prog_id As Integer
    Public mglaunch_path As String
    Public design_name As String
    Public sddhome As String
    Public pkg_path As String
    Public prj_path As String
    Public ceschk_path As String
    Public design_dir_path As String
    Public log_path As String
    Public pcb_prj_file As String
    Public path As String
    Public bin_path As String
    Public setup_path As String
    Public place_comps_config_path As String
    Public support_docs_path As String
    ''' <summary>
    ''' In-memory copy of every line log_entry has written, kept alongside the log file.
    ''' </summary>
    Public log As New StringBuilder
    'Constraint Manager variables
    Public cmapp As Ces.Application
    Public cmobj As MGCConstraints.ConstraintsAuto
    Public cmseed

    'ViewDraw Procedures
    Public Sub DX_Connect()
        dxd_running = False
        dxapp = Nothing
        Try
            ' GetObject with an empty path attaches to an already running instance and does not
            ' start one. The versioned ProgID needs prog_id from get_ver. On failure dxapp stays
            ' Nothing and dxd_running stays False.
            dxapp = GetObject(, "ViewDraw.Application." + prog_id.ToString)
        Catch ex As Exception
            proceed = False
            Exit Sub
        End Try
        dxd_running = True
        prj = dxapp.GetProjectData()
    End Sub
    Public Sub DX_Disconnect()
        dxapp = Nothing
    End Sub
    'Constraint Manager Procedures
    Public Sub CM_Connect()
        ' Unlike DX_Connect and MGCPCB_Connect, this has no Try block, so a missing running
        ' instance raises to the caller.
        cmapp = GetObject(, "CES.Application." + prog_id.ToString)
    End Sub
    Public Sub load_pcb_ces_and_connect()
        ' CreateObject starts a new instance rather than attaching to a running one.
        cmapp = CreateObject("CES.Application." + prog_id.ToString)
    End Sub
    'MGC PCB Procedures
    Public Sub MGCPCB_Connect()
        pcb_running = False
        Try
            pcbapp = GetObject(, "MGCPCB.ExpeditionPCBApplication." + prog_id.ToString)
        Catch ex As Exception
            proceed = False
            Exit Sub
        End Try
        ' pcb_running and gui are set only when the application has an active document.
        pcbdoc = pcbapp.ActiveDocument
        If pcbdoc IsNot Nothing Then
            pcb_running = True
            gui = pcbapp.Gui
        End If
        ' licenseDoc returns 0 for a Nothing document and a negative code on failure, so pcbdoc
        ' survives only when licensing returns 1.
        If licenseDoc(pcbdoc) <> 1 Then
            pcbdoc = Nothing
        End If
    End Sub
    Public Sub MGCPCB_Disconnect()
        pcbdoc = Nothing
        pcbapp = Nothing
    End Sub
    Public Sub get_ver()
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim tmp As String
        regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)
        If regkey Is Nothing Then
            MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " &
                    "tools have not been installed properly." + vbCrLf + vbCrLf &
                    "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If
        tmp = regkey.GetValue("")
        ' InStrRev is 1-based and Substring is 0-based, so the start index lands just past the
        ' last dot. For a value of "A.B.7" the dot is at position 4, and Substring(4) yields "7".
        prog_id = CInt(tmp.Substring(InStrRev(tmp, ".")))
        regkey.Close()
    End Sub
    Public Sub get_mglaunch()
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)
        If regkey Is Nothing Then
            MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " &
                    "tools have not been installed properly." + vbCrLf + vbCrLf &
                    "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If
        mglaunch_path = regkey.GetValue("")
        regkey.Close()
    End Sub
    Public Sub get_package_path()
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\package.exe", False)
        If regkey Is Nothing Then
            MsgBox("package.exe is not included in the current Mentor installation. " + vbCrLf + vbCrLf &
                    "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If
        pkg_path = regkey.GetValue("")
        regkey.Close()
    End Sub
    Public Sub get_ceschk_path()
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\ceschk.exe", False)
        If regkey Is Nothing Then
            MsgBox("ceschk.exe is not included in the current Mentor installation. " + vbCrLf + vbCrLf &
                    "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If
        ceschk_path = regkey.GetValue("")
        regkey.Close()
    End Sub
    Public Function get_snapshot() As String
        Dim tmp As String
        Dim prj_data As New ArrayList

        prj_data = read_file(prj_path)
        For i As Integer = 0 To prj_data.Count - 1
            ' Only a line that starts with the key matches, since InStr must return 1. The loop
            ' stops at the first such line.
            If InStr(prj_data(i), "KEY FrontEndSnapshot") = 1 Then
                ' Removes the prefix, then every quote and every space, so KEY FrontEndSnapshot
                ' "snap 1" becomes snap1. If no line matches, tmp is never assigned and Nothing is
                ' returned.
                tmp = CStr(prj_data(i)).Replace("KEY FrontEndSnapshot ", "").Replace("""", "").Replace(" ", "")
                Exit For
            End If
        Next
        Return tmp
    End Function
    Public Sub log_entry(str As String)
        Dim datetimenow As DateTime = Nothing
        datetimenow = DateTime.Now
        ' The format ends in a space and another space is added below, so two spaces separate the
        ' time from the message.
        Dim customFormat As String = "M/d/yyyy HH:mm:ss "
        Dim time_string As String = datetimenow.ToString(customFormat)
        log.AppendLine(time_string & " " & str)
        ' Opened in append mode and disposed on each call, so every entry reaches the file
        ' immediately.
        Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(log_path, True)
            sw.WriteLine(time_string & " " & str)
        End Using
    End Sub
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        ' PURPOSE: retrieves a token from the mgcpcbAutomationLicensing dll,
        '          then a document key from the document object,
        '          then uses this key and the token to validate the document
        '          ensuring that only licensed users may access the layout 
        '          and save information within it.  If a failure occurs,
        '          an error message will appear before returning.

        Dim errMessage As String   'message to describe err that occurred
        Dim lRet As Integer        'value returned by this function
        Dim lDocKey As Integer     'validation key for this document
        Dim lToken As Integer      'token/password
        Dim tokenObj As Object     'COM object used for retrieving token
        Const mcDocRoot = 0

        On Error GoTo errorHandler

        If Not docObj Is Nothing Then

            ' Validate(0) gives the document key. The token obtained from that key is then passed
            ' back to Validate to unlock the document.
            lDocKey = docObj.Validate(mcDocRoot)

            ' Each step switches the On Error target, so the error label reached, and with it the
            ' return code and message, identifies which step failed.
            On Error GoTo validateError

            'get the token
            tokenObj = CreateObject("MGCPCBAutomationLicensing.Application")
            If tokenObj Is Nothing Then GoTo createObjectError
            On Error GoTo errorHandler

            'retrieve the token based on lDocKey value passed in
            lToken = tokenObj.GetToken(lDocKey)

            'use that token to validate the doc given to this    
            'exernal automation tool
            On Error GoTo validateError2
            docObj.Validate(lToken)
            On Error GoTo errorHandler

            ' lRet keeps its default 0 when docObj is Nothing, so a missing document returns 0
            ' without a message box.
            lRet = 1

        End If

OUT_LABEL:
        tokenObj = Nothing
        licenseDoc = lRet

        Exit Function

ERROR_LABEL:
        ' Every error label sets lRet and errMessage, shows this box, and then returns through
        ' OUT_LABEL.
        MsgBox(errMessage, vbOKOnly + vbCritical, "Retrieving license for document")
        GoTo OUT_LABEL

errorHandler:
        errMessage = "** Error ** " + Err.Description
        lRet = -1
        GoTo ERROR_LABEL

createObjectError:
        errMessage = "** Error ** Could not create license server object"
        lRet = -2
        GoTo ERROR_LABEL

validateError:
        errMessage = "** Error ** Failed to validate document object"
        lRet = -3
        GoTo ERROR_LABEL

validateError2:
        errMessage = "** Error ** Failed to validate document object"
        errMessage = errMessage + vbCrLf + "    License token : " + Trim(Str(lToken))
        errMessage = errMessage + vbCrLf + "    Document key  : " + Trim(Str(lDocKey))
        lRet = -3
        GoTo ERROR_LABEL
    End Function
    Public Sub setup_paths()
        If pcbdoc Is Nothing Then
            MsgBox("Expedition needs to be running for this tool to work." + vbCrLf + vbCrLf &
                    "Please open Expedition on the database and start over.")
            MainForm.Close()
            Exit Sub
        Else
            path = pcbdoc.FullName
            ' Drops the file name and its folder while keeping a trailing backslash. For
            ' C:\d\PCB\x.pcb the first cut gives C:\d\PCB and the second gives C:\d\.
            path = path.Substring(0, InStrRev(path, "\") - 1)
            path = path.Substring(0, InStrRev(path, "\"))
        End If
        bin_path = Application.StartupPath + "\"
        setup_path = bin_path + "setup_files\"

        projint = pcbdoc.ProjectIntegration
        pcb_prj_file = projint.ProjectFile
        sddhome = Environment.GetEnvironmentVariable("SDD_HOME") + "\"
        get_package_path()
        get_ceschk_path()
        ' This needs dxapp from DX_Connect. The snapshot read from the project file is then
        ' written back as the active front-end snapshot.
        prj_data = dxapp.GetProjectData
        prj_path = prj_data.GetProjectFilePath
        design_name = prj_data.GetiCDBDesignRootBlock(dxapp.GetActiveDesign)
        snapshot_name = get_snapshot()
        prj_data.SetFrontEndSnapshot(snapshot_name)
        ' Keeps the trailing backslash, so file names can be appended directly.
        design_dir_path = prj_path.Substring(0, InStrRev(prj_path, "\"))
        ' log_entry writes here, so it cannot be used until setup_paths has run.
        log_path = design_dir_path + "auto_annotate_log.txt"

    End Sub
    Public Function read_file(ByVal file As String) As ArrayList
        Dim tmp As New ArrayList
        tmp.Clear()
        Using sr As System.IO.StreamReader = New System.IO.StreamReader(file)
            ' Peek returns -1 at end of stream, so an empty file yields an empty list.
            Do While sr.Peek() <> -1
                tmp.Add(sr.ReadLine())
            Loop
        End Using
        Return tmp
    End Function
    Public Function read_user_select_file(ByVal title As String, ByVal file As String) As ArrayList
        Dim tmp As New ArrayList
        Dim lastline As String

        ' A non-empty file argument skips the dialog. If the dialog is cancelled, file stays empty
        ' and an empty list is returned.
        If file = "" Then
            MainForm.dlg_open.Title = title
            file = ""
            If MainForm.dlg_open.ShowDialog = Windows.Forms.DialogResult.OK Then
                file = MainForm.dlg_open.FileName
            End If
        End If
        If file <> "" Then
            tmp.Clear()
            ' The blank first entry makes the file's lines start at index 1.
            tmp.Add("")
            Using sr As System.IO.StreamReader = New System.IO.StreamReader(file)
                Do While sr.Peek() <> -1
                    tmp.Add(sr.ReadLine())
                Loop
            End Using
            lastline = file.Substring(1, InStrRev(file, "\"))
        End If
        Return tmp
    End Function
    Public Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean
        If filename = "" Then
            With MainForm.dlg_save
                .Title = title
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                .DefaultExt = ".txt"
                .Filter = "Text files (*.txt)|*.txt"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    filename = .FileName
                End If
            End With
        End If
        If filename = "" Then
            MsgBox("You have not set a file name.  Cancelling.")
            save_file = False
            Exit Function
        Else
            ' Any existing file is deleted first. Writing with append False would overwrite it
            ' anyway.
            If IO.File.Exists(filename) Then IO.File.Delete(filename)
            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(filename, False)
                sw.Write(tmp)
                sw.Close()
            End Using
        End If
        ' Reached only after a write, so True means a file name was chosen and the text was
        ' written.
        save_file = True
    End Function

End Module
