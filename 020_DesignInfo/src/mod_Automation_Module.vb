' Holds the shared state and helper routines for a desktop tool that attaches through COM to
' running schematic, PCB, drawing editor and fabrication applications, loads user label text,
' captures form screenshots, reads and writes text files, and keeps a design's variants in step
' with the variants in a Design Info file. The public fields are shared across forms: connection
' objects and running flags, paths, and dictionaries of field values. get_ver must run before any
' Connect routine, because each one appends prog_id to a versioned ProgID. VM_load_dx and
' VM_load_Exp need dxapp or pcbapp from a successful connect. The variant compare and delete
' routines rely on the variants dictionary and on dt_variants, which is the pivot of
' dt_variant_file_data.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.IO

Imports System.Text.RegularExpressions

Public Module mod_Automation_Module
    ''' <summary>
    ''' Win32 GetUserNameA import; nSize goes in as the buffer length and is passed by reference so
    ''' the call can write back a count. The parameterless GetUserName function further down is an
    ''' overload that wraps this call.
    ''' </summary>
    Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer


    ''' <summary>
    ''' Set by DX_Connect only when GetObject attaches to a running instance; prj is read from it on
    ''' the same path.
    ''' </summary>
    Public dxapp As ViewDraw.Application
    Public dxdoc As Object
    Public view As ViewDraw.IVdView
    Public prj As ViewDraw.IProjectData
    Public dxd_running As Boolean
    Public dxd_project_open As Boolean

    ''' <summary>
    ''' Holds either the full PCB editor or the viewer application, whichever MGCPCB_Connect reaches
    ''' first.
    ''' </summary>
    Public pcbapp As MGCPCB.Application
    ''' <summary>
    ''' The active document, kept only after licenseDoc returns 1; otherwise it is cleared to
    ''' Nothing.
    ''' </summary>
    Public pcbdoc As MGCPCB.Document
    Public pcb_running As Boolean

    Public deapp As MGCPCB.DrawingEditorApplication
    Public dedoc As MGCPCB.Document
    Public de_running As Boolean

    Public fabapp As MGCPCB.FablinkXEApplication
    Public fabdoc As MGCPCB.Document
    Public fab_running As Boolean

    Public design_path As String
    Public flow As String
    ''' <summary>
    ''' Version suffix read by get_ver from the registry's CurVer entry; every Connect routine
    ''' appends it to a ProgID.
    ''' </summary>
    Public prog_id As Integer
    Public mglaunch_path As String

    Public pcb_pn As String
    Public pcb_pn_rev As String
    Public pcb_fab_drawing As String
    Public pcb_fab_drawing_rev As String

    Public project_num As String
    Public change_num As String
    Public network_num As String
    Public activity As String
    Public description As String

    Public itar_ear As String

    Public support_docs_path As String
    Public design_info_path As String

    Public de_assy_path As String
    Public de_fab_path As String

    Public seed_job_path As String
    Public seed_job_de_assy_path As String

    Public design_info_template_url As String

    Public automation_config_path As String
    Public dbc_config_file As String
    ''' <summary>
    ''' General path holder; fix_VmgrLdataGrid_file overwrites it with design_path plus the config
    ''' file name.
    ''' </summary>
    Public file As String
    Public filename As String
    Public new_file_save_path As String

    Public all_field_labels_path As String

    Public app_name As String
    Public form_name As String
    ''' <summary>
    ''' Cleared to 0 by save_file once a file has been written.
    ''' </summary>
    Public set_filename As Integer
    Public no_open_design As Boolean
    Public new_file As Boolean
    Public standalone_file As Boolean

    ' Used for the Project Setup Form
    Public bin_path As String
    Public setup_path As String
    Public data_changed As Boolean
    Public copy_from As Boolean
    Public de_assy_config_path As String
    Public assy_mpnv_path As String
    Public assy_spnv_path As String
    Public assy_propnameval_path As String
    Public propnameval_path As String
    Public de_assy_path2 As String

    Public de_fab_config_path As String
    Public fab_mpnv_path As String
    Public fab_spnv_path As String
    Public fab_propnameval_path As String

    ' Used for the Variant Form
    Public new_variant_name As String
    ''' <summary>
    ''' One row per variant, with the variant name in column 0; delete_variant_from_design_info
    ''' removes rows here and then re-pivots.
    ''' </summary>
    Public dt_variant_file_data As DataTable
    ''' <summary>
    ''' Pivot of dt_variant_file_data: one column per variant, with row 0 holding the names and row
    ''' j holding the field named by variant_datatable_list(j).
    ''' </summary>
    Public dt_variants As DataTable
    Public vmdoc As MGCVARIANTGUI.VMDocument
    Public vmapp As MGCVARIANTGUI.Application
    Public addinObj As Object
    Public Addins As Object

    ''' <summary>
    ''' Shared scratch collections used by the forms; they are created once here and cleared by the
    ''' routines that refill them.
    ''' </summary>
    Public file_data As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public data As ArrayList = New ArrayList
    Public values_1 As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public de_prop_values As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public border_prop_values As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public border_prop_names As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' Variant name mapped to that variant's field dictionary, which holds GroupBox text box values
    ''' plus the variant-specific cells; rebuilt by populate_variants_dictionary.
    ''' </summary>
    Public variants As dictionary(Of String, Dictionary(Of String, String)) = New dictionary(Of String, Dictionary(Of String, String))
    Public design_variant_list As ArrayList = New ArrayList
    Public design_info_variant_list As ArrayList = New ArrayList
    Public dct_non_variant_data As Sorteddictionary(Of String, String) = New sorteddictionary(Of String, String)
    Public di_data As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Field names for the rows of dt_variants, matched by index j in populate_variants_dictionary.
    ''' </summary>
    Public variant_datatable_list As ArrayList = New ArrayList()
    ''' <summary>
    ''' Labels collected by add_controls_to_list; entries are added without a duplicate check.
    ''' </summary>
    Public lst_controls As ArrayList = New ArrayList()

    ''' <summary>
    ''' Tab-joined records of label name, app_name, form name, form caption and label text; each
    ''' exact record is kept once.
    ''' </summary>
    Public all_field_labels As ArrayList = New ArrayList()
    ''' <summary>
    ''' Label control name mapped to replacement text, filled from the field label configuration
    ''' file.
    ''' </summary>
    Public field_name_user_config As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public field_label_config_path As String
    Public field_label_config_switch As String
    Public field_label_exclusion_path As String
    ''' <summary>
    ''' Label names that add_controls_to_list passes over.
    ''' </summary>
    Public field_label_exclusion_list As ArrayList = New ArrayList

    Public vals As ArrayList = New ArrayList

    ''' <summary>
    ''' Reads the per-user setup key, then loads label overrides from a tab-separated file and
    ''' applies them to every Label under frm. If the key is missing or the path is bad, the user
    ''' gets a warning and labels keep their designed text. Each control name may appear only once
    ''' in the file, because Dictionary.Add rejects a repeated key.
    ''' </summary>
    Public Sub load_field_label_configuration(ByVal frm As Form)

        Dim config_data As New ArrayList

        Dim result As DialogResult
        Dim i As Integer

        Dim strArr() As String
        Dim strArr2() As String

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim keys() As String
        Dim temp_str As String

        ' Get the setup path in the registry
        regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\ECAD_Automation\Automation_Setup", True)

        ' No key means no setup has been saved for this user yet.
        If regKey Is Nothing Then
            temp_str = "Please set the Configuration data locations."
            MessageBox.Show(MainForm, temp_str, "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        keys = regKey.GetValueNames()

        ' Value names are scanned instead of read directly, so an absent value leaves the module
        ' field as it was; a switch value of 0 ends the load immediately and changes no labels.
        For i = 0 To UBound(keys)
            If keys(i) = "field_label_config_switch" Then
                field_label_config_switch = CType(regKey.GetValue("field_label_config_switch"), String)
                If field_label_config_switch = 0 Then
                    Exit Sub
                End If
            End If
            If keys(i) = "field_label_config_path" Then
                field_label_config_path = CType(regKey.GetValue("field_label_config_path"), String)
            End If

        Next

        ' Checked after the scan; if the path value was never found the field is Nothing,
        ' File.Exists returns False, and the warning is shown.
        If Not IO.File.Exists(field_label_config_path) Then
            temp_str = "The Field Label Configuration Path is not valid. Please correct this then start again."
            MessageBox.Show(MainForm, temp_str, "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Cleared before reloading so overrides removed from the file do not linger.
        field_name_user_config.Clear()

        ' Passing an empty title with a non-empty path uses the two-argument read_file without
        ' showing the open dialog.
        config_data = read_file("", field_label_config_path)

        For i = 0 To config_data.Count - 1
            ' Lines without a tab are ignored, and fields after the second are ignored; for
            ' example "lbl_rev<TAB>Board Rev" maps lbl_rev to "Board Rev".
            If InStr(config_data(i), vbTab) > 0 Then
                strArr = Split(config_data(i), vbTab)
                field_name_user_config.Add(strArr(0), strArr(1))
            End If
        Next

        ' Only top-level controls are passed; change_ctrl_text descends into containers itself.
        For Each ctrl As Control In frm.Controls
            Call change_ctrl_text(ctrl)
        Next

    End Sub

    ''' <summary>
    ''' Walks the control tree depth first. Any control that is not exactly a Label is treated as a
    ''' container and its children are visited. Each Label not on the exclusion list is added to
    ''' lst_controls and described in all_field_labels. The loop reuses ctrl as its variable, but
    ''' the Controls collection is taken before the first assignment, so the walk covers the
    ''' original control's children.
    ''' </summary>
    Public Sub add_controls_to_list(ByVal ctrl As Control)
        Dim temp_str As String
        Dim ctrl_form As Form

        ' The test is on the exact type, so classes derived from Label, such as LinkLabel, take
        ' the container branch.
        If (ctrl.GetType IsNot GetType(Label)) Then

            For Each ctrl In ctrl.Controls
                add_controls_to_list(ctrl)
            Next
        Else
            ' Excluded labels are neither listed nor recorded.
            If field_label_exclusion_list.Contains(ctrl.Name) Then

            Else
                ' The hosting form supplies the name and caption fields of the record.
                ctrl_form = ctrl.FindForm()
                lst_controls.Add(ctrl)

                ' For example, label lbl_rev with text "Rev" on form MainForm captioned "Design
                ' Info" with app_name "DI" gives "lbl_rev<TAB>DI<TAB>MainForm<TAB>Design
                ' Info<TAB>Rev".
                temp_str = ""
                temp_str &= ctrl.Name
                temp_str &= vbTab
                temp_str &= app_name
                temp_str &= vbTab
                temp_str &= ctrl_form.Name
                temp_str &= vbTab
                temp_str &= ctrl_form.Text
                temp_str &= vbTab
                temp_str &= ctrl.Text

                ' Contains compares the whole record, so the same label with different text, or on
                ' a different form, adds a new entry.
                If Not all_field_labels.Contains(temp_str) Then
                    all_field_labels.Add(temp_str)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Uses the same traversal as add_controls_to_list and replaces the text of each Label whose
    ''' Name is a key in field_name_user_config; other Labels keep their current text.
    ''' </summary>
    Public Sub change_ctrl_text(ByVal ctrl As Control)

        Dim strArr() As String

        If ctrl.GetType IsNot GetType(Label) Then
            For Each ctrl In ctrl.Controls
                change_ctrl_text(ctrl)
            Next
        Else
            If field_name_user_config.ContainsKey(ctrl.Name) Then
                ctrl.Text = field_name_user_config(ctrl.Name)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Captures up to a 600 by 400 screen area around the control, kept within the form's outer
    ''' bounds so the shot shows the control in context. tbh and bw shift the client-area origin up
    ''' and left to the outer corner of the frame. The capture is anchored on the side of the form
    ''' nearer to the control's centre, and it shrinks to the form's width or height when the form
    ''' is smaller than the box. The caller owns the returned Bitmap.
    ''' </summary>
    Public Function TakeScreenShot(Control As Control, form As Form, ByVal tbh As Integer, ByVal bw As Integer) As Bitmap

        ' PointToScreen of (0,0) gives the screen position of each client area's top-left corner.
        Dim FrmX As Point = form.PointToScreen(New Point(0, 0))
        Dim CtrlTopRight As Point = Control.PointToScreen(New Point(0, 0))

        ' Set the form size
        Dim FrmW As Integer = form.Width
        Dim FrmH As Integer = form.Height

        ' Determine the starting position for the form screenshot
        Dim FrmBT As Integer = FrmX.Y - tbh - bw
        Dim FrmTT As Integer = FrmBT + FrmH
        Dim FrmBL As Integer = FrmX.X - bw
        Dim FrmTR As Integer = FrmBL + FrmW

        ' Determine the size of the control
        Dim CtrlW = Control.Width
        Dim CtrlH = Control.Height

        ' Control edges in screen coordinates: CtrlBT is the top, CtrlTT the bottom, CtrlBL the
        ' left and CtrlTR the right.
        Dim CtrlBT As Integer = CtrlTopRight.Y
        Dim CtrlTT As Integer = CtrlBT + CtrlH
        Dim CtrlBL As Integer = CtrlTopRight.X
        Dim CtrlTR As Integer = CtrlBL + CtrlW

        Dim FrmCtrlImageSclX As Point
        ' Control centre, truncated by Int; the centre decides which frame edges the capture hugs.
        Dim CtrlCX As Double = Int(CtrlBL + CtrlW / 2)
        Dim CtrlCY As Double = Int(CtrlBT + CtrlH / 2)

        Dim scrnW = 600
        Dim scrnH = 400

        ' Starting origin centres the box on the control; both X and Y are replaced by the
        ' branches below.
        FrmCtrlImageSclX = New Point(Int(CtrlCX - scrnW / 2), Int(CtrlCY - scrnH / 2))

        ' Distances from the control's centre to each frame edge; ties go to the Else branches.
        Dim CtrlTopDst As Integer = Math.Abs(CtrlCY - FrmBT)
        Dim CtrlBottomDst As Integer = Math.Abs(CtrlCY - FrmTT)
        Dim CtrlLeftDst As Integer = Math.Abs(CtrlCX - FrmBL)
        Dim CtrlRightDst As Integer = Math.Abs(CtrlCX - FrmTR)

        ' Control nearer the left edge. Example: a frame from X 100 to 900 and a control from 150
        ' to 250 give a centre of 200, a left distance of 100 and a right distance of 700. Because
        ' 250 - 100 = 150 is not above 600, X becomes 100 and the capture spans 100 to 700.
        If CtrlRightDst > CtrlLeftDst Then
            If CtrlTR - FrmBL > scrnW Then
                FrmCtrlImageSclX.X = CtrlTR - scrnW
            Else
                FrmCtrlImageSclX.X = FrmBL
            End If

            ' This happens only when the form is narrower than the box, so the width drops to the
            ' form width and the capture stops at the right edge.
            If FrmCtrlImageSclX.X + scrnW > FrmTR Then
                scrnW = FrmW
            End If
        Else
            ' Control nearer the right edge: the capture starts at the control's left side if
            ' there is room, otherwise it is right-aligned to the frame. Example: a frame from 100
            ' to 500 and a control at 400 give X = 500 - 600 = -100, which is clamped to 100 with
            ' a width of 400.
            If FrmTR - CtrlBL > scrnW Then
                FrmCtrlImageSclX.X = CtrlBL
            Else
                FrmCtrlImageSclX.X = FrmTR - scrnW
            End If

            If FrmCtrlImageSclX.X < FrmBL Then
                FrmCtrlImageSclX.X = FrmBL
                scrnW = FrmW
            End If
        End If

        ' Vertical section
        If CtrlBottomDst > CtrlTopDst Then
            If CtrlTT - FrmBT > scrnH Then
                FrmCtrlImageSclX.Y = CtrlTT - scrnH
            Else
                FrmCtrlImageSclX.Y = FrmBT
            End If

            If FrmCtrlImageSclX.Y + scrnH > FrmTT Then
                scrnH = FrmH
            End If
        Else
            If FrmTT - CtrlBT > scrnH Then
                FrmCtrlImageSclX.Y = CtrlBT
            Else
                FrmCtrlImageSclX.Y = FrmTT - scrnH
            End If

            If FrmCtrlImageSclX.Y < FrmBT Then
                FrmCtrlImageSclX.Y = FrmBT
                scrnH = FrmH
            End If
        End If

        ' Take the screenshot
        Dim screenshot = New Bitmap(scrnW, scrnH)
        ' CopyFromScreen copies whatever pixels are on screen, so windows overlapping the form
        ' appear in the image; the Graphics object is disposed by Using.
        Using graph = System.Drawing.Graphics.FromImage(screenshot)
            graph.CopyFromScreen(FrmCtrlImageSclX, New Point(0, 0), New Size(scrnW, scrnH))
        End Using

        Return screenshot

    End Function

    ''' <summary>
    ''' Reads the default value of the CurVer key for the PCB editor ProgID and keeps the number
    ''' after the last dot in prog_id; a missing key leaves prog_id unchanged.
    ''' </summary>
    Public Sub get_ver()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim temp_str As String
        regKey = Registry.LocalMachine.OpenSubKey( _
                "SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)

        If regKey IsNot Nothing Then
            temp_str = CType(regKey.GetValue(""), String)
            ' InStrRev gives the 1-based position of the last dot, which as a 0-based Substring
            ' start is the first character after it. For example,
            ' "MGCPCB.ExpeditionPCBApplication.12" yields "12", which becomes 12.
            prog_id = CInt(temp_str.Substring(InStrRev(temp_str, ".")))
            regKey.Close()
        End If


    End Sub

    ''' <summary>
    ''' The App Paths default value is the executable's full path; if the key is missing,
    ''' mglaunch_path keeps its earlier value.
    ''' </summary>
    Public Sub get_mglaunch()
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Registry.LocalMachine.OpenSubKey( _
                "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)

        If regKey IsNot Nothing Then
            mglaunch_path = CType(regKey.GetValue(""), String)
            regKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' GetObject with no path attaches to an already running instance and does not start one. Any
    ''' error jumps to L0 with dxd_running False and dxapp Nothing, because both are reset before
    ''' the attempt.
    ''' </summary>
    Public Sub DX_Connect()
        dxd_running = False
        dxapp = Nothing

        On Error GoTo L0
        dxapp = CType(GetObject(, "ViewDraw.Application." & prog_id.ToString), ViewDraw.Application)

        dxd_running = True
        prj = dxapp.GetProjectData()

        Exit Sub
L0:

    End Sub

    ''' <summary>
    ''' Tries the full editor ProgID first, then the viewer ProgID, and returns with pcb_running
    ''' False only when both fail. If either attaches, the active document is licensed through
    ''' licenseDoc, and pcb_running ends True only when a document exists and licensing returns 1.
    ''' </summary>
    Public Sub MGCPCB_Connect()
        pcb_running = False

        Dim b_page As Boolean = True
        Dim b_exp As Boolean = True

        Dim e_exp As Exception
        Dim e_page As Exception

        Try
            pcbapp = CType(GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString), MGCPCB.Application)
        Catch ex As Exception
            e_exp = ex
            b_exp = False
        End Try
        ' b_page stays True when the editor attached, so the both-failed test below depends on
        ' both flags starting as True.
        If Not b_exp Then
            Try
                pcbapp = CType(GetObject(, "MGCPCB.ViewerPCBApplication." & prog_id.ToString), MGCPCB.Application)
            Catch ex As Exception
                e_page = ex
                b_page = False
            End Try

        End If

        If Not b_exp And Not b_page Then

            pcb_running = False
            Exit Sub
        End If

        ' With no design open, ActiveDocument is Nothing; licenseDoc then returns 0, which is not
        ' 1, so the flag is cleared again.
        pcbdoc = pcbapp.ActiveDocument

        If pcbdoc IsNot Nothing Then
            pcb_running = True
        End If

        If licenseDoc(pcbdoc) <> 1 Then
            pcbdoc = Nothing
            pcb_running = False
        End If

    End Sub

    ''' <summary>
    ''' Releases the references only; pcb_running is left as it was.
    ''' </summary>
    Public Sub MGCPCB_Disconnect()

        pcbdoc = Nothing
        pcbapp = Nothing

    End Sub

    ''' <summary>
    ''' Follows the same attach-then-license pattern as MGCPCB_Connect for the drawing editor, with
    ''' a single ProgID; any error jumps to L0 with de_running False.
    ''' </summary>
    Public Sub MGC_DE_Connect()
        de_running = False
        On Error GoTo L0
        deapp = CType(GetObject(, "MGCPCB.DrawingEditorApplication." & prog_id.ToString), MGCPCB.DrawingEditorApplication)


        dedoc = deapp.ActiveDocument

        If dedoc IsNot Nothing Then
            de_running = True
        End If

        If licenseDoc(dedoc) <> 1 Then
            dedoc = Nothing
            de_running = False
        End If

        Exit Sub
L0:

    End Sub

    ''' <summary>
    ''' Licensing runs before the running test here, so fab_running is set only for a document that
    ''' licensed with a result of 1.
    ''' </summary>
    Public Sub MGC_Fab_Connect()
        fab_running = False
        On Error GoTo L0
        fabapp = CType(GetObject(, "MGCPCB.FablinkXEApplication." & prog_id.ToString), MGCPCB.FablinkXEApplication)
        fabdoc = fabapp.ActiveDocument

        If licenseDoc(fabdoc) <> 1 Then
            fabdoc = Nothing
        End If

        If fabdoc IsNot Nothing Then
            fab_running = True
        End If
        Exit Sub
L0:


    End Sub

    ''' <summary>
    ''' Needs dxapp from DX_Connect. The "Variant Manager" add-in is found by name, made visible,
    ''' and reached late bound through its Control to the variant GUI application and its document;
    ''' the variant lists are then refreshed from that document.
    ''' </summary>
    Public Sub VM_load_dx()

        view = dxapp.ActiveView
        Addins = dxapp.Addins
        addinObj = Addins.item("Variant Manager")
        addinObj.visible = True
        vmapp = addinObj.Control.VariantGUIApplication
        vmdoc = vmapp.VMDocument

        populate_variant_lists()

    End Sub

    ''' <summary>
    ''' Same as VM_load_dx, but takes the add-in collection from pcbapp, so MGCPCB_Connect must have
    ''' attached first.
    ''' </summary>
    Public Sub VM_load_Exp()

        Addins = pcbapp.Addins
        addinObj = Addins.item("Variant Manager")
        addinObj.visible = True
        vmapp = addinObj.Control.VariantGUIApplication
        vmdoc = vmapp.VMDocument

        populate_variant_lists()

    End Sub

    ''' <summary>
    ''' Rewrites VmgrLdataGrid.cfg in design_path so that every line mentioning DBC_CONFIG_FILE
    ''' points at dbc_config_file, with backslashes doubled. For example, C:\cfg\a.dbc becomes the
    ''' line  ..DBC_CONFIG_FILE "C:\\cfg\\a.dbc". design_path is joined without a separator, so it
    ''' must end with one. Nothing happens if the file does not exist.
    ''' </summary>
    Public Sub fix_VmgrLdataGrid_file()

        Dim flbds As ArrayList = New ArrayList


        Dim sb As StringBuilder
        sb = New StringBuilder()
        Dim i As Integer

        file = "VmgrLdataGrid.cfg"
        file = design_path & file

        If IO.File.Exists(file) Then
            ' The one-argument read_file has no error handler, so a read failure reaches the
            ' caller.
            flbds = read_file(file)

            For i = 0 To flbds.Count - 1
                If InStr(flbds(i), "DBC_CONFIG_FILE") > 0 Then
                    flbds(i) = " ..DBC_CONFIG_FILE """ & dbc_config_file.Replace("\", "\\") & """"
                End If
            Next

            sb.Length = 0
            ' AppendLine puts a line break after each line, including the last one.
            For i = 0 To flbds.Count - 1
                sb.AppendLine(flbds(i))
            Next

            ' A non-empty path skips the save dialog in save_txt_file.
            save_txt_file(sb.ToString, "", file)
        End If

    End Sub

    ''' <summary>
    ''' Returns the add-in registered under localName in dxapp's collection, adding it with the
    ''' given arguments if it is not already present. The added call also passes an empty script
    ''' file, scriptRefresh True and noUnload False. If Add returns Nothing, the user is warned and
    ''' Nothing is returned.
    ''' </summary>
    Public Function launchAddin(ByVal progID, ByVal localName, ByVal associatedScript, ByVal defaultPlacement, ByVal shortcutKey)

        ''//progid - progid of addin. Register the addin so that it appear in the registry
        ''//localName - UI name of addin. This is the name you want to show in the main window View > Addins list
        ''//associatedScript - name of the associated script. default to none
        ''//default placement - set -1 so that you can done unload/reload the addin when minimize from FX
        ''//shortcutKey

        ''//noUnload - If set to true by the addin, it will remain loaded and visible to the user in FX even when the addin is closed.
        ''//Should be used by addins that need to defervisibility and so do not display visible command window by default but provides  a switch (ex: Scripting addin)
        Dim alreadyLoad As Object

        Addins = dxapp.Addins
        Dim scriptFile = ""
        ' alreadyLoaded searches the module-level Addins collection, so the assignment two lines
        ' up must happen first.
        alreadyLoad = alreadyLoaded(localName)
        Dim scriptRefresh As Boolean = True
        Dim noUnload As Boolean = False

        If alreadyLoad Is Nothing Then

            alreadyLoad = Addins.Add(progID, localName, associatedScript, defaultPlacement, shortcutKey, scriptFile, scriptRefresh, noUnload)

            If alreadyLoad Is Nothing Then
                MessageBox.Show(MainForm, (progID & " Addin not created."), "Warning:", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End If

        launchAddin = alreadyLoad

    End Function

    ''' <summary>
    ''' Linear search of the module-level Addins by late-bound Name; returns the first match, or
    ''' Nothing when none matches or the collection is empty.
    ''' </summary>
    Public Function alreadyLoaded(ByVal localName)

        For Each addin As Object In Addins

            If addin.Name = localName Then
                alreadyLoaded = addin
                Exit Function
            End If
        Next

        alreadyLoaded = Nothing

    End Function

    ''' <summary>
    ''' Returns the low 16 bits of dw as a signed value: when bit 15 is set, all upper bits are set
    ''' as well. For example, &amp;H8001 gives &amp;HFFFF8001 (-32767), and &amp;H12345 gives
    ''' &amp;H2345.
    ''' </summary>
    Public Function loword(ByVal dw)

        If dw And &H8000L Then
            loword = dw Or &HFFFF0000
            Exit Function
        End If

        loword = dw And &HFFFFL

    End Function

    ''' <summary>
    ''' Places loword(wHigh) in the upper 16 bits and ORs it with loword(wLow); for example, wLow 5
    ''' and wHigh 2 give &amp;H20005 (131077).
    ''' </summary>
    Public Function makelong(ByVal wLow As Long, ByVal wHigh As Long)

        makelong = _
            loword(wLow) Or _
            (&H10000 * loword(wHigh))

    End Function

    ''' <summary>
    ''' Checks whether sPath looks like a drawing editor job. It returns True only when there are
    ''' subfolders named exactly Config, Layout and Work (ArrayList.Contains is case-sensitive) and
    ''' the whole tree is larger than 5.5 MB. sPath must exist, because GetDirectories is not
    ''' guarded.
    ''' </summary>
    Public Function check_drawing_editor_directory(sPath As String) As Boolean

        Dim ret As Boolean = True
        Dim file As String
        Dim dir_list As ArrayList = New ArrayList

        dir_list.Clear()
        For Each file In IO.Directory.GetDirectories(sPath)
            ' The same InStrRev-as-Substring-start pattern keeps only the leaf folder name.
            dir_list.Add(file.Substring(InStrRev(file, "\")))
        Next

        If Not dir_list.Contains("Config") Then ret = False
        If Not dir_list.Contains("Layout") Then ret = False
        If Not dir_list.Contains("Work") Then ret = False

        ' Bytes are divided by 1024 squared and rounded to 2 places, so 5,771,362 bytes (5.504 MB)
        ' rounds to 5.5 and fails, while 5.51 MB passes.
        If Math.Round(DirectorySize(sPath, True) / 1024 ^ 2, 2) <= 5.5 Then ret = False

        Return ret

    End Function

    ''' <summary>
    ''' Returns the total byte length of all files in sPath, plus every subfolder's total when
    ''' bRecursive is True. Any failure other than FileNotFoundException returns 0 for that folder,
    ''' so an unreadable subfolder adds nothing to its parent's sum.
    ''' </summary>
    Public Function DirectorySize(sPath As String, bRecursive As Boolean) As Double

        Dim lDirCount As Long = 0
        Dim lFileSizeCount As Double
        Dim oFile As IO.FileInfo
        Dim oFolder As IO.DirectoryInfo
        Dim oSubFolder As IO.DirectoryInfo

        Try
            lFileSizeCount = 0
            oFolder = New IO.DirectoryInfo(sPath)

            'Sum All Sub Files
            For Each oFile In oFolder.GetFiles
                lFileSizeCount += oFile.Length
            Next

            'Sum All Sub Folders
            If bRecursive = True Then
                For Each oSubFolder In oFolder.GetDirectories
                    lFileSizeCount += DirectorySize(oSubFolder.FullName, True)
                    lDirCount += 1
                Next
            End If
            Return lFileSizeCount
        Catch Ex As IO.FileNotFoundException

        Catch Ex As Exception
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Licenses a document through a three-step handshake: Validate(0) yields a key, the licensing
    ''' server's GetToken turns the key into a token, and Validate(token) enables the document. It
    ''' returns 1 on success, 0 for Nothing, -1 for a general setup error, -2 when the licensing
    ''' object cannot be created, and -3 when validation fails. Each failure shows a warning box and
    ''' then releases c_obj.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        On Error GoTo handleBadSetup
        Dim documentKey As Integer
        Dim token As Integer
        Dim c_obj As Object

        If docObj IsNot Nothing Then
            documentKey = docObj.Validate(0)
            ' The error target is switched before each step, so the return code identifies which
            ' step failed.
            On Error GoTo handleBadConnection

            c_obj = CreateObject("MGCPCBAutomationLicensing.Application")

            If c_obj Is Nothing Then
                GoTo handleBadConnection
            End If

            On Error GoTo handleBadSetup
            token = c_obj.GetToken(documentKey)
            'Turn on the PCB document license
            On Error GoTo handleBadValidation
            docObj.Validate(token)
            On Error GoTo handleBadSetup
            licenseDoc = 1
        End If

' Shared exit for success and failure: the licensing object reference is always released here.
Exit_label:

        c_obj = Nothing

        Exit Function

' Reached only by GoTo from the three handlers below.
documentLicenseSetup:

        MessageBox.Show(MainForm, "Retrieving license for document", "Licensing issue:", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        GoTo Exit_label
handleBadSetup:

        Dim err As String
        err = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo documentLicenseSetup

handleBadConnection:
        licenseDoc = -2
        GoTo documentLicenseSetup

handleBadValidation:
        Dim err1 As String
        err1 = "** Error ** Failed to validate document object" & _
                vbCrLf & "    License token : " & Trim(Str(token)) & _
                vbCrLf & "    Document key  : " & Trim(Str(documentKey))

        licenseDoc = -3
        GoTo documentLicenseSetup



    End Function

    ''' <summary>
    ''' One-argument overload that returns every line of file in order. An empty file gives an empty
    ''' list, and open or read errors reach the caller.
    ''' </summary>
    Public Function read_file(ByVal file As String) As ArrayList

        Dim tmp As ArrayList = New ArrayList()
        tmp.Clear()
        Using SR As StreamReader = New StreamReader(file)
            While SR.Peek() <> -1
                tmp.Add(SR.ReadLine())
            End While
        End Using

        Return tmp

    End Function

    ''' <summary>
    ''' Wraps the Win32 call with a 50-character space-filled buffer and keeps the text before the
    ''' first null character the API writes after the name. A call with no arguments picks this
    ''' overload, while a call with a string and an integer picks the Declare.
    ''' </summary>
    Public Function GetUserName() As String
        Const DEF_USERNAME_SIZE As Integer = 50 ' Default Length
        Dim lngResult As Integer
        Dim strUsername As String
        Dim lngBuffer As Integer
        strUsername = New String(" "c, DEF_USERNAME_SIZE) ' Use with Declare statement
        lngBuffer = DEF_USERNAME_SIZE
        lngResult = GetUserName(strUsername, lngBuffer)
        GetUserName = strUsername.Substring(0, strUsername.IndexOf(Chr(0)))
    End Function

    ''' <summary>
    ''' Looks one level into dir for a folder whose path contains SEED in any case, then one level
    ''' further inside it for another SEED folder, keeping the deepest match. The result is returned
    ''' with a trailing backslash only if it holds a child folder named PCB; otherwise "" is
    ''' returned. When several folders match at a level, the last one in GetDirectories order wins.
    ''' For example, C:\jobs containing Seed_Job\Seed_v2\PCB returns C:\jobs\Seed_Job\Seed_v2\.
    ''' </summary>
    Public Function get_seed_job_path(ByVal dir As String)

        Dim seed_job_path As String = ""
        Dim sub_dir As String
        Dim pcb_folder_exists As Boolean

        For Each directory As String In IO.Directory.GetDirectories(dir)
            If InStr(UCase(directory), "SEED") > 0 Then seed_job_path = directory & "\"
        Next

        If seed_job_path <> "" Then
            For Each directory As String In IO.Directory.GetDirectories(seed_job_path)
                If InStr(UCase(directory), "SEED") > 0 Then seed_job_path = directory & "\"
            Next
        End If

        pcb_folder_exists = False
        If seed_job_path <> "" Then
            For Each directory As String In IO.Directory.GetDirectories(seed_job_path)
                sub_dir = directory.Substring(InStrRev(directory, "\"))
                If UCase(sub_dir) = "PCB" Then pcb_folder_exists = True
            Next
        End If

        If pcb_folder_exists Then
            get_seed_job_path = seed_job_path
        Else
            get_seed_job_path = ""
        End If

    End Function

    ''' <summary>
    ''' In-place Hoare quicksort over rows of alist between first and last inclusive, ordered by
    ''' element idx of each Object() row using the natural ordering of compare_strings. dir 1 sorts
    ''' ascending, dir 0 sorts descending, and any other value runs the ascending pass and then the
    ''' descending pass. Callers pass 0 and Count - 1 for the full list.
    ''' </summary>
    Public Sub quicksort_arrlist_of_arrays_alphanumeric(alist As ArrayList, idx As Integer, first As Long, last As Long, dir As Integer)

        If (alist.Count <= 1) Then Exit Sub

        Dim original_first, original_last, pivot As Long
        original_first = first
        original_last = last


        ' Midpoint index, for example Int((0 + 5) / 2) = 2; the pivot text is copied once, so
        ' swaps do not change it during the pass.
        pivot = Int((first + last) / 2)


        Dim pivot_str As String = alist(pivot)(idx)

        If dir <> 0 Then
            Do
                ' Ascending pass: "down" means s1 >= s2, so first stops at the first row not below
                ' the pivot, and last stops at the first row not above it.
                Do While Not compare_strings(alist(first)(idx), pivot_str, "down")
                    first += 1
                Loop

                Do While compare_strings(alist(last)(idx), pivot_str, "up")
                    last -= 1
                Loop

                If first <= last Then
                    Dim tmp As Object() = alist(first)
                    alist(first) = alist(last)
                    alist(last) = tmp
                    first += 1
                    last -= 1
                End If
            Loop Until first > last

            ' if you reach this point, the entire arraylist has been run through once
            If original_first < last Then
                ' The recursive calls pass the same dir, so each sub-range is sorted in the same
                ' direction.
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, original_first, last, dir)

            End If

            If first < original_last Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, original_last, dir)
            End If

            ' Ascending sort is complete; only other non-zero values fall through to the
            ' descending pass.
            If dir = 1 Then Exit Sub
        End If

        Do
            ' Descending pass: first skips rows above the pivot and last skips rows below it,
            ' which mirrors the ascending pass.
            Do While compare_strings(alist(first)(idx), pivot_str, "up")
                first += 1
            Loop

            Do While Not compare_strings(alist(last)(idx), pivot_str, "down")
                last -= 1
            Loop

            If first <= last Then
                Dim tmp As Object() = alist(first)
                alist(first) = alist(last)
                alist(last) = tmp
                first += 1
                last -= 1
            End If
        Loop Until first > last

        ' if you reach this point, the entire arraylist has been run through once
        If original_first < last Then
            quicksort_arrlist_of_arrays_alphanumeric(alist, idx, original_first, last, dir)

        End If

        If first < original_last Then
            quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, original_last, dir)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when s1 sorts before s2 in natural order, treating runs of digits as numbers.
    ''' Equal strings return False for "up" and True otherwise, so "up" means s1 &gt; s2 and "down"
    ''' means s1 &gt;= s2. DoEvents runs on every call, so the form keeps processing messages during
    ''' long sorts.
    ''' </summary>
    Public Function compare_strings(s1 As String, s2 As String, up_down As String) As Boolean

        Application.DoEvents()

        If s1 = s2 Then
            If up_down = "up" Then
                Return False
            Else
                Return True
            End If
        End If

        ' Spaces are removed, and the capturing group keeps the digit runs. Even indexes hold text
        ' and odd indexes hold digits, so the same index is the same kind in both arrays; for
        ' example, "R10A" splits to R, 10, A and "R9" to R, 9, "".
        Dim s1Array As String() = Regex.Split(s1.Replace(" ", ""), "([0-9]+)")
        Dim s2Array As String() = Regex.Split(s2.Replace(" ", ""), "([0-9]+)")

        Dim i As Integer
        ' Compares up to the second-to-last element of the shorter array. With R10A against R9 the
        ' bound is 1: R equals R, and 10 is not below 9, so the result is True and R9 sorts first.
        Dim iMaxLen As Integer = Math.Min(UBound(s1Array) - 1, UBound(s2Array) - 1)

        For i = 0 To iMaxLen
            If s1Array(i) <> s2Array(i) Then
                If IsNumeric(s1Array(i)) Then
                    If CDbl(s1Array(i)) < CDbl(s2Array(i)) Then
                        Return False
                    End If
                Else
                    If s1Array(i) < s2Array(i) Then
                        Return False
                    End If
                End If
                Exit For
            End If
        Next

        ' Also reached when no compared segment differs, such as A1 against A1B, where both bounds
        ' stop before the trailing text.
        Return True

    End Function

    ''' <summary>
    ''' Reads tab-separated key and value lines from Design_Info_Setup.txt in setup_path, which must
    ''' end with a separator, and sets new_file_save_path. A directory that does not exist is
    ''' reported but still kept. Read errors go through the two-argument read_file, which closes the
    ''' application when the message names this file.
    ''' </summary>
    Public Sub verify_save_data_location()
        Dim config_data As ArrayList = New ArrayList
        Dim i As Integer
        Dim sub_arr(1) As String
        Dim set_data(2) As String
        config_data = read_file("", setup_path & "Design_Info_Setup.txt")
        For i = 0 To config_data.Count - 1
            sub_arr = Split(config_data(i), vbTab)
            Select Case sub_arr(0)
                Case "new_file_save_path"
                    new_file_save_path = sub_arr(1)
                    If Not Directory.Exists(new_file_save_path) Then
                        Dim temp As String
                        temp = new_file_save_path & " does not exist.  Please verify that it exists then start again."
                        MessageBox.Show(MainForm, temp, "Bad File Path", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
            End Select
        Next


    End Sub

    ''' <summary>
    ''' Refreshes the save location and then asks where to save the cover sheet; for example, pcb_pn
    ''' 123 and rev A propose 123_A_Design_Packet_Cover_Sheet.doc. Cancelling returns Nothing,
    ''' because save_path is never assigned.
    ''' </summary>
    Public Function get_word_doc_save_path() As String

        Dim save_path As String

        verify_save_data_location()

        MainForm.dlg_save.Title = "Where do you want to save the file?"
        MainForm.dlg_save.InitialDirectory = new_file_save_path
        MainForm.dlg_save.DefaultExt = ".doc"
        MainForm.dlg_save.FileName = pcb_pn & "_" & pcb_pn_rev & "_Design_Packet_Cover_Sheet.doc"
        MainForm.dlg_save.Filter = "Word Document Files (*.doc)|*.doc"

        If MainForm.dlg_save.ShowDialog = Windows.Forms.DialogResult.OK Then
            save_path = MainForm.dlg_save.FileName
        End If

        Return save_path

    End Function

    ''' <summary>
    ''' Writes tmp as the Design Info text file, and refuses with a warning if the part number or
    ''' rev box on MainForm is empty. An empty file_to_save opens the save dialog, and cancelling it
    ''' writes nothing and changes no fields. Any existing file is deleted first. An exception from
    ''' the write is caught with no action, and the path fields below are set either way.
    ''' </summary>
    Public Sub save_file(ByVal tmp As String, ByVal title As String, ByVal file_to_save As String)

        If MainForm.pcb_pn.Text = "" Or MainForm.pcb_pn_rev.Text = "" Then
            Dim temp_str As String
            temp_str = "You should at a minimum fill out the PCB Par Number and Rev fields." & vbcrlf & vbcrlf & "Data will not be saved."
            MessageBox.Show(MainForm, temp_str, "Missing PCB PN & REV", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If file_to_save = "" Then
            MainForm.dlg_save.InitialDirectory = new_file_save_path
            MainForm.dlg_save.Title = title
            MainForm.dlg_save.FileName = MainForm.pcb_pn.Text & "_" & MainForm.pcb_pn_rev.Text & "_Design_Info.txt"
            MainForm.dlg_save.DefaultExt = ".txt"
            MainForm.dlg_save.Filter = "Text Files (*.txt)|*.txt"

            If MainForm.dlg_save.ShowDialog = Windows.Forms.DialogResult.OK Then
                file_to_save = MainForm.dlg_save.FileName
            End If
        End If
        If file_to_save <> "" Then

            If IO.File.Exists(file_to_save) Then
                IO.File.Delete(file_to_save)
            End If

            Try
                Using SW As StreamWriter = New StreamWriter(file_to_save, False)
                    SW.Write(tmp)
                    SW.Close()
                End Using
            Catch ex As Exception

            End Try

            ' Later saves and reads use these to find the current Design Info file.
            filename = file_to_save
            design_info_path = file_to_save
            set_filename = 0

        End If

    End Sub

    ''' <summary>
    ''' Writes tmp to filename, asking with the save dialog when it is empty. Any error jumps to L0,
    ''' so the function returns True in every case. The filename parameter hides the module field of
    ''' the same name, so the field is not changed.
    ''' </summary>
    Public Function save_txt_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        On Error GoTo L0

        If filename = "" Then
            MainForm.dlg_save.Title = title
            If MainForm.dlg_save.ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = MainForm.dlg_save.FileName
            End If
        End If

        If IO.File.Exists(filename) Then
            IO.File.Delete(filename)

        End If

        Using SW As StreamWriter = New StreamWriter(filename, False)
            SW.Write(tmp)
            SW.Close()
        End Using

L0:

        Return True

    End Function

    ''' <summary>
    ''' Two-argument overload. An empty file opens a dialog proposing "Design_Info" followed by the
    ''' part number, for example Design_Info123.txt. Read errors are shown in a message box, and
    ''' lines read before the error stay in the list. An error message that names Design_Info_Setup
    ''' closes MainForm and exits the application. Cancelling returns an empty list.
    ''' </summary>
    Public Function read_file(ByVal title As String, ByVal file As String) As ArrayList

        Dim tmp As ArrayList = New ArrayList()
        If file = "" Then
            MainForm.dlg_open.Title = title
            MainForm.dlg_open.FileName = "Design_Info" & MainForm.pcb_pn.Text & ".txt"
            file = ""
            If MainForm.dlg_open.ShowDialog = Windows.Forms.DialogResult.OK Then
                file = MainForm.dlg_open.FileName

            End If
        End If

        If file <> "" Then
            tmp.Clear()
            Try
                Using SR As StreamReader = New StreamReader(file)
                    While SR.Peek() <> -1
                        tmp.Add(SR.ReadLine())
                    End While

                End Using
            Catch ex As Exception
                Call MsgBox(ex.Message)
                If InStr(ex.Message, "Design_Info_Setup") > 0 Then
                    MainForm.Close()
                    Application.Exit()
                End If
            End Try

        End If

        Return tmp

    End Function

    ''' <summary>
    ''' Transposes dt: row r becomes a column named after r ("0", "1" and so on), and column c
    ''' becomes a row of strings with DBNull turned into "". For example, 2 rows by 3 columns become
    ''' 3 rows by 2 columns, and cell (r, c) moves to (c, r). Nothing is returned for a Nothing
    ''' table or a table with no columns.
    ''' </summary>
    Public Function pivot_table(dt As DataTable) As DataTable


        If dt Is Nothing Then Exit Function

        If dt.Columns.Count = 0 Then Exit Function

        Dim strArr(dt.Columns.Count - 1) As String


        Dim newTable As DataTable = New DataTable()

        Dim dr As DataRow
        Dim tempDR As DataRow
        Dim itemcounter As Integer = 0
        Dim col As DataColumn

        For Each dr In dt.Rows
            col = New DataColumn(itemcounter.ToString(), GetType(System.String))
            newTable.Columns.Add(col)
            itemcounter += 1
        Next

        Dim i As Integer
        Dim j As Integer


        For i = 0 To dt.Columns.Count - 1

            ' A fresh array is made for each source column, so each new row gets its own values.
            strArr = New String(dt.Rows.Count - 1) {}

            For j = 0 To dt.Rows.Count - 1


                dr = dt.Rows(j)

                If IsDBNull(dr.ItemArray(i)) Then

                    strArr(j) = ""

                Else

                    strArr(j) = dr.ItemArray(i)

                End If


            Next

            tempDR = newTable.NewRow
            tempDR.ItemArray = strArr
            newTable.Rows.Add(tempDR)

        Next

        pivot_table = CType(newTable, DataTable)

    End Function

    ''' <summary>
    ''' Rebuilds variants from dt_variants with one entry per column, named by the row 0 cell. Each
    ''' entry first gets the name and text of every TextBox directly inside each GroupBox on
    ''' MainForm, which gives the same values for all variants. It then gets each non-null cell of
    ''' that column under the field name at the same row index in variant_datatable_list. Keys must
    ''' not repeat within an entry, variant names must be unique, and variant_datatable_list must
    ''' not be longer than the row count.
    ''' </summary>
    Public Sub populate_variants_dictionary()

        If dt_variants Is Nothing Then Exit Sub

        Dim variant_name As String
        Dim i, j As Integer
        Dim variant_dict As Dictionary(Of String, String)
        Dim ctrl_ As Control
        Dim grpbx As Control

        variants.Clear()

        For i = 0 To dt_variants.Columns.Count - 1
            variant_dict = New Dictionary(Of String, String)
            For Each ctrl_ In MainForm.Controls
                If ctrl_.GetType Is GetType(GroupBox) Then
                    For Each grpbx In ctrl_.Controls
                        If grpbx.GetType Is GetType(TextBox) Then
                            variant_dict.Add(grpbx.Name, grpbx.Text)
                        End If
                    Next
                End If
            Next

            ' j starts at 0, so the name cell in row 0 is also stored under
            ' variant_datatable_list(0).
            For j = 0 To variant_datatable_list.Count - 1
                If Not IsDBNull(dt_variants.Rows(j).ItemArray(i)) Then
                    variant_dict.Add(variant_datatable_list(j), dt_variants.Rows(j).ItemArray(i))
                End If
            Next
            variant_name = dt_variants.Rows(0).ItemArray(i)
            variants.Add(variant_name, variant_dict)
        Next

    End Sub

    ''' <summary>
    ''' Fills design_variant_list with the unique variant names from the Variant Manager document
    ''' and design_info_variant_list with the keys of variants. The lists are rebuilt each time, so
    ''' they reflect the current state of both sources. A failure to read the variants is reported
    ''' with a warning box.
    ''' </summary>
    Public Sub populate_variant_lists()
        Dim [variant] As MGCVARIANTGUI.IMGCVMVariant
        Dim design_variants As MGCVARIANTGUI.IMGCVMVariants

        If vmdoc Is Nothing Then Exit Sub


        Try
            design_variants = vmdoc.Variants()
        Catch ex As Exception
            Dim temp_str As String
            temp_str = "Failure to load the Variant Manager.  The most likely reasons are that a Variant Manager license is not available, or that the Variant Manager is hung up somehow."

            MessageBox.Show(MainForm, temp_str, "Variant Manager Load Failure", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        design_variant_list.Clear()
        For Each [variant] In design_variants
            If Not design_variant_list.Contains([variant].Name) Then design_variant_list.Add([variant].Name)
        Next

        design_info_variant_list.Clear()
        For Each kvp As KeyValuePair(Of String, Dictionary(Of String, String)) In variants
            design_info_variant_list.Add(kvp.Key)
        Next

    End Sub

    ''' <summary>
    ''' Opens frm_sync_variants when the design and the Design Info file disagree, and does nothing
    ''' for a standalone file or when both lists are empty. Different counts open the form at once.
    ''' Equal counts check each Design Info name against the design list and stop at the first
    ''' missing one; for example, Design Info A, B against design A, C finds B missing. In that case
    ''' the form is opened only if none is open yet.
    ''' </summary>
    Public Sub compare_design_and_design_info_variants()

        If standalone_file Then Exit Sub

        Dim temp_str As String
        Dim int_1 As Integer = design_info_variant_list.Count
        Dim int_2 As Integer = design_variant_list.Count
        Dim variant_exists_in_design_info As Boolean
        If int_1 = 0 And int_2 = 0 Then Exit Sub

        If int_1 <> int_2 Then
            frm_sync_variants.Show()
            Exit Sub
        End If


        For Each variant_name_1 As String In design_info_variant_list
            variant_exists_in_design_info = False
            For Each variant_name_2 As String In design_variant_list
                If variant_name_1 = variant_name_2 Then variant_exists_in_design_info = True
            Next
            If Not variant_exists_in_design_info Then Exit For
        Next
        If Not variant_exists_in_design_info Then
            If Not Application.OpenForms.OfType(Of frm_sync_variants).Any Then
                frm_sync_variants.Show()
                frm_sync_variants.TopMost = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares frm_sync_variants: it sets the explanation text, clears both list views, gives each
    ''' a single 110-pixel column with a blank header, refreshes both name lists and then fills one
    ''' view from each list.
    ''' </summary>
    Public Sub initialize_sync_variants()

        Dim temp_str As String

        temp_str = "There are differences between the variants in the design database and the Design Info file." & vbCrLf & vbCrLf

        temp_str &= "Make adjustments as needed to ensure the design is in sync with the Design Info data."

        frm_sync_variants.lbl_info.Text = temp_str
        frm_sync_variants.lstv_design_variants.Items.Clear()
        frm_sync_variants.lstv_design_variants.Columns.Clear()
        frm_sync_variants.lstv_design_variants.Columns.Add(" ", 110, System.Windows.Forms.HorizontalAlignment.Left)

        frm_sync_variants.lstv_design_info_variants.Items.Clear()
        frm_sync_variants.lstv_design_info_variants.Columns.Clear()
        frm_sync_variants.lstv_design_info_variants.Columns.Add(" ", 110, System.Windows.Forms.HorizontalAlignment.Left)

        populate_variant_lists()

        ' temp_str is reused as the loop variable only after its text has been copied to the
        ' label.
        For Each temp_str In design_variant_list
            frm_sync_variants.lstv_design_variants.Items.Add(temp_str)
        Next
        For Each temp_str In design_info_variant_list
            frm_sync_variants.lstv_design_info_variants.Items.Add(temp_str)
        Next

        frm_sync_variants.TopMost = True

    End Sub

    ''' <summary>
    ''' Mode 1 deletes the variant from the design, mode 2 from the Design Info data, and mode 3
    ''' from both; any other value does nothing.
    ''' </summary>
    Public Sub delete_variant(ByVal delete_mode As Integer, ByVal name As String)

        Select Case delete_mode
            Case 1
                delete_variant_from_design(name)
            Case 2
                delete_variant_from_design_info(name)
            Case 3
                delete_variant_from_design(name)
                delete_variant_from_design_info(name)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes the named variant through the Variant Manager and saves it, then rewrites the
    ''' DBC_CONFIG_FILE line of VmgrLdataGrid.cfg; the rewrite comes after the save.
    ''' </summary>
    Public Sub delete_variant_from_design(ByVal name As String)

        Dim [variant] As MGCVARIANTGUI.IMGCVMVariant

        [variant] = vmdoc.FindVariant(name)
        vmdoc.DeleteVariant([variant])
        vmapp.Save()

        fix_VmgrLdataGrid_file()

    End Sub

    ''' <summary>
    ''' Removes the first row whose column 0 equals name and then re-pivots the table into
    ''' dt_variants for the grid. The variants dictionary changes only when
    ''' populate_variants_dictionary runs again.
    ''' </summary>
    Public Sub delete_variant_from_design_info(ByVal name As String)

        Dim row As DataRow

        For Each row In dt_variant_file_data.Rows
            If row.ItemArray(0) = name Then Exit For
        Next
        ' The loop leaves row on the match, or on the last row when nothing matches, so this check
        ' removes a row only on a real match.
        If row.ItemArray(0) = name Then dt_variant_file_data.Rows.Remove(row)

        ' The grid is rebound to the new pivot so it shows one column per remaining variant.
        dt_variants = pivot_table(dt_variant_file_data)
        MainForm.dgv_variants.DataSource = dt_variants

    End Sub

End Module
