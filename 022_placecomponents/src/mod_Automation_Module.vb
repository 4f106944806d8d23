' Attaches to already running schematic and PCB applications through COM and keeps the
' application, document and status flags in module-level globals shared with the rest of the
' program. A failed attach clears proceed instead of raising, and proceed is only ever cleared
' here, never set, so callers must test it along with the running flags. MGCPCB_Connect takes the
' active document and passes it through licenseDoc, dropping the document unless that returns 1.
' get_id_and_mglaunch finds prog_id in a per-user Selected_Version.txt file and falls back to the
' registry via get_ver.
Imports Microsoft.Win32
Imports System.Type
Imports MGCPCB

Module mod_Automation_Module
    '******************************************************************************************
    ' Migrated for use in DxDesigner add-lines
    '******************************************************************************************

    Public dxapp As ViewDraw.Application
    Public DxDocument As Object
    Public PcbGui As Gui
    Public view As ViewDraw.View
    Public DxVdView As ViewDraw.IVdView
    Public ProjectData As ViewDraw.IProjectData
    Public dxd_running As Boolean
    Public dxd_project_open As Boolean

    Sub DX_Connect()

        Dim no_dx As String = ""

        ' Reset first so that a failed attach leaves dxd_running False and dxapp Nothing.
        dxd_running = False
        dxapp = Nothing

        no_dx = "Error: No active DxDesigner Application found."
        Try
            ' GetObject with an empty path binds to an instance already registered under this
            ' ProgID and raises if none is running.
            dxapp = GetObject(, "ViewDraw.Application")
        Catch ex As Exception
            proceed = False
            Return
        End Try

        dxd_running = True
        ' Reached only after a successful attach, so ProjectData is never read from a Nothing
        ' dxapp.
        ProjectData = dxapp.GetProjectData
 

    End Sub

    Sub DX_Disconnect()
        dxapp = Nothing
    End Sub

    '******************************************************************************************
    ' get the application object from the startup process in 
    ' Mentor's sample: BookshelfImport
    '******************************************************************************************

    Public Const TS_Name As String = "\ObroRix"
    Public pcbapp As MGCPCB.Application
    Public PcbDocument As Document
    Public pcb_running As Boolean
    Public proceed As Boolean
    Public prog_id As Integer
    Public mglaunch_path As String
    Public version_set_path As String
    Public local_app_data As String

    Sub MGCPCB_Connect()

        Dim status As Short

        pcb_running = False
        Try
            pcbapp = GetObject(, "MGCPCB.ExpeditionPCBApplication")
        Catch ex As Exception
            proceed = False
            Return
        End Try
        ' pcb_running and PcbGui are set only when the application has an active document.
        PcbDocument = pcbapp.ActiveDocument
        If PcbDocument IsNot Nothing Then
            pcb_running = True
            PcbGui = pcbapp.Gui
        End If
        ' licenseDoc returns 1 for a Nothing document, so only a licensing failure clears
        ' PcbDocument here, and pcb_running can stay True while PcbDocument is Nothing.
        status = licenseDoc(PcbDocument)
        If status <> 1 Then
            PcbDocument = Nothing
        End If

    End Sub

    Sub MGCPCB_Disconnect()
        PcbDocument = Nothing
        pcbapp = Nothing

    End Sub

    Sub get_id_and_mglaunch()

        Dim tmp_list As New ArrayList
        Dim i As Integer
        Dim tmp_array() As String

        ' The empty path and -1 mean "not found" and drive the registry fallback at the end.
        version_set_path = ""
        prog_id = -1
        'Determines whether the Selected_Version.txt file exists and where
        local_app_data = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + TS_Name
        If IO.Directory.Exists(local_app_data) Then
            version_set_path = local_app_data + "\Selected_Version.txt"
        End If
        If version_set_path <> "" Then
            If IO.File.Exists(version_set_path) Then
                tmp_list = read_file(version_set_path)
                ' Lines read as "id<TAB>value". If several lines match, the last one wins, and a
                ' non-numeric value is read as -1.
                For i = 0 To tmp_list.Count - 1
                    ' Lines without a tab are skipped; for "id<TAB>7" the second field gives
                    ' prog_id 7.
                    If InStr(CStr(tmp_list.Item(i)), vbTab) > 0 Then 'tab
                        tmp_array = Split(CStr(tmp_list.Item(i)), vbTab) 'tab
                        If tmp_array(0) = "id" Then
                            If Not Integer.TryParse(tmp_array(1), prog_id) Then prog_id = -1

                        End If
                    End If
                Next i
            End If
        End If
        ' Also reached when the file exists but holds no usable id line.
        If prog_id = -1 Then
            get_ver()
        End If
    End Sub

    Sub get_ver()
        'Get Id from windows registry if Selected_Version.txt file does not exist
        Dim dotPos As Integer
        Dim msg As String
        Dim app_reg_key As RegistryKey

        ' Opened read-only; the default value of CurVer is the versioned ProgID.
        app_reg_key = Registry.LocalMachine.OpenSubKey _
                      ("SOFTWARE\Classes\" & _
                      "MGCPCB.ExpeditionPCBApplication\" & _
                      "CurVer", False)

        If app_reg_key Is Nothing Then

            msg = "Critical registry keys are missing.  " & _
            "This most likely means that the Mentor Graphics "
            msg += "tools have not been installed properly." & vbCrLf & vbCrLf
            msg += "Try to correct that then start over. "
            MsgBox(msg)

            proceed = False
        Else

            ' the key does exist so now get its value.

            msg = CStr(app_reg_key.GetValue(""))

            ' For a value "X.Y.12", InStrRev returns the 1-based position 4 of the last dot, which
            ' as a 0-based Substring start begins just after it, giving "12" and prog_id 12.
            dotPos = InStrRev(msg, ".")
            msg = msg.Substring(dotPos)
            prog_id = CInt(msg)

            app_reg_key.Close()
        End If

    End Sub


    ' Parameter is the document object for which the license is being requested
    Public Function licenseDoc(ByRef docObj As Document) As Short
        'Function is needed after version VX.1.2 to allow editing

        On Error GoTo CreateLicHost_ErrHandler_1

        Dim strErrMsg As String = ""
        Dim status As Integer
        Dim licObj As Object
        Dim licenseType As Integer
        Dim retVal As Integer

        If docObj Is Nothing Then
            licenseDoc = 1
            Exit Function
        End If

        ' Validate needed up front to ensure API license is checked out prior to  
        ' checking out the token
        status = docObj.Validate(0)

        ' From here a failure is reported as the license server stage, not the first Validate.
        On Error GoTo CreateLicError_ErrHandler_2

        licObj = CreateObject("MGCPCBAutomationLicensing.Application")
        ' Covers CreateObject returning Nothing without raising an error.
        If licObj Is Nothing Then
            GoTo CreateLicError_ErrHandler_2
        End If

        On Error GoTo GetTokenError_ErrHandler_3
        ' The key from Validate(0) is traded for a license type, which the second Validate uses.
        licenseType = licObj.GetToken(status)

        On Error GoTo ValidateError_ErrHandler_4
        retVal = docObj.Validate(licenseType)

        ' Error trapping is turned off before the success path returns.
        On Error GoTo 0

        licenseDoc = 1
        GoTo exit_function

        'Error handlers
        '==============

ErrHandler:
        ' Every handler ends here; style 16 shows the critical icon before falling through to
        ' cleanup.
        MsgBox(strErrMsg, 16, "Retrieving license for document")
        GoTo exit_function

CreateLicHost_ErrHandler_1:
        strErrMsg = "** Error ** " & Err.Description
        licenseDoc = -1
        GoTo ErrHandler

CreateLicError_ErrHandler_2:
        strErrMsg = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo ErrHandler

GetTokenError_ErrHandler_3:
        strErrMsg = "** Error ** Failed to retrieve license type"
        ' Str puts a leading space before non-negative numbers, which Trim removes.
        strErrMsg = strErrMsg & vbCrLf & "    License status : " & Trim(Str(status))
        licenseDoc = -3
        GoTo ErrHandler

ValidateError_ErrHandler_4:
        strErrMsg = "** Error ** Failed to validate document object"
        strErrMsg = strErrMsg & vbCrLf & "    License token : " & Trim(Str(licenseType))
        strErrMsg = strErrMsg & vbCrLf & "    Document key  : " & Trim(Str(status))
        licenseDoc = -4

        GoTo ErrHandler

exit_function:
        ' Runs on both success and error paths, so the licensing object is always released.
        licObj = Nothing

    End Function


End Module
