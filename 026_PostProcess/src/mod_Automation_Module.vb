Imports System.Collections.Generic
Imports System.Text
Imports AutoCAD
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic
Imports MGCVARIANTGUI
Imports Microsoft.Win32
Imports System.IO
Imports System.Diagnostics
Imports MGCPCB
Imports System.Collections
Imports ViewDraw
Imports Ionic.Zip
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Public Module mod_Automation_Module

    Public dxapp As ViewDraw.Application
    Public dxdoc
    Public view As ViewDraw.IVdView
    Public prj As ViewDraw.IProjectData
    Public dxd_running As Boolean
    Public dxd_project_open As Boolean

    Public pcbapp As MGCPCB.Application
    Public pcbdoc As MGCPCB.Document
    Public pcb_running As Boolean

    Public deapp As MGCPCB.DrawingEditorApplication
    Public dedoc As MGCPCB.Document
    Public de_running As Boolean

    Public fabapp As MGCPCB.FablinkXEApplication
    Public fabdoc As MGCPCB.Document
    Public fab_running As Boolean
    Public vm_running As Boolean
    Public var As IMGCVMVariant
    Public vars As IMGCVMVariants
    ''' <summary>
    ''' Assembly material mapped to that variant's settings, filled by populate_variants_dictionary.
    ''' </summary>
    Public variants As New Dictionary(Of String, Dictionary(Of String, String))
    Public variant_datatable_list As New ArrayList
    Public dct_non_variant_data As New Dictionary(Of String, String)
    Public design_info_data As New Dictionary(Of String, String)
    Public dct_readme_setup As New Dictionary(Of String, String)

    Public acadapp As AutoCAD.AcadApplication

    Public class_value As String
    Public design_file As String
    Public filename As String
    Public ipc_filename As String
    Public design_path As String
    Public support_docs_path As String
    Public readme_special_instructions_path As String
    Public panel_setup_file_path As String
    Public panel_setup_worksheet_path As String

    Public fab_dir_path As String
    Public design_dir_path As String
    Public assy_dir_path As String

    Public upload_path As String
    Public gerber_path As String
    Public bin_path As String
    Public setup_path As String

    Public pcb_config_path As String
    Public save_copper_path As String
    Public fab_config_path As String

    Public layer_contents_file_path As String

    Public characterization_setup_file_path As String
    Public characterization_data_path As String

    Public template_url As String
    Public pcb_output_path As String
    Public pcb_odb_setup_path As String
    Public fab_odb_setup_path As String
    Public pcb_odb_output_path As String
    Public pcb_odb_job_name As String
    Public fab_odb_job_name As String
    Public fab_odb_output_path As String
    Public pcb_odb_setup_path_e As String
    Public fab_odb_setup_path_e As String
    Public design_info_path As String
    Public dt_variant_file_data As DataTable
    Public dt_variants As DataTable
    Public flow As String
    Public matrev As String
    Public pcb_matl As String
    Public pcb_matl_rev As String

    Public set_filename As Integer
    Public file_prefix As String

    Public no_open_design As Boolean
    Public update_treeview As Boolean

    Public use_saved_layer_contents As Boolean
    Public ok_to_save As Boolean
    Public in_setup As Boolean
    Public readme_source_path As String
    Public odb_include_userlayers As New ArrayList
    Public odb_outerlayers As New StringBuilder
    Public odb_outerlayers_list As New ArrayList
    Public odb_otherlayers As New StringBuilder

    Public message_acknowledged_continue As Boolean
    Public trim_shape_err_msg As String
    Public vmdoc As VMDocument
    Public vmapp As MGCVARIANTGUI.Application
    Public addinObj
    Public Addins
    Public progID As String
    Public simulation_mode As Boolean


    Public data As New ArrayList
    Public usrlyr_list As New ArrayList
    Public board_items As New ArrayList
    Public conductive_items As New ArrayList
    Public needed_cells As New ArrayList
    Public current_cells As New ArrayList

    Public layer_contents As New Dictionary(Of String, Boolean)
    Public default_layer_contents As New ArrayList
    Public nodelist As New ArrayList
    Public readme_setup As New ArrayList

    Public drill_symbol_names As New ArrayList
    Public board_item As New ArrayList
    Public conductive_item As New ArrayList
    Public userlayer_item As New ArrayList

    Public copper_layer_thickness_list As New ArrayList
    Public shipping_method_list As New ArrayList
    Public depanel_method_list As New ArrayList
    Public board_material_list As New ArrayList
    Public teflon_material_list As New ArrayList
    Public soldermask_material_list As New ArrayList
    Public soldermask_sides_list As New ArrayList
    Public etch_tolerance_list As New ArrayList
    Public board_thickness_list As New ArrayList

    Public automation_config_path As String

    ''' <summary>
    ''' Names of components unplaced in the current variant, rebuilt by load_unplaced_replaced.
    ''' </summary>
    Public unplaced As New ArrayList
    ''' <summary>
    ''' Component name mapped to its replacement part number for the current variant.
    ''' </summary>
    Public replaced As New Dictionary(Of String, String)

    Public lst_controls As New ArrayList
    Public all_field_labels As New ArrayList
    ''' <summary>
    ''' Label control name mapped to user-configured text, read from the tab-separated configuration
    ''' file.
    ''' </summary>
    Public field_name_user_config As New Dictionary(Of String, String)
    Public field_label_exclusion_list As New ArrayList
    Public all_field_labels_path As String
    Public app_name As String
    Public form_name As String
    Public field_label_config_path As String
    Public field_label_config_switch As String
    Public field_label_exclusion_path As String

    Public total_board_thickness As Double
    Public use_total_board_thickness As Boolean
    Public top_sm_thickness As Double
    Public bottom_sm_thickness As Double
    Public top_ss_thickness As Double
    Public bottom_ss_thickness As Double
    Public copper_layer As Integer
    Public idf_thickness As Double
    Public c_layer_thicknesses As New Dictionary(Of Integer, Double)
    Public d_layer_thicknesses As New Dictionary(Of Integer, Double)
    Public sm_layer_thicknesses As New Dictionary(Of Integer, Double)
    Public layer_thicknesses As New List(Of Double)
    Public all_vias As New Dictionary(Of String, via_object)
    Public c_layers As New Dictionary(Of Integer, board_layer)
    Public d_layers As New Dictionary(Of Integer, board_layer)
    Public v_layers As New Dictionary(Of Integer, board_layer)
    Public sm_layers As New Dictionary(Of Integer, board_layer)
    Public remove_unused_pins As Boolean
    Public proceed As Boolean

    Public Sub load_field_label_configuration(ByVal frm As Form)

        ' This routine will read the field label configuration file and use it
        ' to change the text of the labels on the given form.

        Dim rows As New ArrayList
        Dim kvp(), keys() As String
        Dim nkeys, i As Integer
        Dim ctrl As Control
        Dim reg_key As RegistryKey
        reg_key = Registry.CurrentUser.OpenSubKey("SOFTWARE\ECAD_Automation\Automation_Setup", True)

        ' if the settings aren't set up in the registry bail out telling the user to do this.
        If reg_key Is Nothing Then
            MsgBox("Please set the Configuration data locations.")
            Exit Sub
        End If

        ' get an array of all the keys saved in the automation setup section
        keys = reg_key.GetValueNames

        ' how many keys have been defined?
        nkeys = UBound(keys)

        ' look for the field label configuration settings
        For i = 0 To nkeys
            If keys(i) = "field_label_config_switch" Then
                field_label_config_switch = CType(reg_key.GetValue("field_label_config_switch"), String)
                ' A switch value of 0 turns relabelling off, and the routine exits even if the
                ' path was already read.
                If field_label_config_switch = 0 Then Exit Sub
            End If
            If keys(i) = "field_label_config_path" Then
                field_label_config_path = CType(reg_key.GetValue("field_label_config_path"), String)
            End If
        Next
        ' Also catches a path that was never set, because File.Exists returns False for Nothing.
        If Not System.IO.File.Exists(field_label_config_path) Then
            MsgBox("The Field Label Configuration Path is not valid. Please correct this then start again.")
            Exit Sub
        End If
        ' Cleared before reloading so a second call does not fail on keys already added.
        field_name_user_config.Clear()

        ' get this data using the set of rows returned by the proc
        rows = read_file(field_label_config_path)

        For i = 0 To rows.Count - 1
            ' load the rows of data into the field label configuration data store
            If InStr(rows(i), vbTab) > 0 Then
                kvp = Split(rows(i), vbTab)
                ' A control name repeated in the file makes Dictionary.Add throw.
                field_name_user_config.Add(kvp(0), kvp(1))
            End If
        Next

        ' Only the top-level controls are passed here. change_ctrl_text recurses into their
        ' containers.
        For Each ctrl In frm.Controls
            change_ctrl_text(ctrl)
        Next

    End Sub

    Public Sub add_controls_to_list(ByVal ctrl As Control)

        '  This routine will recursively scan a form and any sub-forms that are present on the main form
        '  and will identify all labels.  These will be put into a list that will be used to auto-generate
        '  a configuration file which users can edit if they wish to change field names.

        Dim label_ctrl As Control
        Dim field_label_setting As String
        Dim form_obj As Form

        ' The test is on the exact type, so classes derived from Label, such as LinkLabel, are
        ' scanned as containers and never listed.
        If Not ctrl.GetType Is GetType(Label) Then

            ' this is tne case for most controls.  non-labels will have their child controls scanned
            ' in turn.
            For Each label_ctrl In ctrl.Controls
                add_controls_to_list(label_ctrl)
            Next

        Else

            ' ok, found a field that is a label, so add its details to a field label settup configuration
            ' file.  first - check if this control name has been identified as a control to be excluded
            ' from being updated.

            If field_label_exclusion_list.Contains(ctrl.Name) Then Exit Sub

            ' get the form that hosts this label
            form_obj = ctrl.FindForm
            ' lst_controls has no duplicate check, so scanning a form twice adds the same controls
            ' again.
            lst_controls.Add(ctrl)

            ' Example line: lblName, app_name, frmMain, Main, Name: with the fields joined by
            ' tabs.
            field_label_setting = ""
            field_label_setting &= ctrl.Name
            field_label_setting &= vbTab
            field_label_setting &= app_name
            field_label_setting &= vbTab
            field_label_setting &= form_obj.Name
            field_label_setting &= vbTab
            field_label_setting &= form_obj.Text
            field_label_setting &= vbTab
            field_label_setting &= ctrl.Text
            ' Dedupe is on the whole line, so a label whose text has changed produces a second
            ' entry.
            If Not all_field_labels.Contains(field_label_setting) Then
                all_field_labels.Add(field_label_setting)
            End If
        End If

    End Sub

    Public Sub change_ctrl_text(ByVal ctrl As Control)

        Dim label_ctrl As Control

        ' Same exact-type rule as the scan, so labels of derived types keep their text.
        If Not ctrl.GetType Is GetType(Label) Then
            ' this is tne case for most controls.  non-labels will have their child controls scanned
            ' in turn.
            For Each label_ctrl In ctrl.Controls
                change_ctrl_text(label_ctrl)
            Next
            Exit Sub
        Else
            ' Labels with no entry in the configuration keep their designer text.
            If field_name_user_config.ContainsKey(ctrl.Name) Then
                ctrl.Text = field_name_user_config(ctrl.Name)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns a screen capture of about 600x400 pixels near the given control, clamped to the
    ''' form's outer bounds. The caller owns the returned Bitmap and should dispose it.
    ''' </summary>
    Public Function TakeScreenShot(ByVal Control As Control, ByVal form As Form, ByVal tbh As Integer, ByVal bw As Integer) As Bitmap

        Dim formtopy As Integer
        Dim formbottomy As Integer
        Dim formleftx As Integer
        Dim formrightx As Integer
        Dim frmwidth As Integer
        Dim frmheight As Integer
        Dim controltopy As Integer
        Dim controlbottomy As Integer
        Dim controlleftx As Integer
        Dim controlrightx As Integer
        Dim controlwidth As Integer
        Dim controlheight As Integer
        Dim bmTmp As Bitmap
        Dim cpyW As Integer
        Dim cpyH As Integer
        Dim checktop As Integer
        Dim checkbottom As Integer
        Dim checkw As Integer
        Dim checkh As Integer
        Dim ysplit As Double
        Dim xsplit As Double

        Const InitialTmpX As Integer = 600
        Const InitialTmpY As Integer = 400

        Dim pointF As System.Drawing.Point
        pointF = form.PointToScreen(New System.Drawing.Point(0, 0))
        Dim pointC As System.Drawing.Point
        pointC = Control.PointToScreen(New System.Drawing.Point(0, 0))
        frmwidth = form.Width
        frmheight = form.Height
        ' PointToScreen gives the client-area origin. Subtracting tbh and bw moves it out to the
        ' form's outer top-left corner.
        formtopy = pointF.Y - tbh - bw
        formbottomy = formtopy + frmheight
        formleftx = pointF.X - bw
        formrightx = formleftx + frmwidth
        controlwidth = Control.Width
        controlheight = Control.Height
        controltopy = pointC.Y
        controlbottomy = pointC.Y + controlheight
        controlleftx = pointC.X
        controlrightx = pointC.X + controlwidth

        Dim pointR As System.Drawing.Point
        ' Centre of the control in screen coordinates. Int floors the half size.
        xsplit = Int(controlleftx + controlwidth / 2)
        ysplit = Int(controltopy + controlheight / 2)
        cpyW = InitialTmpX
        cpyH = InitialTmpY
        pointR = New System.Drawing.Point(Int(xsplit - cpyW / 2), Int(ysplit - cpyH / 2))

        ' checkh is the distance from the control centre to the form's left edge, and checkw the
        ' distance to its right edge.
        checktop = CInt(Math.Abs(ysplit - formtopy))
        checkbottom = CInt(Math.Abs(ysplit - formbottomy))
        checkh = CInt(Math.Abs(xsplit - formleftx))
        checkw = CInt(Math.Abs(xsplit - formrightx))

        ' Example: form x 0..800, control x 100..200, centre 150. checkw 650 > checkh 150; 200 - 0
        ' is not > 600, so X = 0 and the capture spans 0..600.
        If checkw > checkh Then
            If controlrightx - formleftx > cpyW Then
                pointR.X = controlrightx - cpyW
            Else
                pointR.X = formleftx
            End If

            ' If the window would pass the right edge, the width becomes the whole form width, but
            ' X is left as it is.
            If pointR.X + cpyW > formrightx Then
                cpyW = frmwidth
            End If

        Else

            If formrightx - controlleftx > cpyW Then
                pointR.X = controlleftx
            Else
                pointR.X = formrightx - cpyW
            End If

            ' The window starts at the left edge and takes the full form width whenever it would
            ' begin left of the form.
            If (pointR.X < formleftx) Then
                pointR.X = formleftx
                cpyW = frmwidth
            End If

        End If

        ' Same placement rule on the vertical axis, using the 400 pixel default height.
        If checkbottom > checktop Then
            If controlbottomy - formtopy > cpyH Then
                pointR.Y = controlbottomy - cpyH
            Else
                pointR.Y = formtopy
            End If

            If pointR.Y + cpyH > formbottomy Then
                cpyH = frmheight
            End If

        Else

            If formbottomy - controltopy > cpyH Then
                pointR.Y = controltopy
            Else
                pointR.Y = formbottomy - cpyH
            End If

            If pointR.Y < formtopy Then
                pointR.Y = formtopy
                cpyH = frmheight
            End If

        End If

        bmTmp = New Bitmap(cpyW, cpyH)
        Using grpH As Graphics = Graphics.FromImage(bmTmp)
            ' CopyFromScreen copies whatever pixels are visible, so windows overlapping the form
            ' appear in the image.
            grpH.CopyFromScreen(pointR, New System.Drawing.Point(0, 0), New System.Drawing.Size(cpyW, cpyH))
        End Using
        Return bmTmp


    End Function

    Public Sub shutdown()

    End Sub

    Public Sub DX_Connect()

        Dim errmsg As String
        errmsg = ""
        dxd_running = False
        dxapp = Nothing

        On Error GoTo L0
        errmsg = "Error: No active DxDesigner Application found."
        ' GetObject with no path attaches to an already running instance and never starts a new
        ' one.
        dxapp = GetObject(, "ViewDraw.Application")
        dxd_running = True
        prj = dxapp.GetProjectData

L0:
        If errmsg <> "" Then
        End If
    End Sub

    Public Sub DX_Disconnect()
        dxapp = Nothing
        prj = Nothing
    End Sub

    Public Sub PCB_Connect()

        pcb_running = False

        ' If no instance is running, GetObject raises and the routine exits silently with the
        ' running flag still False.
        On Error GoTo L0
        pcbapp = GetObject(, "MGCPCB.Application")
        pcbdoc = pcbapp.ActiveDocument
        ' Set before licensing, so pcb_running means only that a document was active, not that it
        ' was licensed.
        If Not pcbdoc Is Nothing Then pcb_running = True

        ' Any result but 1, including 0 for no active document, drops pcbdoc so later code does
        ' not use an unlicensed document.
        Select Case licenseDoc(pcbdoc)
            Case 1

            Case Else
                pcbdoc = Nothing
                pcb_running = False
        End Select

        Exit Sub

L0:
    End Sub

    Public Sub PCB_Disconnect()

        pcbdoc = Nothing
        pcbapp = Nothing
        vmdoc = Nothing
        vmapp = Nothing

    End Sub

    Public Sub DE_Connect()

        de_running = False

        On Error GoTo L0
        deapp = GetObject(, "MGCPCB.DrawingEditorApplication")
        dedoc = deapp.ActiveDocument
        If Not dedoc Is Nothing Then de_running = True

        Select Case licenseDoc(dedoc)
            Case 1
            Case Else
                dedoc = Nothing
                de_running = False
        End Select

        Exit Sub
L0:

    End Sub

    Public Sub DE_Disconnect()

        dedoc = Nothing
        deapp = Nothing

    End Sub

    Public Sub Fab_Connect()

        fab_running = False

        On Error GoTo L0
        fabapp = GetObject(, "MGCPCB.FablinkXEApplication")
        fabdoc = fabapp.ActiveDocument

        Select Case licenseDoc(fabdoc)
            Case 1

            Case Else
                fabdoc = Nothing
        End Select

        ' Checked after licensing, so fab_running is True only when the document was licensed.
        If Not fabdoc Is Nothing Then fab_running = True

        Exit Sub
L0:


    End Sub

    Public Sub Fab_Disconnect()
        fab_running = False
        fabapp = Nothing
        fabdoc = Nothing
    End Sub


    ''' <summary>
    ''' Licenses an automation document. Returns 1 on success, -1 on an unexpected error, -2 if the
    ''' licensing server object cannot be created, -3 if validation with the token fails. Every
    ''' failure shows a message box first. A Nothing document returns 0 with no message.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        Dim licenseSvrObj
        Dim doc_key As Integer
        Dim token As Integer
        Dim errString As String
        Dim errStyle As Short
        Dim validateResult As Integer

        On Error GoTo errHandler

        If docObj Is Nothing Then
            '....no document to license
            Exit Function
        End If

        ' Validate(0) returns the document key. The key has to be fetched before a token can be
        ' requested, and the token is then passed back to Validate.
        doc_key = docObj.Validate(0)

        On Error GoTo licenseSvrObjNotCreated
        ' A failed CreateObject jumps to the -2 branch. The Nothing check sends a
        ' returned-but-empty object the same way.
        licenseSvrObj = CreateObject("MGCPCBAutomationLicensing.Application")
        If licenseSvrObj Is Nothing Then
            GoTo licenseSvrObjNotCreated
        End If

        On Error GoTo errHandler
        token = licenseSvrObj.GetToken(doc_key)

        ' Only this call uses the -3 handler, so a validation failure reports both the token and
        ' the key.
        On Error GoTo validateErrHandler
        validateResult = docObj.Validate(token)
        On Error GoTo errHandler

        licenseDoc = 1

NormalExit:
        licenseSvrObj = Nothing
        Exit Function

errHandler:
        errString = "** Error ** " + ErrorToString()
        errStyle = vbCritical + vbOKOnly
        licenseDoc = -1
        GoTo errExit

licenseSvrObjNotCreated:
        errString = "** Error ** Could not create license server object"
        errStyle = vbCritical + vbOKOnly
        licenseDoc = -2
        GoTo errExit

validateErrHandler:
        errString = "** Error ** Failed to validate document object"
        errString = errString + vbCrLf + "    License token : " + Trim(Str(token))
        errString = errString + vbCrLf + "    Document key  : " + Trim(Str(doc_key))
        errStyle = vbCritical + vbOKOnly
        licenseDoc = -3
        GoTo errExit

errExit:
        MsgBox(errString, errStyle, "Retrieving license for document")
        GoTo NormalExit

    End Function

    Public Sub acroconnect(ByVal filename As String)

    End Sub

    Public Sub acroconnect2(ByVal filename As String)

    End Sub

    ''' <summary>
    ''' Does nothing and returns False unless flow is "DX" and simulation mode is off. In those
    ''' cases vm_running is not reset.
    ''' </summary>
    Public Function VM_load() As Boolean

        If flow <> "DX" Then
            Exit Function
        End If

        ' From here on, errors in the add-in chain are skipped. Success is judged only by whether
        ' vmdoc ends up set.
        On Error Resume Next

        If simulation_mode Then
            Exit Function
        End If

        vm_running = False

        Addins = pcbapp.Addins
        addinObj = Addins.item("Variant Manager")

        ' now connect to the variant manager
        addinObj.visible = True
        vmapp = addinObj.Control.VariantGUIApplication
        vmapp.ReConnectHost()
        vmdoc = vmapp.VMDocument

        If Not vmdoc Is Nothing Then
            vm_running = True
            VM_load = True
        Else
            VM_load = False
        End If

    End Function

    ''' <summary>
    ''' Needs pcbapp to be set. There is no error handler, so a missing add-in raises to the caller.
    ''' </summary>
    Public Sub VM_Unload()

        Dim i As Integer

        For i = 0 To 10

            vm_running = False
            Addins = pcbapp.Addins
            addinObj = Addins.item("Variant Manager")
            addinObj.Active = False
            addinObj.visible = False
            addinObj = Nothing
            Addins = Nothing
            vmapp = Nothing
            vmdoc = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Needs vmdoc and var to be set. Both lists are rebuilt from the modifications of the variant
    ''' named by var.
    ''' </summary>
    Public Sub load_unplaced_replaced()

        ' Set up the unplaced and replaced components of the current variant

        Dim comps As VMComponents
        Dim mods As VMComponentModifications
        Dim componentMod As VMComponentModification

        Dim logger As New StringBuilder

        If var Is Nothing Then
            MsgBox("in the load unplaced/replaced routine called by export_idf, the reference to the variant object is invalid.")
        End If

        ' Cleared first so entries from a previously selected variant do not remain.
        unplaced.Clear()
        replaced.Clear()
        comps = vmdoc.Components(var.Name)
        mods = vmdoc.ComponentModifications(var.Name)

        ' Now get the unplaced and replaced components

        For Each componentMod In mods

            If componentMod.Operation = EVMOperation.eVMOperUnplace Then
                ' The modification must belong to this variant by name.
                If componentMod.variant.Name = var.Name Then
                    unplaced.Add(componentMod.Component.Name)
                End If
            End If

            If componentMod.Operation = EVMOperation.eVMOperReplace Then
                If componentMod.variant.Name = var.Name Then
                    ' Keyed by component name, so a second replace for the same component in this
                    ' variant throws.
                    replaced.Add(componentMod.Component.Name, componentMod.NewPartNumber)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds one settings dictionary per variant, keyed by assembly material. Each starts with a
    ''' copy of the non-variant data.
    ''' </summary>
    Public Sub populate_variants_dictionary()

        Dim i, j As Integer
        Dim new_row As DataRow
        Dim key_entry, key As String
        Dim piv As DataTable

        If dt_variants Is Nothing Then Exit Sub
        ' create a pivot table of the unique variants, by material (assy/board)
        piv = pivot_table(dt_variants)
        If piv Is Nothing Then Exit Sub

        ' create a unique keyname to avoid duplicates being dropped off the front end
        ' this allow only one set of variants to be present in the defaults file.
        For i = 0 To piv.Rows.Count - 1
            key_entry = CType(piv.Rows(i).ItemArray(0), String)
            ' add the rest of the elements to the key entry
            For j = 1 To piv.Columns.Count - 1
                key_entry = key_entry & vbTab & piv.Rows(i).ItemArray(j)
            Next
        Next

        ' Cleared only after the pivot succeeds, so an absent dt_variants leaves the earlier
        ' contents in place.
        variants.Clear()

        For i = 0 To piv.Rows.Count - 1

            Dim new_dictionary_entry As New Dictionary(Of String, String)
            ' A key in dct_non_variant_data that matches one of the eight names added below makes
            ' Add throw.
            For Each kvp In dct_non_variant_data
                new_dictionary_entry.Add(kvp.Key, kvp.Value)
            Next
            new_row = piv.Rows(i)
            ' Pivot columns 0..7 are rows 0..7 of dt_variants, so it must have at least eight rows
            ' in this order.
            new_dictionary_entry.Add("assy_material", CType(new_row.ItemArray(0), String))
            new_dictionary_entry.Add("assy_material_rev_from", CType(new_row.ItemArray(1), String))
            new_dictionary_entry.Add("smt_material", CType(new_row.ItemArray(2), String))
            new_dictionary_entry.Add("smt_material_rev", CType(new_row.ItemArray(3), String))
            new_dictionary_entry.Add("assy_dir", CType(new_row.ItemArray(4), String))
            new_dictionary_entry.Add("assy_dir_rev", CType(new_row.ItemArray(5), String))
            new_dictionary_entry.Add("sch_dir", CType(new_row.ItemArray(6), String))
            new_dictionary_entry.Add("sch_dir_rev", CType(new_row.ItemArray(7), String))
            key = CType(new_row.ItemArray(0), String)
            ' Two variants with the same assembly material make Add throw.
            variants.Add(key, new_dictionary_entry)
        Next

    End Sub

    ''' <summary>
    ''' Transposes a table so that each original column becomes a row and each original row becomes
    ''' a column. Example: 3 rows by 2 columns gives 2 rows by 3 columns.
    ''' </summary>
    Public Function pivot_table(ByVal dt As DataTable) As DataTable

        If dt Is Nothing Then Return Nothing

        ' A table with no columns returns Nothing.
        If dt.Columns.Count = 0 Then GoTo L2

        Dim col1() As String
        Dim i, j As Integer
        Dim new_row As DataRow
        Dim new_column As DataColumn
        Dim row As DataRow
        Dim new_table As New DataTable

        ' size the column buffer to the columns of the main datatable
        ReDim col1(dt.Columns.Count - 1)
        ' generate the # of columns in the new datatable based on the # of rows in the original datatable
        i = 0
        For Each row In dt.Rows
            ' New columns are named "0", "1" and so on, and every one is typed String.
            new_column = New DataColumn(CType(i, String), GetType(String))
            new_table.Columns.Add(new_column)
            i += 1
        Next

        ' copy the original datatable row by row around a column at a time
        For i = 0 To dt.Columns.Count - 1
            ReDim col1(dt.Rows.Count - 1)
            For j = 0 To dt.Rows.Count - 1
                row = dt.Rows(j)
                ' DBNull cells become empty strings. All other values are converted to String.
                If IsDBNull(row.ItemArray(i)) Then
                    col1(j) = ""
                Else
                    col1(j) = CType(row.ItemArray(i), String)
                End If
            Next
            new_row = new_table.NewRow
            new_row.ItemArray = CType(col1, Object())
            new_table.Rows.Add(new_row)
        Next

        Return new_table

L2:
    End Function

    Public Sub mask_engine_load_failure()

        Dim display_string As String

        display_string = "The Mask Engine failed to load.  This can be caused by any of the following 3 things:"
        display_string &= vbCrLf
        display_string &= vbCrLf
        display_string &= "1. There is no automation pro license available."
        display_string &= vbCrLf
        display_string &= vbCrLf
        display_string &= "2. The Post Process executable file was not started by way of a script that invokes mglaunch to start the executable."
        display_string &= vbCrLf
        display_string &= vbCrLf
        display_string &= "3. The OS version (32 or 64 bit) of the executable used does not match the OS version of the current Mentor Graphics Expedition install."
        display_string &= vbCrLf
        display_string &= vbCrLf
        display_string &= "Please correct the problem and try again."

        MsgBox(display_string)

    End Sub

End Module
