Imports MGCPCB
Imports System
Imports Microsoft.Win32
Imports System.IO
Imports LogicNP.CryptoLicensing
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Text

Public Class MainForm
    Public Sub MainFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' setup runs before the unit switch because the switch reads pcbdoc, which the connect
        ' calls inside setup provide.
        setup()
        If pcbdoc Is Nothing Then Exit Sub
        ovs_factor = 0.25
        ' ovs_factor starts as 0.25 in mils and is rescaled to the document's current unit. A unit
        ' other than the four listed leaves it at 0.25 and leaves every unit radio button
        ' unchecked.
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                rb_dim_unit_mil.Checked = True
            Case EPcbUnit.epcbUnitInch
                rb_dim_unit_inch.Checked = True
                ' 0.25 mil / 1000 = 0.00025 inch.
                ovs_factor = ovs_factor / 1000.0#
            Case EPcbUnit.epcbUnitMM
                rb_dim_unit_mm.Checked = True
                ' 0.25 mil * 0.0254 = 0.00635 mm.
                ovs_factor = ovs_factor * 0.0254
            Case EPcbUnit.epcbUnitUM
                rb_dim_unit_um.Checked = True
                ' 0.25 mil * 25.4 = 6.35 um.
                ovs_factor = ovs_factor * 25.4
        End Select
        ' Set after the radio button, whose CheckedChanged handler runs
        ' evaluate_dim_unit_radiobuttons, so dim_unit ends equal to the document's unit.
        dim_unit = pcbdoc.CurrentUnit


    End Sub
    ''' <summary>
    ''' Returns True only for a Valid license status. Every other outcome shows a warning and
    ''' returns False.
    ''' </summary>
    Public Function get_license() As Boolean
        Dim key1 As String = "YOUR_CRYPTOLICENSING_VALIDATION_KEY"

        Dim obrorix_path As String
        Dim license_file_path As String
        Dim license_code As String = ""
        Dim cl As CryptoLicense  'LogicNP licensing
        Dim err_msg As String

        'first locate the install location for this software
        obrorix_path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        ' The license file is read from <LocalApplicationData>\ObroRix\Obrorix_License.txt. If
        ' the folder or the file is missing, license_code stays empty and the no-license message
        ' is shown.
        obrorix_path = obrorix_path & "\ObroRix"
        If Directory.Exists(obrorix_path) = False Then
        Else
            license_file_path = obrorix_path & "\Obrorix_License.txt"
            If IO.File.Exists(license_file_path) = False Then
            Else

                Dim al_license_data As New ArrayList
                al_license_data = read_file(license_file_path)

                ' A line counts only if it starts with "lic_code" followed by a tab. The code is
                ' the second tab field, and the last such line wins.
                For i = 0 To al_license_data.Count - 1
                    If InStr(al_license_data(i), "lic_code" & vbTab, CompareMethod.Binary) = 1 Then
                        Dim ts_array() As String = Split(al_license_data(i), vbTab)
                        license_code = ts_array(1)
                    End If
                Next
            End If
        End If


        ' An empty code skips building the license object altogether.
        If license_code = "" Then
            err_msg = "No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code."
            MessageBox.Show(Me, err_msg, "Licensing Error:  ", MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Return False
        Else
            ' The license code is checked against key1. The result of that check is read from
            ' Status.
            cl = New CryptoLicense(license_code, key1)
            Debug.Print("license status: " + cl.Status.ToString)
            Select Case cl.Status
                Case LogicNP.CryptoLicensing.LicenseStatus.Valid


                    Return True

                Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                    MessageBox.Show(Me, "Your license has expired.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    cl = Nothing
                    Return False

                ' Neither Valid nor Expired. Feature 2 only chooses which message is shown; both
                ' branches return False.
                Case Else
                    If Not cl.IsFeaturePresentEx(2) Then
                        MessageBox.Show(Me, "Your license does not include this feature.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        cl = Nothing
                        Return False
                    Else
                        err_msg = "License validation failed with the following status: " & vbCrLf & vbCrLf & _
                        cl.Status.ToString
                        MessageBox.Show(Me, err_msg, "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        cl = Nothing
                        Return False
                    End If

            End Select

        End If
    End Function
    ''' <summary>
    ''' Loads automation_config_path from the per-user registry and rebuilds the field label
    ''' exclusion list from the config folder.
    ''' </summary>
    Public Sub setup_field_labels_and_exclusion_list()
        Dim al_field_labels As New ArrayList
        Dim i As Integer
        Dim ts_array() As String
        Dim ts_array_2 As String()

        ReDim ts_array_2(1)
        ReDim ts_array(2)
        'see if status data is loaded. 
        Dim key_status As RegistryKey

        ' The key is opened with write access. If it is missing, only a prompt is shown and all
        ' paths keep their earlier values.
        key_status = Registry.CurrentUser.OpenSubKey("SOFTWARE\ECAD_Automation\Automation_Setup", True)

        If key_status Is Nothing Then
            MsgBox("Please set the Configuration data locations.")
        Else
            Dim reg_value_names() As String = key_status.GetValueNames()

            For i = 0 To UBound(reg_value_names)
                If reg_value_names(i) = "automation_config_path" Then
                    automation_config_path = key_status.GetValue("automation_config_path")
                    Debug.Print("fight me")
                    ' The registry value is joined directly to the file names, so it must end with
                    ' a path separator. Example: "C:\cfg\" gives "C:\cfg\all_field_labels.txt".
                    all_field_labels_path = automation_config_path + "all_field_labels.txt"
                    field_label_exclusion_path = automation_config_path + "field_label_exclusion_list.txt"
                End If
            Next
            Debug.Print("automation_config_path is: " + automation_config_path)


            ' If the exclusion file is missing, the list is not cleared and keeps any earlier
            ' contents.
            If File.Exists(field_label_exclusion_path) = True Then
                'read in the entire file. skip empty lines and save the exclusion list
                al_field_labels = read_file(field_label_exclusion_path)
                field_label_exclusion_list.Clear()
                For i = 0 To al_field_labels.Count - 1
                    ' Only empty and single-space lines are skipped. Other lines are stored
                    ' untrimmed, so a trailing space keeps a name from matching.
                    If Not al_field_labels(i) = "" And Not al_field_labels(i) = " " Then

                        field_label_exclusion_list.Add(al_field_labels(i))

                    End If
                Next

            End If

        End If
    End Sub

    ''' <summary>
    ''' Gathers the controls of every form in the assembly and rewrites all_field_labels.txt with
    ''' the existing lines plus the new ones.
    ''' </summary>
    Public Sub report_controls()
        Dim f As Form
        Dim c As Control
        Dim al_array As New ArrayList
        Dim al_convert As New ArrayList
        Dim file_contents As New StringBuilder
        Dim i As Integer

        'the app name is a global item
        app_name = System.IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)
        ' Replace removes every ".exe" in the name, not just the extension, and it matches case.
        app_name = app_name.Replace(".exe", "")

        'The expected structure of all_field_labels.txt is: 
        '
        'app_name, form_name, item_name,  item_value
        'first read in the existing data
        all_field_labels.Clear()

        If IO.File.Exists(all_field_labels_path) = True Then

            al_convert = read_file(all_field_labels_path)
            'backwards read and delete blank items
            For i = al_convert.Count - 1 To 0 Step -1

                ' The walk runs backwards so RemoveAt does not shift lines that have not been
                ' visited yet.
                If al_convert(i) = "" Then
                    al_convert.RemoveAt(i)

                ElseIf al_convert(i) = " " Then
                    al_convert.RemoveAt(i)

                End If

            Next
            For i = 0 To al_convert.Count - 1
                all_field_labels.Add(al_convert(i))
            Next


        End If
        Debug.Print("existing all_field_labels data has " & all_field_labels.Count & " items in it.")

        'get the forms of this application
        Try
            ' Any exception stops the scan of the remaining types, but the lines gathered so far
            ' are still saved below.
            For Each mytype In GetType(MainForm).Assembly.GetTypes()
                If UCase(mytype.BaseType.Name) = "FORM" Then
                    ' Every type whose direct base is named Form gets a new instance, so each
                    ' form's constructor runs here, MainForm's included.
                    f = Activator.CreateInstance(mytype)
                    form_name = f.Name

                    For Each c In f.Controls
                        add_controls_to_list(c)
                    Next
                    f.Dispose()
                End If
            Next
        Catch ex As Exception
            Debug.Print("Error message: " & ex.Message)
        End Try
        Debug.Print("about to save controls data:")
        Debug.Print("all_field_labels_path is " & all_field_labels_path)


        Debug.Print(file_contents.ToString)

        file_contents.Length = 0 'clear it
        For i = 0 To all_field_labels.Count - 1
            file_contents.AppendLine(all_field_labels(i))
        Next

        ' Overwrites the file with one entry per line, in list order.
        save_file(file_contents.ToString, "", all_field_labels_path)


    End Sub
    Public Sub create_label_images()
        Dim ctrl As Control
        Dim temp_bool As Boolean

        temp_bool = False

        temp_bool = True

        'create an image of each label on the form
        For Each ctrl In Me.Controls

            do_all_images(ctrl)

        Next
        temp_bool = temp_bool


    End Sub
    ''' <summary>
    ''' Saves a PNG of each Label, framed in red, to
    ''' Configure_Field_Names_images\&lt;app&gt;_&lt;form&gt;_&lt;label&gt;.png. Non-label controls
    ''' are walked recursively.
    ''' </summary>
    Public Sub do_all_images(ctrl As Control)
        Dim c3 As Control 'component found in a container
        Dim frm As Form
        Dim lbl As Label
        Dim temp_label As Label
        Dim bm1 As Bitmap
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim h As Integer
        Dim form_name As String
        Dim c2_parent As Control
        Dim ctrl_found As Boolean = False
        Dim red_pen As Pen
        Dim gp As Graphics
        Dim image_path As String
        Dim app_name As String
        Dim tc As TabControl
        Dim tp As TabPage
        Dim border_thickness As Integer
        Dim title_bar_height As Integer

        tc = Nothing
        tp = Nothing
        app_name = System.IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)
        app_name = app_name.Replace(".exe", "")
        image_path = automation_config_path + "Configure_Field_Names_images\" + app_name
        frm = ctrl.FindForm
        image_path = image_path + "_" + frm.Name + "_"
        frm.Invalidate()
        frm.Refresh()
        ' Example: Width 757 and ClientSize.Width 740 gives CInt(8.5) = 8, because CInt rounds
        ' halves to even. With Height 807 and ClientSize.Height 738, the title bar is 69 - 16 =
        ' 53.
        border_thickness = CInt((frm.Width - frm.ClientSize.Width) / 2)
        title_bar_height = frm.Height - frm.ClientSize.Height - 2 * border_thickness
        red_pen = New Pen(System.Drawing.Color.Red)
        red_pen.Width = 4

        ' The test matches the exact type. Classes derived from Label take the recursive branch
        ' instead.
        If ctrl.GetType Is GetType(Label) Then
            lbl = ctrl

            ' Excluded labels produce no image, and their children are not visited.
            If field_label_exclusion_list.Contains(lbl.Name) = True Then
                'do nothing
            Else

                c2_parent = lbl.Parent

                ' A label on a TabPage is only painted on screen when its tab is selected.
                ' CopyFromScreen copies whatever pixels are visible, so the tab is selected first.
                If c2_parent.GetType Is GetType(TabPage) Then
                    ctrl_found = True
                    tp = c2_parent
                    tc = c2_parent.Parent
                    tc.SelectedTab = tp
                    tp.Refresh()
                    tp.Invalidate()
                    tc.Refresh()
                    tc.Invalidate()

                End If

                ' A 4-pixel margin on each side, in parent coordinates. Example: a 92x20 label at
                ' (7,44) gives a 100x28 area at (3,40).
                x = lbl.Location.X - 4
                y = lbl.Location.Y - 4
                w = lbl.Width + 8
                h = lbl.Height + 8
                bm1 = New Bitmap(w, h)
                gp = Graphics.FromImage(bm1)
                form_name = lbl.FindForm.Name
                image_path = image_path + lbl.Name + ".png"

                c2_parent.Refresh()
                c2_parent.Invalidate()

                lbl.Refresh()
                lbl.Invalidate()

                ' The same -4 offset is applied in screen coordinates, so the capture lines up
                ' with the area computed above. The form must be visible and uncovered.
                gp.CopyFromScreen(lbl.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(w, h))
                gp.DrawRectangle(red_pen, New Rectangle(0, 0, w, h))
                gp.Dispose()


                temp_label = New Label
                temp_label.Name = "lbl2"
                temp_label.Location = New Point(x, y)
                temp_label.Width = w
                temp_label.Height = h

                ' Added to the label's own parent so that x and y mean the same coordinates as the
                ' label's Location.
                c2_parent.Controls.Add(temp_label)
                If ctrl_found = True Then
                    tp.Refresh()
                    tp.Invalidate()
                    tc.Refresh()
                    tc.Invalidate()

                End If

                temp_label.BackColor = c2_parent.BackColor
                temp_label.BackgroundImage = bm1
                temp_label.BringToFront()
                temp_label.Refresh()
                temp_label.Invalidate()

                ' Any existing file is deleted first, so the Save below writes a new image.
                If System.IO.File.Exists(image_path) Then
                    System.IO.File.Delete(image_path)
                End If

                Debug.Print("image_path is " + image_path)

                ' The overlay label is disposed only after the screenshot is saved, because
                ' TakeScreenShot captures it.
                Using shot As Bitmap = TakeScreenShot(temp_label, frm, title_bar_height, border_thickness)
                    shot.Save(image_path, ImageFormat.Png)
                End Using
                temp_label.Dispose()
                temp_label = Nothing
                bm1.Dispose()

                lbl.Refresh()
                lbl.Invalidate()


                If ctrl_found = True Then
                    tp.Refresh()
                    tp.Invalidate()
                    tc.Refresh()
                    tc.Invalidate()

                End If


                c2_parent.Invalidate()

                lbl.FindForm.Invalidate()

            End If

        Else


            ' Recurses into containers such as group boxes and tab controls.
            For Each c3 In ctrl.Controls
                do_all_images(c3)
            Next

        End If
        red_pen.Dispose()

    End Sub

    Public Sub setup()
        export_from_expedition = True
        setup_field_labels_and_exclusion_list()

        ' Disconnects first so the connect calls that follow start from fresh handles.
        PCB_Disconnect()
        Fab_Disconnect()
        PCB_Connect()
        DE_Connect()
        Fab_Connect()
        DX_Connect()
        no_open_design = False
        ' If none of the four tools is running, Yes enters simulation mode and returns before any
        ' path or design info setup.
        If dxd_running = False And pcb_running = False And de_running = False And fab_running = False Then
            If MsgBox("Do you want to run in simulated mode?", MsgBoxStyle.YesNo) = vbYes Then
                simulation_mode = True
                Exit Sub
            Else
                no_open_design = True
                Me.Close()
            End If
        End If
        If pcb_running = True Then
            Dim pcb_env As MGCPCB.Environment = pcbdoc.Environment
            Dim prj_file_path As String = pcb_env.ProjectFileFullName

            ' The flow is read from the project file of the open PCB document.
            get_flow(prj_file_path)

            get_board_thickness()

        End If
        setup_paths()

        ' read_design_info_file reads from design_info_path, so it is pointed at filename first.
        find_design_info_file()
        design_info_path = filename
        read_design_info_file()

        create_verify_directories()
        load_fab_dim_schemes()

        single_feature = False

        load_select_userlayer_combobox()
        ' Setting Checked raises CheckedChanged, which runs configure_output_source.
        rb_export_from_expedition.Checked = True
        export_from_fablink = False
        ' If the box is already unchecked, setting it does not raise CheckedChanged, so basic_dims
        ' is also set directly.
        chk_basic_dims.Checked = False
        basic_dims = False



    End Sub
    ''' <summary>
    ''' Sets flow from the line that starts with "KEY FlowType". Example: KEY FlowType "X" gives X.
    ''' </summary>
    Public Sub get_flow(prj_path As String)
        Dim al_flow As New ArrayList
        Dim ts_array() As String

        'get the workflow of this project
        'see if the project file exists
        Dim msg As String

        If IO.File.Exists(prj_path) = False Then
            msg = "The project file path: " & vbCrLf & vbCrLf
            msg = msg & prj_path & vbCrLf & vbCrLf
            msg = msg & "is not valid. Cloaing now."
            MsgBox(msg)
            Me.Close()
        End If
        al_flow = read_file(prj_path)

        ' ArrayList.Remove drops only the first empty line. Other empty lines remain.
        al_flow.Remove("")
        For i = 0 To al_flow.Count - 1

            If InStr(al_flow(i), "KEY FlowType", CompareMethod.Binary) = 1 Then
                ts_array = Split(al_flow(i), " ")

                ' The split is on single spaces, so the value must be the third token. Extra
                ' spaces shift the tokens. If several lines match, the last one wins.
                flow = ts_array(2)
                flow = flow.Replace("" + Chr(34) + "", "")

            End If

        Next
    End Sub


    ''' <summary>
    ''' Fills the form from Design_Info.txt. Three layouts are handled: a variant datatable, version
    ''' 2 &lt;Variant:...&gt; sections, and version 1 tab-separated lines.
    ''' </summary>
    Public Sub read_design_info_file()
        Dim c As Control, gb As Control
        Dim al_design_info_data As New ArrayList
        Dim ts_array() As String
        Dim i As Integer, j As Integer
        Dim is_version_2 As Boolean
        Dim has_datatable As Boolean
        Dim al_variants_values As New ArrayList
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim msg As String

        ' A missing file, a file whose path does not contain "Design_Info.txt", or an empty file
        ' leaves the form and globals unchanged.
        If File.Exists(design_info_path) = False Then
            Exit Sub
        End If

        If (InStr(design_info_path, "Design_Info.txt")) < 1 Then
            MsgBox("That's not a Design Info file.")
            Exit Sub
        End If
        al_design_info_data.Clear()
        al_design_info_data = read_file(design_info_path)

        If al_design_info_data.Count = 0 Then
            Exit Sub
        End If


        ' Only the first empty line is removed.
        al_design_info_data.Remove("")

        'change any "*fab_*" prefixes from the design info fields to "pcb_*". then we should be home free for viewing old-style design info data
        For i = 0 To al_design_info_data.Count - 1
            ' Old prefixes are renamed anywhere in the line, values included: pcb_fab_ becomes
            ' pcb_, pcb_assy_ becomes assy_, and smt_bom_ becomes smt_.
            If InStr(al_design_info_data(i), "pcb_fab_", CompareMethod.Binary) > 0 Then
                al_design_info_data(i) = al_design_info_data(i).ToString.Replace("pcb_fab_", "pcb_")
            End If
            If InStr(al_design_info_data(i), "pcb_assy_", CompareMethod.Binary) > 0 Then
                al_design_info_data(i) = al_design_info_data(i).ToString.Replace("pcb_assy_", "assy_")

            End If


            If InStr(al_design_info_data(i), "smt_bom_", CompareMethod.Binary) > 0 Then
                al_design_info_data(i) = al_design_info_data(i).ToString.Replace("smt_bom_", "smt_")

            End If

        Next


        is_version_2 = False
        has_datatable = False

        'first check for the pcb_matl and pcb_rev fields and see if they exist. if not,
        ' we have created a useless design info file and this file shouldn't be processed until the
        ' design info file is corrected
        For i = 0 To al_design_info_data.Count - 1
            ' pcb_matl comes from the line that starts with "pcb_pn" and a tab. pcb_matl_rev comes
            ' from a line starting "pcb_pn_rev". Later lines overwrite earlier ones.
            If InStr(al_design_info_data(i), "pcb_pn" & vbTab, CompareMethod.Binary) = 1 Then
                ts_array = Split(al_design_info_data(i), vbTab)
                pcb_matl = ts_array(1)

            End If
            If InStr(al_design_info_data(i), "pcb_pn_rev", CompareMethod.Binary) = 1 Then
                ts_array = Split(al_design_info_data(i), vbTab)
                pcb_matl_rev = ts_array(1)

            End If

            'check if this is version 2 or version 1 of design info data
            If InStr(al_design_info_data(i), "<Variants>", CompareMethod.Binary) > 0 Then
                is_version_2 = True
            End If
            If InStr(al_design_info_data(i), "<Variant_datatable>", CompareMethod.Binary) > 0 Then
                has_datatable = True
            End If
        Next
        ' Only an empty value closes the form. If no matching line exists, the value left by an
        ' earlier read is kept.
        If pcb_matl = "" Then
            msg = "The PCB Material number is missing from the Design Info file. "
            msg = msg & vbCrLf & vbCrLf
            msg = msg & "Please correct this using the Design Info program, then restart the Post Process tool and try again."
            MsgBox(msg)
            Me.Close()
            Return
        End If
        If pcb_matl_rev = "" Then
            msg = "The PCB Material Revision is missing from the Design Info file. "
            msg = msg & vbCrLf & vbCrLf
            msg = msg & "Please correct this using the Design Info program, then restart the Post Process tool and try again."
            MsgBox(msg)
            Me.Close()
            Return
        End If

        ' Example: pcb_matl "123" and pcb_matl_rev "A" give "123_A".
        matrev = pcb_matl + "_" + pcb_matl_rev

        If has_datatable = True Then

            dt_variant_file_data = New DataTable

            For i = 0 To al_design_info_data.Count - 1
                If InStr(al_design_info_data(i), "<Variant_datatable>", CompareMethod.Binary) > 0 Then
                    ' i now points at the header line. Columns are named "0" to "n-1" from its
                    ' field count.
                    i = i + 1
                    'column names are in the first line
                    ts_array = Split(al_design_info_data(i), vbTab)
                    For j = 0 To UBound(ts_array)
                        'add this element to the datatable header
                        dc = New DataColumn(j, GetType(String))

                        dt_variant_file_data.Columns.Add(dc)

                    Next
                    ' The loop starts on the header line itself, so the header becomes the first
                    ' data row. A row with more tab fields than the header throws. A missing
                    ' closing tag runs past the end of the list.
                    While InStr(al_design_info_data(i), "</Variant_datatable>", CompareMethod.Binary) <> 1
                        dr = dt_variant_file_data.NewRow
                        ts_array = Split(al_design_info_data(i), vbTab)
                        dr.ItemArray = ts_array
                        dt_variant_file_data.Rows.Add(dr)

                        i = i + 1

                    End While


                End If

            Next

            dt_variants = pivot_table(dt_variant_file_data)


            dct_non_variant_data.Clear()


            For i = 0 To al_design_info_data.Count - 1
                If InStr(al_design_info_data(i), "<non-variant data>", CompareMethod.Binary) > 0 Then
                    i = i + 1
                    While InStr(al_design_info_data(i), "</non-variant data>", CompareMethod.Binary) <> 1
                        ts_array = Split(al_design_info_data(i), vbTab)
                        ' Each line needs a tab. A repeated key throws, because Dictionary.Add
                        ' refuses duplicates.
                        dct_non_variant_data.Add(ts_array(0), ts_array(1))
                        i = i + 1

                    End While
                End If
            Next

        Else

            ' Version 2 returns here, so the text box fill, populate_variants_dictionary and
            ' vmapp.Save below run only for the other two layouts.
            If is_version_2 = True Then
                read_version_2_design_info_file(al_design_info_data)
                Exit Sub
            Else
                read_version_1_design_info_file(al_design_info_data)
            End If

        End If

        'Now go to each form control and see if there's a design info data value we should write to it
        If dct_non_variant_data.Count = 0 Then
            Exit Sub
        End If

        ' Only text boxes that sit directly in a GroupBox on this form are filled. They are
        ' matched by control Name.
        For Each gb In Me.Controls

            If gb.GetType Is GetType(GroupBox) Then

                For Each c In gb.Controls
                    If c.GetType Is GetType(TextBox) Then

                        If dct_non_variant_data.ContainsKey(c.Name) = True Then
                            c.Text = dct_non_variant_data.Item(c.Name)

                        End If
                    End If

                Next
            End If
        Next

        Call populate_variants_dictionary()
        If vmapp IsNot Nothing Then
            vmapp.Save()
        End If
    End Sub
    ''' <summary>
    ''' A version 1 file becomes a single variant keyed by its assy_material value.
    ''' </summary>
    Public Sub read_version_1_design_info_file(data As ArrayList)
        Dim c As Control, gb As Control
        Dim i As Integer
        Dim ts_array() As String
        Dim dct_design_info As New Dictionary(Of String, String)
        Dim st1 As String


        variants.Clear()
        dct_design_info.Clear()


        For i = 0 To data.Count - 1
            'Construct the dictionary (hash table) for lookups
            If InStr(data(i), vbTab, CompareMethod.Binary) > 1 Then
                ' Only lines whose tab comes after the first character are read. A repeated key
                ' throws.
                ts_array = Split(data(i), vbTab)
                dct_design_info.Add(ts_array(0), ts_array(1))

            End If

        Next
        'new for version 1 design info data: set the variants array item to the assy_material value and add this to the variants
        'now values of variants global variable.
        st1 = dct_design_info("assy_material")
        ' The file must have an assy_material line, or the dictionary lookup throws.
        variants.Add(st1, dct_design_info)
        For Each kvp_variants In variants
            design_info_data = variants(kvp_variants.Key)
            'design info data is a dictionary item

            For Each gb In Me.Controls

                If gb.GetType Is GetType(GroupBox) Then

                    For Each c In gb.Controls
                        If c.GetType Is GetType(TextBox) Then

                            If design_info_data.ContainsKey(c.Name) = True Then
                                c.Text = design_info_data.Item(c.Name)

                            End If
                        End If

                    Next
                End If
            Next


        Next

    End Sub
    ''' <summary>
    ''' Replaces variants with one dictionary per &lt;Variant:name&gt; section, then writes the
    ''' fields to the form.
    ''' </summary>
    Public Sub read_version_2_design_info_file(data As ArrayList)
        'this procedure will be completely overhauled later. for now, just assume that we only have one variant in this design, the assy_material variant
        'also note that the variants global variable is declared as a dictionary: variants as dictionary(of string,dictionary(of string,string)) 
        'data for a version 2 design info file is organized into sections starting with a <variant_name> node and ending with a <variant_name> node

        Dim i As Integer
        Dim ts_array() As String
        Dim variant_title As String
        Dim ts_dct As Dictionary(Of String, String)

        variants.Clear()

        'we need to add the variant data into the existing variant dictionary. if it's there; we need to read over it in the new data else just add the values to the dictionary

        For i = 0 To data.Count - 1

            If InStr(data(i), "<Variant:", CompareMethod.Binary) = 1 Then

                ts_array = Split(data(i), ":")

                ' The title is the text after the first colon, with ">" removed. Example:
                ' "<Variant:ABC>" gives "ABC", and "<Variant:A:B>" gives "A".
                variant_title = ts_array(1).Replace(">", "")
                i = i + 1
                ts_dct = New Dictionary(Of String, String)
                ' Every line up to the closing tag must contain a tab. A missing closing tag runs
                ' past the end of the list.
                While Not InStr(data(i), "</Variant:", CompareMethod.Binary) = 1

                    ts_array = Split(data(i), vbTab)
                    ts_dct.Add(ts_array(0), ts_array(1))
                    i = i + 1
                End While
                'check to see if this variant exists.
                'if so, read over the field values associated with it
                If variants.ContainsKey(variant_title) = False Then
                    ' A title that repeats later in the file replaces the earlier section.
                    variants.Add(variant_title, ts_dct)
                Else
                    'read over the value of this dictionary with the new info
                    variants(variant_title) = ts_dct

                End If
                ts_dct = Nothing

            End If

        Next

        ' Variants are written to the text boxes in turn, so where keys overlap the last variant's
        ' values remain.
        For Each kvp_variants In variants
            design_info_data = variants(kvp_variants.Key)

            For Each gb In Me.Controls

                If gb.GetType Is GetType(GroupBox) Then

                    For Each c In gb.Controls
                        If c.GetType Is GetType(TextBox) Then

                            If design_info_data.ContainsKey(c.Name) = True Then
                                c.Text = design_info_data.Item(c.Name)

                            End If
                        End If
                    Next
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' The version 2 branch adds to variants without clearing it, so variants from an earlier read
    ''' persist. The old-style branch clears it first.
    ''' </summary>
    Public Sub read_design_info_data_old_1(open_file_path As String)
        'This routine would read in the Design Information file, either the material file or the BOM file (if it exists).
        'first read in the material file
        '

        Dim c As Control, gb As Control
        Dim al_design_info_data As New ArrayList
        Dim ts_array() As String
        Dim i As Integer
        Dim msg As String

        'Scenarios:
        ' 1. JET Design Info File setup and no special instructions (old-style Design_Info.txt file)
        ' 2. JET Design Info File setup using special instructions
        ' 3. Admin setup: new-style Design Info file is present
        ' 3. Temporary fix to prevent empty Design Info file setups
        'So if a design info file is not found in the current design, Post Process will still run, but will report that not all included scripts that utilize 
        ' the file data may function properly
        If File.Exists(open_file_path) = False Then
            msg = "There is no Design Info file in this database.  Nearly all the functionality" + vbCrLf
            msg = msg + "in this tool depends on it being present and filled out." + vbCrLf + vbCrLf
            msg = msg + "Please fill it out and then start over."
            MsgBox(msg)
            Me.Close()
        End If
        al_design_info_data.Clear()
        al_design_info_data = read_user_select_file("", open_file_path)

        If al_design_info_data.Count = 0 Then
            Exit Sub
        End If


        al_design_info_data.Remove("")

        'first check for the pcb_matl and pcb_rev fields and see if they exist. if not,
        ' we have created a useless design info file and this file shouldn't be processed until the
        ' design info file is corrected
        Dim is_version_2 As Boolean

        is_version_2 = False

        For i = 0 To al_design_info_data.Count - 1
            If InStr(al_design_info_data(i), "pcb_material", CompareMethod.Binary) = 1 Then
                ts_array = Split(al_design_info_data(i), vbTab)

                pcb_matl = ts_array(1)
            End If
            If InStr(al_design_info_data(i), "pcb_material_rev", CompareMethod.Binary) = 1 Then
                ts_array = Split(al_design_info_data(i), vbTab)

                pcb_matl_rev = ts_array(1)

            End If
            If InStr(al_design_info_data(i), "<Variants>", CompareMethod.Binary) > 0 Then
                is_version_2 = True
            End If


        Next

        If is_version_2 = True Then


            Dim variant_title As String
            Dim ts_dct As Dictionary(Of String, String)

            For i = 0 To al_design_info_data.Count - 1

                If InStr(al_design_info_data(i), "<Variant:", CompareMethod.Binary) = 1 Then

                    ts_array = Split(al_design_info_data(i), ":")

                    variant_title = ts_array(1).Replace(">", "")
                    i = i + 1
                    ts_dct = New Dictionary(Of String, String)

                    While Not InStr(al_design_info_data(i), "</Variant:", CompareMethod.Binary) = 1

                        ts_array = Split(al_design_info_data(i), vbTab)
                        ts_dct.Add(ts_array(0), ts_array(1))
                        i = i + 1
                    End While
                    Debug.Print("variant_values now has " & ts_dct.Count & " items in it for " & variant_title)

                    If variants.ContainsKey(variant_title) = False Then
                        variants.Add(variant_title, ts_dct)
                    Else
                        variants(variant_title) = ts_dct

                    End If
                    ts_dct = Nothing

                End If
            Next

        Else
            'this is the old-style design info file, so create a variant and associate all the parameters with it
            'this variant name, for this version of the design info file is the assy_material name. go thru the al and find the assy_material
            Dim ts_dct As New Dictionary(Of String, String)

            For i = 0 To al_design_info_data.Count - 1
                ts_array = Split(al_design_info_data(i), vbTab)
                ' Lines without a tab are skipped. The old-style branch needs an assy_material
                ' key.
                If UBound(ts_array) > 0 Then
                    ts_dct.Add(ts_array(0), ts_array(1))
                End If
            Next

            variants.Clear()
            variants.Add(ts_dct("assy_material"), ts_dct)

            ts_dct = Nothing
        End If


        For Each kvp_variants In variants
            design_info_data = variants(kvp_variants.Key)
            'design info data is a dictionary item

            For Each gb In Me.Controls

                If gb.GetType Is GetType(GroupBox) Then

                    For Each c In gb.Controls
                        If c.GetType Is GetType(TextBox) Then

                            If design_info_data.ContainsKey(c.Name) = True Then
                                c.Text = design_info_data.Item(c.Name)

                            End If
                        End If

                    Next
                End If
            Next


        Next


        Debug.Print("read_design_info_data is complete")
    End Sub
    Public Sub read_design_info_data_old(open_file_path As String)


    End Sub

    Public Sub open_a_file()
    End Sub
    ''' <summary>
    ''' Derives the project, support, upload, config and output folders from whichever tool is
    ''' running, then reads the 3D output folder.
    ''' </summary>
    Public Sub setup_paths()
        Dim al_output_paths As New ArrayList
        Dim i As Integer
        Dim ts_array() As String

        'first setup the path
        If simulation_mode = True Then



        End If
        ' see if Expedition is running and if it's running on the PCB database
        If pcb_running = True Then

            design_path = pcbdoc.FullName
            ' path ends with the backslash before the last "\PCB\". Example: "C:\Proj\PCB\b.pcb"
            ' gives "C:\Proj\". Without "\PCB\", InStrRev returns 0 and path is empty.
            design_path = design_path.Substring(0, InStrRev(design_path, "\PCB\", , CompareMethod.Binary))
        Else
            MsgBox("Expedition must be running on the PCB database for this tool to work.")
            Me.Close()

            If dxd_running = True Then
                design_path = prj.GetProjectPath + "\"
            Else
                If fab_running = True Then
                    design_path = fabdoc.FullName
                    design_path = design_path.Substring(0, InStrRev(design_path, "\PCB\", , CompareMethod.Binary))
                Else
                    MsgBox("Fablink must be running on the Fabricaion (.pnl) database for this tool to work.")
                    Me.Close()
                End If


                ' When Xpedition is not on the PCB, the DxDesigner project path comes first. A
                ' running Fablink then overrides it, and a running DE document overrides that.
                If de_running = True Then
                    design_path = dedoc.FullName
                    design_path = design_path.Substring(0, InStrRev(design_path, "\PCB\", , CompareMethod.Binary))


                Else

                End If
            End If


        End If
        Debug.Print("path is: " & design_path)

        ' The support and upload folders are created when missing. Later outputs are written into
        ' them.
        support_docs_path = design_path & "Support_Documents\"
        ' check for the existence of support_docs path: "Support_Documents\"
        If System.IO.Directory.Exists(support_docs_path) = False Then
            Directory.CreateDirectory(support_docs_path)
        End If
        readme_special_instructions_path = support_docs_path & "readme_special_instructions.txt"

        upload_path = design_path & "_DATA_FOR_UPLOAD\"

        If System.IO.Directory.Exists(upload_path) = False Then
            Directory.CreateDirectory(upload_path)
        End If
        bin_path = System.Windows.Forms.Application.StartupPath & "\"
        setup_path = bin_path & "setup_files\"

        layer_contents_file_path = support_docs_path & "layer_contents.txt"
        characterization_setup_file_path = setup_path & "characterization_setup_data.txt"
        characterization_data_path = support_docs_path & "characterization_data.txt"
        'now use the path variable to set the output paths
        pcb_config_path = design_path & "PCB\Config\"
        pcb_output_path = design_path & "PCB\Output\"


        ' In simulation mode the Fablink config paths and the 3D save path are never set.
        If simulation_mode = True Then

            Exit Sub
        End If
        'first try and get the fab configpath if fablink is running
        If fabdoc IsNot Nothing Then
            fab_config_path = fabdoc.FullName

            ' The folder of the Fablink document plus "Config\". Example: "C:\P\Panel\x.pnl" gives
            ' "C:\P\Panel\Config\".
            fab_config_path = fab_config_path.Substring(0, InStrRev(fab_config_path, "\", , CompareMethod.Binary))
            fab_config_path = fab_config_path + "Config\"

        End If

        ' If fabdoc is Nothing, fab_config_path keeps its earlier value.
        panel_data_path = fab_config_path + "panel_data.txt"

        al_output_paths = read_file(setup_path + "setup_3d_mech.txt")

        ' An existing save_mech_path wins and stops the scan. An existing alt_save_mech_path is
        ' used only until such a line is found.
        For i = 0 To al_output_paths.Count - 1

            ts_array = Split(al_output_paths(i), vbTab)
            If ts_array(0) = "save_mech_path" Then
                If Directory.Exists(ts_array(1)) = True Then
                    save_copper_path = ts_array(1)
                    Exit For

                End If
            ElseIf ts_array(0) = "alt_save_mech_path" Then
                If Directory.Exists(ts_array(1)) = True Then

                    save_copper_path = ts_array(1)

                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Deletes the placed components of the listed cells. It then deletes Fablink, conductor and
    ''' user layer text in a band 5000 current units tall below the panel border's lower edge.
    ''' </summary>
    Public Sub test_old()

        Dim p As MGCPCB.Cell
        Dim n As MGCPCB.Cells
        Dim fablink_text As MGCPCB.FabricationLayerText
        Dim conductor_text As MGCPCB.ConductorLayerText
        Dim up As Object
        Dim fusergraphic As MGCPCB.UserLayerText
        Dim extrema As MGCPCB.Extrema
        Dim pb As MGCPCB.PanelBorder
        Dim min_x As Double
        Dim min_y As Double
        Dim max_x As Double
        Dim max_y As Double

        Dim temp_array As Object(,)
        ReDim temp_array(4, 2)

        n = fabdoc.Cells("*")
        For Each p In n

            Select Case p.Name

                Case "INFOBLK"
                    p.Components.Delete()
                Case "INFOBLK_2011"
                    p.Components.Delete()
                Case "BIS_STATEMENT"
                    p.Components.Delete()
                Case "BIS_STATEMENT_A11"
                    p.Components.Delete()
                Case "ITAR_STATEMENT_A11"
                    p.Components.Delete()
                Case "ITAR_STATEMENT"
                    p.Components.Delete()
                Case Else
                    Continue For

            End Select
        Next

        'define the pick area of the machine
        'first call the extrema of the panel border

        pb = fabdoc.PanelBorder

        extrema = pb.Extrema
        min_x = extrema.MinX(EPcbUnit.epcbUnitCurrent)
        max_x = extrema.MaxX(EPcbUnit.epcbUnitCurrent)

        min_y = extrema.MinY(EPcbUnit.epcbUnitCurrent)
        max_y = min_y - 5000.0#


        'now find the fabrication layer text
        up = fabdoc.Pick(min_x, max_y, max_x, min_y, EPcbObjectClassType.epcbObjectClassFabricationLayerText, Nothing, False, True, EPcbUnit.epcbUnitCurrent)

        For Each fablink_text In up
            fablink_text.Delete()
        Next

        'now the ConductorLayerText
        up = fabdoc.Pick(min_x, max_y, max_x, min_y, EPcbObjectClassType.epcbObjectClassConductorLayerText, Nothing, False, True, EPcbUnit.epcbUnitCurrent)

        For Each conductor_text In up
            conductor_text.Delete()
        Next


        'now the UserLayerText

        up = fabdoc.Pick(min_x, max_y, max_x, min_y, EPcbObjectClassType.epcbObjectClassUserLayerText, Nothing, False, True, EPcbUnit.epcbUnitCurrent)
        For Each fusergraphic In up
            fusergraphic.Delete()
        Next

    End Sub
    Public Sub test_old_2()
        Dim str As String
        Dim c As MGCPCB.Contour
        Dim cs As MGCPCB.Contours
        Dim ex As MGCPCB.Extrema


        cs = pcbdoc.Contours(EPcbSelectionType.epcbSelectAll)
        For Each c In cs
            ex = c.Extrema
            str = str & c.Hole(EPcbUnit.epcbUnitCurrent).ToString & vbCrLf
            str = str & "minx: " & ex.MinX(EPcbUnit.epcbUnitCurrent) & vbTab & "maxx: " & ex.MaxX(EPcbUnit.epcbUnitCurrent) & vbCrLf

        Next
        MsgBox(str)

    End Sub

    Public Sub test()
        Dim bo As BoardOutline

        Dim ex As MGCPCB.Extrema


        bo = pcbdoc.BoardOutline
        ex = bo.Extrema
        MsgBox("Extrema: minx: " & ex.MinX(EPcbUnit.epcbUnitCurrent) & vbTab & "miny: " & ex.MinY(EPcbUnit.epcbUnitCurrent) & vbTab & "maxx: " & ex.MaxX(EPcbUnit.epcbUnitCurrent) & vbTab & "maxy: " & ex.MaxY(EPcbUnit.epcbUnitCurrent))

    End Sub
    ''' <summary>
    ''' Copies the assembly outlines of the selected package components onto the user layer named
    ''' "Assy". That layer must exist.
    ''' </summary>
    Public Sub copy_assy_outlines_to_user_layer()
        Dim ual As UserLayer
        Dim comp As MGCPCB.Components
        Dim cmp As MGCPCB.Component
        Dim gs As MGCPCB.FabricationLayerGfxs
        Dim g As FabricationLayerGfx
        Dim geo As MGCPCB.Geometry
        Dim line_coords As Object
        Dim num_line_segments As Integer
        Dim ulgfx As UserLayerGfx
        ual = pcbdoc.UserLayers("Assy")
        comp = pcbdoc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        For Each cmp In comp
            gs = cmp.FabricationLayerGfxs(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
            For Each g In gs


                If g.Type = EPcbFabricationType.epcbFabAssembly Then
                    geo = g.Geometry
                    line_coords = geo(EPcbUnit.epcbUnitCurrent)
                    ' The point count is the size of the coordinate array's second dimension.
                    ' Example: UBound 4 gives 5 points.
                    num_line_segments = UBound(line_coords, 2) + 1

                    ulgfx = pcbdoc.PutUserLayerGfx(ual, geo.LineWidth(EPcbUnit.epcbUnitCurrent), num_line_segments, line_coords, geo.Filled, Nothing, EPcbUnit.epcbUnitCurrent)

                End If
            Next
        Next


    End Sub

    Public Sub Btn_closeClick(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Public Sub Cmd_open_a_fileClick(sender As Object, e As EventArgs)


    End Sub


    Public Sub Cmd_create_verify_directoriesClick(sender As Object, e As EventArgs) Handles cmd_create_verify_directories.Click
        create_verify_directories()
    End Sub

    Public Sub Cmd_create_gerber_setupClick(sender As Object, e As EventArgs) Handles cmd_create_gerber_setup.Click
        create_gerber_setup()
    End Sub
    Public Sub Cmd_create_characterization_fileClick(sender As Object, e As EventArgs) Handles cmd_create_characterization_file.Click

        ' Fablink is checked only when exporting from Fablink. Xpedition export opens the form
        ' without the check.
        If export_from_fablink Then

            'make sure fablink is running before starting the fab characterization file process
            get_fabdoc()
            If fabdoc Is Nothing Then
                MsgBox("Fablink needs to be running for the Create Characterization function to work.")
                Exit Sub
            End If
        End If

        Message_Form.Show()
        Message_Form.display_message("Loading the Characterization File Input Form")
        frm_characterization_input.Show()

    End Sub

    Public Sub Cmd_create_readmeClick(sender As Object, e As EventArgs) Handles cmd_create_readme.Click
        create_readme()
    End Sub


    Public Sub Cmd_export_ipcd356Click(sender As Object, e As EventArgs) Handles cmd_export_ipcd356.Click

        export_ipc356()
    End Sub

    Public Sub Cmd_exp_silkscreen_generatorClick(sender As Object, e As EventArgs) Handles cmd_exp_silkscreen_generator.Click
        exp_silkscreen_generator_engine()

    End Sub
    Public Sub Cmd_ouput_pcb_variant_dataClick(sender As Object, e As EventArgs) Handles cmd_ouput_pcb_variant_data.Click
        output_pcb_variant_data()
    End Sub
    Public Sub Cmd_update_panelClick(sender As Object, e As EventArgs) Handles cmd_update_panel.Click
        update_panel()
    End Sub

    Public Sub Cmd_fab_silkscreen_generatorClick(sender As Object, e As EventArgs) Handles cmd_fab_silkscreen_generator.Click
        fab_silkscreen_generator()
    End Sub

    Public Sub Cmd_fab_output_gerberClick(sender As Object, e As EventArgs) Handles cmd_fab_output_gerber.Click
        output_gerber()

    End Sub

    Public Sub Cmd_fablink_output_ncdrillClick(sender As Object, e As EventArgs) Handles cmd_fablink_output_ncdrill.Click
        output_ncdrill()

    End Sub


    Public Sub Cmd_zip_output_filesClick(sender As Object, e As EventArgs) Handles cmd_zip_output_files.Click
        zip_output_files()

    End Sub
    Public Sub Cmd_add_legendClick(sender As Object, e As EventArgs) Handles cmd_add_legend.Click
        ' The path is reset to filename before the legend is built.
        design_info_path = filename

        If export_from_expedition = True Then
            do_infoblk_expedition()
        Else
            do_infoblk_fablink()
        End If

    End Sub
    Public Sub Cmd_testClick(sender As Object, e As EventArgs) Handles cmd_test.Click
        test()

    End Sub

    Public Sub Grp_design_packetEnter(sender As Object, e As EventArgs) Handles grp_design_packet.Enter

    End Sub

    Public Sub Cmd_print_formClick(sender As Object, e As EventArgs)


    End Sub

    Public Sub Cmd_ces_connectClick(sender As Object, e As EventArgs)


    End Sub

    Public Sub Cmd_clear_panelClick(sender As Object, e As EventArgs) Handles cmd_clear_panel.Click
        ' With Xpedition selected, this button dimensions the PCB. It clears the panel only in
        ' Fablink mode.
        If export_from_fablink = True Then
            clear_panel()
        Else
            dimension_pcb()
        End If
    End Sub

    Public Sub Cmd_clear_legend_areaClick(sender As Object, e As EventArgs) Handles cmd_clear_legend_area.Click
        If export_from_expedition = True Then
            clear_infoblk_area_expedition()
        Else
            get_fabdoc()
            If fabdoc Is Nothing Then
                MsgBox("Fablink needs to be running for the Clear Legend function to work.")

            Else
                clear_infoblk_area_fablink()
            End If
        End If
    End Sub
    Public Sub Cmd_setup_panel_kwikfitClick(sender As Object, e As EventArgs)

    End Sub

    Public Sub Cmd_add_end_contoursClick(sender As Object, e As EventArgs) Handles cmd_add_end_contours.Click
        get_hole_name()
    End Sub

    Public Sub Cmd_checklistsClick(sender As Object, e As EventArgs) Handles cmd_checklists.Click
        Post_Process.frm_fab_drawing_checklist.Show()
    End Sub

    Public Sub Cmd_create_hot_net_dataClick(sender As Object, e As EventArgs) Handles cmd_create_hot_net_data.Click
        Post_Process.frm_create_hot_net_data.Show()

    End Sub

    Public Sub Cmd_ground_viasClick(sender As Object, e As EventArgs) Handles cmd_ground_vias.Click
        Post_Process.frm_ground_vias.Show()
    End Sub
    Public Sub Cmd_zip_designClick(sender As Object, e As EventArgs) Handles cmd_zip_design.Click
        zip_entire_design()
    End Sub

    Public Sub Cmd_complete_file_listClick(sender As Object, e As EventArgs) Handles cmd_complete_file_list.Click
        Post_Process.frm_report_upload_files.Show()

    End Sub

    Public Sub Cmd_create_copper_partClick(sender As Object, e As EventArgs)
        ' create_copper_feature_part runs with copper_side set to 1.
        copper_side = 1
        create_copper_feature_part()

    End Sub

    Public Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)

    End Sub
    Public Sub Cmd_output_odbClick(sender As Object, e As EventArgs) Handles cmd_output_odb.Click
        If export_from_expedition = True Then
            output_odb_pcb()
        Else
            output_odb_fab()

        End If

        ' GENCAD output follows ODB++ whichever source is selected.
        output_gencad()


    End Sub


    Public Sub Cmd_panel_helpClick(sender As Object, e As EventArgs) Handles cmd_panel_help.Click
        Dim msg As String
        msg = "If the Panel Setup Wizard fails, check this out:"
        msg = msg & vbCrLf & vbCrLf
        msg = msg & "- Make sure the PCB Variant data has been created." & vbCrLf & vbCrLf
        msg = msg & "- Make sure the Fablink design is referenced to the correct PCB database." & vbCrLf & vbCrLf
        msg = msg & "- Make sure the Manufacturing Outline in the board encloses all the" & vbCrLf
        msg = msg & "  objects in the board design." & vbCrLf & vbCrLf
        MsgBox(msg)

    End Sub

    Public Sub Cmd_clear_sm_from_traceClick(sender As Object, e As EventArgs) Handles cmd_clear_sm_from_trace.Click
        clear_sm_on_trace()

    End Sub
    Public Sub Cmd_kwickfit_setupClick(sender As Object, e As EventArgs) Handles cmd_kwickfit_setup.Click

        PCB_Disconnect()
        PCB_Connect()
        Fab_Disconnect()
        Fab_Connect()
        ' Both connections are rebuilt before fabdoc is checked, and the wizard opens only if it
        ' is found.
        get_fabdoc()
        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for the Panel Setup Wizard to work.")
            Exit Sub
        End If

        frm_setup_panel_worksheet.Show()
    End Sub

    Public Sub Cmd_fit_mfg_outline_to_boardClick(sender As Object, e As EventArgs) Handles cmd_fit_mfg_outline_to_board.Click
        fit_mfg_outline_to_board()

    End Sub

    Public Sub Cmd_fit_mfg_outline_to_allClick(sender As Object, e As EventArgs) Handles cmd_fit_mfg_outline_to_all.Click
        fit_mfg_outline_to_all()

    End Sub

    Public Sub Cmd_combine_drill_filesClick(sender As Object, e As EventArgs)
        combine_drill_files()

    End Sub

    Public Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs) Handles lbl_get_label_images.Click
        create_label_images()

    End Sub

    Private Sub rb_export_from_fablink_CheckedChanged(sender As Object, e As EventArgs) Handles rb_export_from_fablink.CheckedChanged
        configure_output_source()

    End Sub

    Private Sub rb_export_from_expedition_CheckedChanged(sender As Object, e As EventArgs) Handles rb_export_from_expedition.CheckedChanged
        configure_output_source()

    End Sub

    Private Sub cmd_dimension_pcb_Click(sender As Object, e As EventArgs)
        dimension_pcb()
    End Sub

    Private Sub rb_dim_unit_mil_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dim_unit_mil.CheckedChanged
        evaluate_dim_unit_radiobuttons()

    End Sub

    Private Sub rb_dim_unit_inch_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dim_unit_inch.CheckedChanged
        evaluate_dim_unit_radiobuttons()

    End Sub

    Private Sub rb_dim_unit_mm_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dim_unit_mm.CheckedChanged
        evaluate_dim_unit_radiobuttons()

    End Sub

    Private Sub rb_dim_unit_um_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dim_unit_um.CheckedChanged
        evaluate_dim_unit_radiobuttons()

    End Sub

    ''' <summary>
    ''' Keeps basic_dims in step with the check box.
    ''' </summary>
    Private Sub chk_basic_dims_CheckedChanged(sender As Object, e As EventArgs) Handles chk_basic_dims.CheckedChanged

        If chk_basic_dims.Checked Then
            basic_dims = True
        Else
            basic_dims = False
        End If
    End Sub
End Class
