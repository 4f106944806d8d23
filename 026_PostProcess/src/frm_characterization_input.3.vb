Imports MGCPCB
Imports System.Net
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Partial Public Class frm_characterization_input
    Inherits Form

    Sub do_all_images(ctrl As Control)
        Dim cntrl_obj As Control
        Dim chld_cntrl As Control
        Dim lbl As Label
        Dim parent_form As Form
        Dim new_lbl As Label
        Dim bmp As Bitmap
        Dim LocationX, LocationY As Integer
        Dim lbl_width, lbl_heght As Integer
        Dim myPen As System.Drawing.Pen
        Dim formGraphics As System.Drawing.Graphics
        Dim tmp_path As String
        Dim Process_Name As String
        Dim form_name As String
        Dim border_width As Integer
        Dim border_height As Integer
        Dim tab_ctrl As TabControl
        Dim tab_page As TabPage
        Dim is_tab_ctrl As Boolean = False


        Process_Name = Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
        ' Replace removes ".exe" wherever it appears in the name.
        Process_Name = Process_Name.Replace(".exe", "")
        tmp_path = automation_config_path + "Configure_Field_Names_images\" + Process_Name

        parent_form = ctrl.FindForm
        ' The image file name is <exe name>_<form name>_<label name>.png in
        ' Configure_Field_Names_images. Example: tool_frm_a_lbl_b.png.
        tmp_path = tmp_path + "_" + parent_form.Name + "_"
        parent_form.Invalidate()
        parent_form.Refresh()




        ' The half-difference between outer and client width gives one side border. Example: 816 -
        ' 800 = 16, so the border is 8.
        border_width = (parent_form.Width - parent_form.ClientSize.Width) / 2
        ' Whatever remains after both side borders is the title bar height. Example: 639 - 600 -
        ' 2*8 = 23.
        border_height = parent_form.Height - parent_form.ClientSize.Height - 2 * border_width
        myPen = New System.Drawing.Pen(System.Drawing.Color.Red)
        myPen.Width = 4

        ' The type must match exactly, so a class derived from Label is searched for child labels
        ' instead of being captured.
        If (ctrl.GetType = GetType(Label)) Then
            lbl = CType(ctrl, Label)

            ' Excluded labels get no image, and their children are not searched.
            If (field_label_exclusion_list.Contains(lbl.Name)) Then
            Else
                chld_cntrl = lbl.Parent

                If (chld_cntrl.GetType = GetType(TabPage)) Then
                    is_tab_ctrl = True
                    tab_page = CType(chld_cntrl, TabPage)
                    tab_ctrl = CType(chld_cntrl.Parent, TabControl)
                    ' A label on an unselected tab page is not on screen, so its page is selected
                    ' before capture. The parent of a TabPage is taken to be a TabControl.
                    tab_ctrl.SelectedTab = tab_page
                    tab_page.Refresh()
                    tab_page.Invalidate()
                    tab_ctrl.Refresh()
                    tab_ctrl.Invalidate()
                End If

                LocationX = lbl.Location.X - 4
                LocationY = lbl.Location.Y - 4
                lbl_width = lbl.Width + 8
                lbl_heght = lbl.Height + 8
                bmp = New Bitmap(lbl_width, lbl_heght)
                formGraphics = System.Drawing.Graphics.FromImage(bmp)

                form_name = lbl.FindForm.Name

                tmp_path = tmp_path + lbl.Name + ".png"


                chld_cntrl.Refresh()
                chld_cntrl.Invalidate()
                lbl.Refresh()
                lbl.Invalidate()

                ' CopyFromScreen reads what is on screen, so the label must already be painted and
                ' visible. The -4 offset and the +8 size must stay in step so the capture keeps a
                ' 4-pixel margin on every side.
                formGraphics.CopyFromScreen(lbl.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(lbl_width, lbl_heght))
                formGraphics.DrawRectangle(myPen, New Rectangle(0, 0, lbl_width, lbl_heght))
                formGraphics.Dispose()


                new_lbl = New Label
                new_lbl.Name = "lbl2"
                new_lbl.Location = New Point(LocationX, LocationY)
                new_lbl.Width = lbl_width
                new_lbl.Height = lbl_heght

                ' The overlay sits at the original label's spot and shows the captured pixels with
                ' the red frame. TakeScreenShot then saves this overlay, not the original label.
                chld_cntrl.Controls.Add(new_lbl)

                If (is_tab_ctrl) Then
                    tab_page.Refresh()
                    tab_page.Invalidate()
                    tab_ctrl.Refresh()
                    tab_ctrl.Invalidate()
                End If

                new_lbl.BackColor = chld_cntrl.BackColor
                new_lbl.BackgroundImage = bmp
                ' BringToFront puts the overlay above the original label and its siblings.
                new_lbl.BringToFront()
                new_lbl.Refresh()
                new_lbl.Invalidate()

                ' Any earlier image for this label is removed before the new one is saved.
                If (File.Exists(tmp_path)) Then
                    File.Delete(tmp_path)
                End If


                Debug.Print("image_path is " + tmp_path)
                Using shot As Bitmap = TakeScreenShot(new_lbl, parent_form, border_height, border_width)
                    shot.Save(tmp_path, Imaging.ImageFormat.Png)
                End Using

                new_lbl.Dispose()
                new_lbl = Nothing
                bmp.Dispose()
                lbl.Refresh()
                lbl.Invalidate()
                If (is_tab_ctrl) Then
                    tab_page.Refresh()
                    tab_page.Invalidate()
                    tab_ctrl.Refresh()
                    tab_ctrl.Invalidate()
                End If
                chld_cntrl.Invalidate()
                lbl.FindForm.Invalidate()

            End If
        Else
            ' Controls that are not labels are searched recursively, so labels at any depth are
            ' reached.
            For Each cntrl_obj In ctrl.Controls

                do_all_images(cntrl_obj)

            Next
        End If
        myPen.Dispose()

    End Sub

    Sub load_setup_data()
        Dim lst As New ArrayList
        Dim tmp_list(1) As String
        Dim ix_outer As Integer
        Dim web_clt As New WebClient


        create_verify_directories()

        ' Disconnecting first means the connection is always made anew against the running design.
        PCB_Disconnect()
        PCB_Connect()

        If Not pcb_running Then
            MsgBox("Expedition needs to be running on the design for this portion of the tool to work.")
            Exit Sub
        End If

        If export_from_fablink Then
            Fab_Disconnect()
            Fab_Connect()

            If Not fab_running Then
                MsgBox("Fablink needs to be running on the design for this portion of the tool to work.")
                Exit Sub
            End If
        End If


        Dim pcb_bd_xdim As Double
        Dim pcb_bd_ydim As Double

        Dim cmps As MGCPCB.Components
        Dim cmpdoc As Component
        Dim pins As MGCPCB.Pins
        Dim pinobj As Pin
        Dim nDecimals As Decimal
        Dim cur_unit As ePcbUnit

        ' The current unit is saved, and mils are set so that dividing by 1000 gives inches. The
        ' saved unit is restored near the end.
        cur_unit = pcbdoc.CurrentUnit

        pcbdoc.CurrentUnit = ePcbUnit.epcbUnitMils


        If Not File.Exists(characterization_setup_file_path) Then
            MsgBox("The characterization_setup_data.txt file is missing from the scripts executable directory.")
            Me.Close()
            Exit Sub
        End If


        lst.Clear()

        lst = read_file(characterization_setup_file_path)

        ' ArrayList.Remove takes out only the first empty entry.
        lst.Remove("")

        copper_layer_thickness_list.Clear()
        shipping_method_list.Clear()
        depanel_method_list.Clear()
        board_material_list.Clear()
        teflon_material_list.Clear()
        soldermask_material_list.Clear()
        soldermask_sides_list.Clear()
        etch_tolerance_list.Clear()
        board_thickness_list.Clear()
        control_names.Clear()

        For ix_outer = 0 To lst.Count - 1
            ' Each setup line is key, tab, value. A line whose key is listed below must contain a
            ' tab, or reading tmp_list(1) throws.
            tmp_list = Split(lst(ix_outer), vbTab)
            Select Case tmp_list(0)
                Case "copper_layer_thickness"
                    copper_layer_thickness_list.Add(tmp_list(1))
                Case "shipping_method"
                    shipping_method_list.Add(tmp_list(1))
                Case "depanel_method"
                    depanel_method_list.Add(tmp_list(1))
                Case "board_material"
                    board_material_list.Add(tmp_list(1))
                Case "teflon_material"
                    teflon_material_list.Add(tmp_list(1))
                Case "soldermask_material"
                    soldermask_material_list.Add(tmp_list(1))
                Case "soldermask_sides"
                    soldermask_sides_list.Add(tmp_list(1))
                Case "etch_tolerance"
                    etch_tolerance_list.Add(tmp_list(1))
                Case "template_url"
                    template_url = tmp_list(1)
                Case "board_thickness"
                    board_thickness_list.Add(tmp_list(1))
                Case Else

            End Select
            ' Every line after a control_object_names line, up to and including the
            ' /control_object_names line, goes into control_names. The outer loop then resumes
            ' after the closing line.
            If InStr(lst(ix_outer), "control_object_names") = 1 Then

                ' Each pass moves ahead by one line before adding it, so the opening line itself
                ' is never added.
                Do Until InStr(lst(ix_outer), "/control_object_names") = 1
                    ix_outer += 1
                    control_names.Add(lst(ix_outer))
                Loop

            End If


        Next ix_outer

        Dim fle_path As String
        Dim msg_txt_r As String
        Dim msg_txt_c As String

        fle_path = fab_dir_path

        ' The name is <pcb_dir>_<pcb_dir_rev>_PCB_CHARACTERIZATION.doc. Example:
        ' "B123_A_PCB_CHARACTERIZATION.doc".
        fle_path = fle_path + design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.doc"

        ' The old file is deleted so the template download replaces it. The delete fails while the
        ' file is open in another program.
        If File.Exists(fle_path) Then
            Try
                File.Delete(fle_path)
            Catch ex As Exception
                msg_txt_c = "The script is trying to delete the existing Characterization file so that it can be replaced,"
                msg_txt_c = msg_txt_c + " but the following error is taking place:" + vbCrLf + vbCrLf
                msg_txt_r = vbCrLf + vbCrLf
                msg_txt_r = msg_txt_r + "It is most likely that you have the file open already."
                MsgBox(msg_txt_c + ex.Message + msg_txt_r, vbOKCancel, "Characterization file delete error:")
                Me.Close()
                Message_Form.Close()
                Me.Close()
            End Try

        End If

        Try
            ' template_url comes from the template_url line of the setup file.
            web_clt.DownloadFile(template_url, fle_path)
        Catch ex As Exception
            msg_txt_c = "Downloading the Characterization template form failed." + vbCrLf + vbCrLf
            msg_txt_c = msg_txt_c + "The template url/path is: " + vbCrLf + vbCrLf
            msg_txt_c = msg_txt_c + template_url
            msg_txt_c = msg_txt_c + vbCrLf + vbCrLf
            msg_txt_c = msg_txt_c + "Please correct the problem with access to that file and try again. "
            MsgBox(msg_txt_c)
            Me.Close()
            Message_Form.Close()
            Exit Sub
        End Try


        txt_cc1.Text = "9727"
        ' Day, upper-case month abbreviation and two-digit year. The month text follows the
        ' current culture.
        txt_date.Text = UCase(Now.ToString("ddMMMyy"))
        current_date = txt_date.Text
        txt_designer.Text = design_info_data.Item("pcb_designer")
        txt_fab_dir.Text = design_info_data.Item("pcb_dir")
        txt_fab_dir_rev.Text = design_info_data.Item("pcb_dir_rev")
        txt_itar_ear.Text = design_info_data.Item("itar_ear")
        txt_material_number.Text = design_info_data.Item("pcb_material")
        txt_material_rev.Text = design_info_data.Item("pcb_material_rev")
        txt_pcb_description.Text = design_info_data.Item("description")


        If export_from_fablink Then
            pcb_bd_xdim = fabdoc.PanelBorder.Extrema.MaxX(ePcbUnit.epcbUnitCurrent) - fabdoc.PanelBorder.Extrema.MinX(ePcbUnit.epcbUnitCurrent)
            ' Mils to inches at two decimals. Example: 4250 mils gives 4.25.
            pcb_bd_xdim = pcb_bd_xdim / 1000
            pcb_bd_xdim = Math.Round(pcb_bd_xdim, 2)
            nDecimals = pcb_bd_xdim
            ' N2 always shows two decimals and group separators. Example: 12.5 becomes "12.50".
            image_width = nDecimals.ToString("N2")
            txt_image_width.Text = image_width
            pcb_bd_ydim = fabdoc.PanelBorder.Extrema.MaxY(ePcbUnit.epcbUnitCurrent) - fabdoc.PanelBorder.Extrema.MinY(ePcbUnit.epcbUnitCurrent)
            pcb_bd_ydim = pcb_bd_ydim / 1000
            pcb_bd_ydim = Math.Round(pcb_bd_ydim, 2)
            nDecimals = pcb_bd_ydim
            image_length = nDecimals.ToString("N2")
            txt_image_length.Text = image_length


            array_qty = fabdoc.Boards(ePcbSelectionType.epcbSelectAll).Count.ToString
            ' More than one board on the panel makes it an array.
            If CDbl(array_qty) > 1 Then
                rb_array.Checked = True
                image_type = "Array"
            Else
                rb_single.Checked = True
                image_type = "Single"
            End If

            txt_array_qty.Text = array_qty

            cbo_depanel_method.Items.Clear()
            For ix_outer = 0 To depanel_method_list.Count - 1
                cbo_depanel_method.Items.Add(depanel_method_list(ix_outer))
            Next

            pcb_bd_xdim = pcbdoc.BoardOutline.Extrema.MaxX(ePcbUnit.epcbUnitCurrent) - pcbdoc.BoardOutline.Extrema.MinX(ePcbUnit.epcbUnitCurrent)
            Debug.Print("x is " + CStr(pcb_bd_xdim))
            pcb_bd_xdim = pcb_bd_xdim / 1000
            pcb_bd_xdim = Math.Round(pcb_bd_xdim, 2)
            pcb_bd_ydim = pcbdoc.BoardOutline.Extrema.MaxY(ePcbUnit.epcbUnitCurrent) - pcbdoc.BoardOutline.Extrema.MinY(ePcbUnit.epcbUnitCurrent)
            pcb_bd_ydim = pcb_bd_ydim / 1000
            pcb_bd_ydim = Math.Round(pcb_bd_ydim, 2)
            ' CStr keeps no fixed decimals. Example: "4.25 X 3.1".
            txt_single_image_size.Text = CStr(pcb_bd_xdim) + " X " + CStr(pcb_bd_ydim)

        End If

        ' A design taken only from Expedition is a single board, so the panel and array controls
        ' are disabled.
        If export_from_expedition Then

            pcb_bd_xdim = pcbdoc.BoardOutline.Extrema.MaxX(ePcbUnit.epcbUnitCurrent) - pcbdoc.BoardOutline.Extrema.MinX(ePcbUnit.epcbUnitCurrent)
            pcb_bd_xdim = pcb_bd_xdim / 1000
            pcb_bd_xdim = Math.Round(pcb_bd_xdim, 2)
            nDecimals = pcb_bd_xdim
            image_width = nDecimals.ToString("N2")
            txt_image_width.Text = image_width
            pcb_bd_ydim = pcbdoc.BoardOutline.Extrema.MaxY(ePcbUnit.epcbUnitCurrent) - pcbdoc.BoardOutline.Extrema.MinY(ePcbUnit.epcbUnitCurrent)
            pcb_bd_ydim = pcb_bd_ydim / 1000
            pcb_bd_ydim = Math.Round(pcb_bd_ydim, 2)
            nDecimals = pcb_bd_ydim
            image_length = nDecimals.ToString("N2")
            txt_image_length.Text = image_length
            rb_single.Checked = True
            image_type = "Single"
            cbo_depanel_method.Enabled = False
            lbl_depanel_method.Enabled = False
            lbl_single_image_size.Enabled = False
            txt_single_image_size.Enabled = False
            rb_array.Enabled = False
            lbl_array_qty.Enabled = False
            txt_array_qty.Enabled = False

        End If


        txt_number_of_layers.Text = pcbdoc.LayerCount

        cbo_pcb_thickness.Items.Clear()
        For ix_outer = 0 To board_thickness_list.Count - 1
            cbo_pcb_thickness.Items.Add(board_thickness_list(ix_outer))
        Next ix_outer

        board_thickness = get_board_thickness()

        ' The layer stack sum is in mils, so this gives inches at three decimals. Example: 62.4
        ' gives 0.062.
        board_thickness = Math.Round((board_thickness / 1000), 3)

        ' The computed thickness is added as an item so the combo's text always matches one of its
        ' entries, even when the setup list lacks it.
        cbo_pcb_thickness.Items.Add(board_thickness)
        cbo_pcb_thickness.Text = board_thickness

        cbo_teflon_material.Enabled = False
        lbl_teflon_material.Enabled = False


        cbo_board_material.Items.Clear()
        For ix_outer = 0 To board_material_list.Count - 1
            cbo_board_material.Items.Add(board_material_list(ix_outer))
        Next ix_outer

        cbo_teflon_material.Items.Clear()
        For ix_outer = 0 To teflon_material_list.Count - 1
            cbo_teflon_material.Items.Add(teflon_material_list(ix_outer))
        Next ix_outer

        cbo_cu_thk_all.Items.Clear()
        cbo_cu_thk_outer.Items.Clear()
        cbo_cu_thk_inner.Items.Clear()

        For ix_outer = 0 To copper_layer_thickness_list.Count - 1
            cbo_cu_thk_all.Items.Add(copper_layer_thickness_list(ix_outer))
            cbo_cu_thk_outer.Items.Add(copper_layer_thickness_list(ix_outer))
            cbo_cu_thk_inner.Items.Add(copper_layer_thickness_list(ix_outer))
        Next ix_outer

        cbo_etch_tolerance.Items.Clear()
        For ix_outer = 0 To etch_tolerance_list.Count - 1
            cbo_etch_tolerance.Items.Add(etch_tolerance_list(ix_outer))
        Next ix_outer

        has_smt = False
        ' Every package component is included. SMT pads are counted per side by walking each SMD
        ' component's pins.
        cmps = pcbdoc.Components(ePcbSelectionType.epcbSelectAll, ePcbComponentType.epcbCompAll, ePcbCelltype.epcbCelltypePackage, "*")

        For Each cmpdoc In cmps

            If cmpdoc.IsSMD Then
                pins = cmpdoc.Pins("*")

                If cmpdoc.Side = ePcbSide.epcbSideTop Then

                    For Each pinobj In pins
                        smt_pin_count_top += 1
                    Next

                Else

                    For Each pinobj In pins
                        smt_pin_count_bot += 1
                    Next

                End If

                has_smt = True

            End If

        Next

        ' chk_smt is set from has_smt, which becomes True as soon as one SMD component is found.
        If has_smt Then
            chk_smt.Checked = True
        Else
            chk_smt.Checked = False
        End If


        txt_smt_pads_top_qty.Text = smt_pin_count_top
        txt_smt_pads_bot_qty.Text = smt_pin_count_bot

        chk_soldermask.Checked = False
        cbo_soldermask_type.Items.Clear()
        For ix_outer = 0 To soldermask_material_list.Count - 1
            cbo_soldermask_type.Items.Add(soldermask_material_list(ix_outer))
        Next ix_outer

        cbo_soldermask_sides.Items.Clear()
        For ix_outer = 0 To soldermask_sides_list.Count - 1
            cbo_soldermask_sides.Items.Add(soldermask_sides_list(ix_outer))
        Next ix_outer


        cbo_soldermask_sides.Text = "Both Sides"

        ' Setting True before False makes the final False a real change, so CheckedChanged
        ' handlers run even when the box was already clear.
        chk_gold_edge.Checked = True
        chk_gold_edge.Checked = False


        rb_sm_over_traces_with_enig.Checked = True


        chk_via_fill.Checked = True
        chk_continuity_test.Checked = True
        chk_silkscreen.Checked = True

        pcbdoc.CurrentUnit = cur_unit

        ' This runs only after every default has been filled in, so its result reflects the loaded
        ' values.
        highlight_empty_fields()

        Message_Form.Hide()

    End Sub

    ''' <summary>
    ''' Sums LayerProperties over every LayerStack(True) entry in the current unit. The caller sets
    ''' mils first. An empty stack gives 0.
    ''' </summary>
    Function get_board_thickness() As Double

        Dim layers_collection As LayerObjects
        Dim lyr As LayerObject
        Dim board_thickness As Double

        layers_collection = pcbdoc.LayerStack(True)

        board_thickness = 0

        For Each lyr In layers_collection

            board_thickness += lyr.LayerProperties(ePcbUnit.epcbUnitCurrent)

        Next

        Return board_thickness

    End Function

    Sub do_input_form()

    End Sub

    ''' <summary>
    ''' Restores saved values by control name. Only top-level controls and direct children of a
    ''' GroupBox are restored.
    ''' </summary>
    Sub load_saved_characterization_data()

        Dim cntrl_obj, tmp_obj As Control
        Dim cntrl_type As Type
        Dim tmp_type As Type
        Dim sbr As New System.Text.StringBuilder
        Dim tmp_chkbx As CheckBox
        Dim tmp_rb_btn As RadioButton
        Dim dct As New Dictionary(Of String, String)
        Dim lst As New ArrayList
        Dim ix As Integer
        Dim lst2(1) As String


        If Not File.Exists(characterization_data_path) Then
            MsgBox("There is no saved characterization data in this design.")
            Exit Sub
        End If

        lst = read_file(characterization_data_path)


        dct.Clear()

        For ix = 0 To lst.Count - 1
            lst2 = Split(lst(ix), vbTab)
            ' Only lines with exactly one tab are kept. A repeated key makes Dictionary.Add throw.
            If UBound(lst2) = 1 Then
                dct.Add(lst2(0), lst2(1))
            End If
        Next

        For Each cntrl_obj In Me.Controls

            If Not dct.ContainsKey(cntrl_obj.Name) Then
            Else
                cntrl_type = cntrl_obj.GetType
                ' Matching is by exact class name, so derived control types are skipped.
                Select Case cntrl_type.Name
                    Case "TextBox"
                        cntrl_obj.Text = dct.Item(cntrl_obj.Name)

                    Case "CheckBox"
                        tmp_chkbx = cntrl_obj
                        ' A value of 1 checks the box, and any other number clears it. Text that
                        ' is not numeric makes CDbl throw.
                        If CDbl(dct.Item(cntrl_obj.Name)) = 1 Then
                            tmp_chkbx.Checked = True
                        Else
                            tmp_chkbx.Checked = False
                        End If

                    Case "ComboBox"
                        cntrl_obj.Text = dct.Item(cntrl_obj.Name)

                    Case "RadioButton"
                        tmp_rb_btn = cntrl_obj
                        If CDbl(dct.Item(cntrl_obj.Name)) = 1 Then
                            tmp_rb_btn.Checked = True
                        Else
                            tmp_rb_btn.Checked = False
                        End If


                End Select

            End If


            If cntrl_obj.GetType.Name = "GroupBox" Then
                For Each tmp_obj In cntrl_obj.Controls
                    If Not dct.ContainsKey(tmp_obj.Name) Then
                    Else
                        tmp_type = tmp_obj.GetType
                        Select Case tmp_type.Name
                            Case "TextBox"
                                tmp_obj.Text = dct.Item(tmp_obj.Name)

                            Case "CheckBox"
                                tmp_chkbx = tmp_obj
                                If CDbl(dct.Item(tmp_obj.Name)) = 1 Then
                                    tmp_chkbx.Checked = True
                                Else
                                    tmp_chkbx.Checked = False
                                End If

                            Case "ComboBox"
                                tmp_obj.Text = dct.Item(tmp_obj.Name)

                            Case "RadioButton"
                                tmp_rb_btn = tmp_obj
                                If CDbl(dct.Item(tmp_obj.Name)) = 1 Then
                                    tmp_rb_btn.Checked = True
                                Else
                                    tmp_rb_btn.Checked = False
                                End If

                        End Select

                    End If

                Next


            End If

        Next

    End Sub

End Class
