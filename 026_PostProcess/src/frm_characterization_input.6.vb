Imports System.Text

Imports Post_Process.mod_general_aux_functions

Partial Public Class frm_characterization_input
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a text summary of panel, array and part sizes, yield, spacing and borders from the
    ''' panelization output file named in kf_data_file. Values are copied as text, and only the
    ''' yield lines are computed.
    ''' </summary>
    Public Function get_kwickfit_data() As String

        Dim data_file As New ArrayList
        Dim l As Integer
        Dim tmp_string As New StringBuilder

        'Panel Object
        Dim panel_x As String
        Dim panel_y As String
        Dim panel_util As String

        'Matrix
        Dim matrix_x_dim As String
        Dim matrix_y_dim As String
        Dim matrix_x_spacing As String
        Dim matrix_y_spacing As String
        Dim matrix_x_origin As String
        Dim matrix_y_origin As String
        Dim matrix_left_border As String
        Dim matrix_right_border As String
        Dim matrix_top_border As String
        Dim matrix_bottom_border As String
        Dim matrix_x_matrix As String
        Dim matrix_y_matrix As String

        'Array
        Dim array_x_dim As String
        Dim array_y_dim As String
        Dim part_x_dim As String
        Dim part_y_dim As String
        Dim array_x_matrix As String
        Dim array_y_matrix As String
        Dim array_x_spacing As String
        Dim array_y_spacing As String
        Dim array_left_border As String
        Dim array_right_border As String
        Dim array_top_border As String
        Dim array_bottom_border As String

        Dim tmp_array(1) As String

        Call create_verify_directories()
        data_file = read_file(kf_data_file)

        For l = 0 To data_file.Count - 1
            If InStr(data_file(l), "[PANEL]") > 0 Then
                ' Each section is read line by line until the next header appears. The file must
                ' therefore list [PANEL], [FIRST MATRIX] and [ARRAY] in that order.
                Do While (InStr(data_file(l), "[FIRST MATRIX]") <= 0)
                    ' Only the text before the first "=" is the key, and only the text between the
                    ' first and second "=" is the value. Keys must match exactly, so a space
                    ' around "=" makes a line be ignored.
                    tmp_array = Split(data_file(l), "=")
                    If tmp_array(0) = "X Dim" Then
                        panel_x = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Dim" Then
                        panel_y = tmp_array(1)
                    End If
                    ' The result must be greater than 1, so the key must contain "Utilization"
                    ' somewhere after its first character. A key that starts with it is not
                    ' matched.
                    If InStr(tmp_array(0), "Utilization") > 1 Then
                        panel_util = tmp_array(1)
                    End If
                    l = l + 1
                Loop
            End If
            ' This is an If, not an ElseIf, because the [PANEL] loop stops on the [FIRST MATRIX]
            ' header line. That section is therefore parsed in the same pass of the For loop.
            If InStr(data_file(l), "[FIRST MATRIX]") > 0 Then
                Do While (InStr(data_file(l), "[ARRAY]") <= 0)
                    tmp_array = Split(data_file(l), "=")
                    If tmp_array(0) = "X Dim" Then
                        matrix_x_dim = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Dim" Then
                        matrix_y_dim = tmp_array(1)
                    End If
                    If tmp_array(0) = "X Matrix" Then
                        matrix_x_matrix = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Matrix" Then
                        matrix_y_matrix = tmp_array(1)
                    End If
                    If tmp_array(0) = "X Spacing" Then
                        matrix_x_spacing = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Spacing" Then
                        matrix_y_spacing = tmp_array(1)
                    End If
                    If tmp_array(0) = "X Origin" Then
                        matrix_x_origin = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Origin" Then
                        matrix_y_origin = tmp_array(1)
                    End If
                    If tmp_array(0) = "Left Border" Then
                        matrix_left_border = tmp_array(1)
                    End If
                    If tmp_array(0) = "Right Border" Then
                        matrix_right_border = tmp_array(1)
                    End If
                    If tmp_array(0) = "Top Border" Then
                        matrix_top_border = tmp_array(1)
                    End If
                    If tmp_array(0) = "Bottom Border" Then
                        matrix_bottom_border = tmp_array(1)
                    End If
                    l = l + 1
                Loop
            End If
            ' The [FIRST MATRIX] loop stops on the [ARRAY] header, so this section is also picked
            ' up in the same pass. It is read to the end of the file, which leaves l at
            ' data_file.Count and ends the For loop.
            If InStr(data_file(l), "[ARRAY]") > 0 Then
                Do While (l <> data_file.Count)
                    tmp_array = Split(data_file(l), "=")
                    If tmp_array(0) = "X Array Dim" Then
                        array_x_dim = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Array Dim" Then
                        array_y_dim = tmp_array(1)
                    End If
                    If tmp_array(0) = "X Part Dim" Then
                        part_x_dim = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Part Dim" Then
                        part_y_dim = tmp_array(1)
                    End If
                    ' "X Matrix", "Y Matrix" and the spacing and border keys also appear under
                    ' [FIRST MATRIX]. The section being read decides whether the value counts as
                    ' arrays per panel or parts per array.
                    If tmp_array(0) = "X Matrix" Then
                        array_x_matrix = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Matrix" Then
                        array_y_matrix = tmp_array(1)
                    End If
                    If tmp_array(0) = "X Spacing" Then
                        array_x_spacing = tmp_array(1)
                    End If
                    If tmp_array(0) = "Y Spacing" Then
                        array_y_spacing = tmp_array(1)
                    End If
                    If tmp_array(0) = "Left Border" Then
                        array_left_border = tmp_array(1)
                    End If
                    If tmp_array(0) = "Right Border" Then
                        array_right_border = tmp_array(1)
                    End If
                    If tmp_array(0) = "Top Border" Then
                        array_top_border = tmp_array(1)
                    End If
                    If tmp_array(0) = "Bottom Border" Then
                        array_bottom_border = tmp_array(1)
                    End If
                    l = l + 1
                Loop
            End If
        Next l

        tmp_string.Length = 0
        tmp_string.AppendLine("Panel Object Sizes:")
        tmp_string.AppendLine("Panel: " & panel_x & " X " & panel_y)
        ' The array size comes from the X Dim and Y Dim of the [FIRST MATRIX] section.
        tmp_string.AppendLine("Array: " & matrix_x_dim & " X " & matrix_y_dim)
        tmp_string.AppendLine("Part: " & part_x_dim & " X " & part_y_dim)
        tmp_string.AppendLine("")
        tmp_string.AppendLine("Panel Yield:")
        ' With matrix 3 x 2 and array matrix 4 x 5, this reads "6 Arrays of 20 Parts". The next
        ' line gives 6 * 20 = 120 Parts Total. A count that is not numeric makes CDbl throw
        ' InvalidCastException.
        tmp_string.AppendLine(CStr(CDbl(matrix_x_matrix) * CDbl(matrix_y_matrix)) & " Arrays of " & CStr(CDbl(array_x_matrix) * CDbl(array_y_matrix)) & " Parts")
        tmp_string.AppendLine(CStr(CDbl(matrix_x_matrix) * CDbl(matrix_y_matrix) * (CDbl(array_x_matrix) * CDbl(array_y_matrix))) & " Parts Total")
        tmp_string.AppendLine(panel_util & "% Material Utilization")
        tmp_string.AppendLine("")
        tmp_string.AppendLine("Matrix:")
        tmp_string.AppendLine("On Panel: " & matrix_x_matrix & " X " & matrix_y_matrix & ", Origin: X" & matrix_x_origin & " Y" & matrix_y_origin)
        tmp_string.AppendLine("On Array: " & array_x_matrix & " X " & array_y_matrix)
        tmp_string.AppendLine("")
        tmp_string.AppendLine("Spacing:")
        tmp_string.AppendLine("On Panel: " & matrix_x_spacing & " X " & matrix_y_spacing)
        tmp_string.AppendLine("On Array: " & array_x_spacing & " X " & array_y_spacing)
        tmp_string.AppendLine("")
        tmp_string.AppendLine("Panel Borders:")
        tmp_string.AppendLine("Left: " & matrix_left_border & " Right: " & matrix_right_border)
        tmp_string.AppendLine("Top: " & matrix_top_border & " Bottom: " & matrix_bottom_border)
        tmp_string.AppendLine("")
        tmp_string.AppendLine("Array Borders:")
        tmp_string.AppendLine("Left: " & array_left_border & " Right: " & array_right_border)
        tmp_string.AppendLine("Top: " & array_top_border & " Bottom: " & array_bottom_border)
        tmp_string.AppendLine("")
        Return tmp_string.ToString()

    End Function



    ''' <summary>
    ''' Brings the first window whose title contains "KwickFit" to the front, maximized, and gives
    ''' it focus.
    ''' </summary>
    Public Sub maximize_kwickfit_window()
        Dim KFHwnd As String
        KFHwnd = CStr(CInt(findPartialTitle("KwickFit")))
        ' 3 is the Win32 SW_MAXIMIZE command.
        ShowWindow(KFHwnd, 3)
        SetFocusAPI(KFHwnd)
    End Sub

    ''' <summary>
    ''' Returns the main window handle of the first process whose main window title contains
    ''' partialTitle, ignoring case in the current culture. Returns IntPtr.Zero when none match. The
    ''' order of GetProcesses is not defined, so with several matches the winner is arbitrary. An
    ''' empty partialTitle matches the first process.
    ''' </summary>
    Public Function findPartialTitle(ByVal partialTitle As String) As IntPtr
        Dim allProcesses() As Process = Process.GetProcesses()
        For Each p As Process In allProcesses
            If p.MainWindowTitle.IndexOf(partialTitle, 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then Return p.MainWindowHandle
        Next
        Return IntPtr.Zero
    End Function

    Public Sub test()
        get_kwickfit_image()
    End Sub

    Public Sub Rb_singleCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_single.CheckedChanged
        ' Any unchecked state counts as "Array". image_type stays Nothing until this radio button
        ' first changes.
        If rb_single.Checked = True Then
            image_type = "Single"
        Else
            image_type = "Array"
        End If
    End Sub

    Public Sub Cbo_depanel_methodSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_depanel_method.SelectedIndexChanged
        ' The stored value is the combo text, so a typed entry is kept as well as a list item.
        depanel_method = cbo_depanel_method.Text.ToString
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_board_materialSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_board_material.SelectedIndexChanged
        board_material = cbo_board_material.Text.ToString
        ' The comparison is exact, so only the item "Teflon" enables the Teflon material choice.
        ' teflon_material keeps its last value while the combo is disabled.
        If cbo_board_material.Text <> "Teflon" Then
            cbo_teflon_material.Enabled = False
            lbl_teflon_material.Enabled = False
        Else
            cbo_teflon_material.Enabled = True
            lbl_teflon_material.Enabled = True
        End If
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_teflon_materialSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_teflon_material.SelectedIndexChanged
        teflon_material = cbo_teflon_material.Text.ToString
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_cu_thk_allSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_cu_thk_all.SelectedIndexChanged
        ' A value here overrides the outer and inner thickness and locks them. Clearing it blanks
        ' and unlocks both so they can be set separately.
        If cbo_cu_thk_all.Text <> "" Then
            cbo_cu_thk_outer.Text = cbo_cu_thk_all.Text
            cbo_cu_thk_inner.Text = cbo_cu_thk_all.Text
            cbo_cu_thk_outer.Enabled = False
            cbo_cu_thk_inner.Enabled = False
        Else
            cbo_cu_thk_outer.Text = ""
            cbo_cu_thk_inner.Text = ""
            cbo_cu_thk_outer.Enabled = True
            cbo_cu_thk_inner.Enabled = True
        End If
        cu_all = cbo_cu_thk_all.Text.ToString
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_cu_thk_outerSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_cu_thk_outer.SelectedIndexChanged
        cu_outer = cbo_cu_thk_outer.Text.ToString
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_cu_thk_innerSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_cu_thk_inner.SelectedIndexChanged
        cu_inner = cbo_cu_thk_inner.Text.ToString
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_pcb_thicknessSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_pcb_thickness.SelectedIndexChanged
        Call verify_numeric_input(cbo_pcb_thickness)
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_etch_toleranceSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_etch_tolerance.SelectedIndexChanged
        etch_tolerance = cbo_etch_tolerance.Text
        Call highlight_empty_fields()
    End Sub

    Public Sub Txt_special_feature_toleranceTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_special_feature_tolerance.TextChanged
        ' "." and "" are let through without a message so a value like ".005" can be typed. This
        ' also means clearing the box keeps the previous special_feature_tolerance and skips
        ' highlighting.
        If txt_special_feature_tolerance.Text = "." Then Exit Sub
        If txt_special_feature_tolerance.Text = "" Then Exit Sub
        If IsNumeric(txt_special_feature_tolerance.Text) = True Then
            special_feature_tolerance = txt_special_feature_tolerance.Text
        Else
            Dim message As String = txt_special_feature_tolerance.Text & " is not a numeric value" & vbNewLine & vbNewLine
            message &= "Please input a numeric value."
            MsgBox(message)
        End If
        Call highlight_empty_fields()
    End Sub

    Public Sub Cmd_min_space_helpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_min_space_help.Click
        Dim message As String = "There is currently no facility in the Mentor tools to derive the minimum spacing in the design." & vbNewLine & vbNewLine
        message &= "Please enter the correct value in the box, in inches.  For example, .005"
        MsgBox(message)
    End Sub

    Public Sub Cmd_get_min_traceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_get_min_trace.Click
        ' Setting Text fires Txt_smallest_traceTextChanged, so the numeric check runs before
        ' min_trace is assigned.
        txt_smallest_trace.Text = get_min_trace()
        min_trace = txt_smallest_trace.Text
        lbl_get_min_trace.Text = "Get minimum trace"
        Call highlight_empty_fields()
    End Sub

    Public Sub Txt_smallest_spaceTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_smallest_space.TextChanged
        Call verify_numeric_input(txt_smallest_space)
        Call highlight_empty_fields()
    End Sub

    Public Sub Cmd_get_drill_dataClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_get_drill_data.Click
        get_drill_data()
    End Sub

    Public Sub Chk_special_feature_toleranceCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_special_feature_tolerance.CheckedChanged
        ' A checked box means no special tolerance is needed, so the entry is locked and shown
        ' white. Unchecking it marks the entry IndianRed as required.
        If chk_special_feature_tolerance.Checked = True Then
            txt_special_feature_tolerance.BackColor = Color.White
            txt_special_feature_tolerance.Enabled = False
            lbl_special_feature_tolerance.Enabled = False
        Else
            txt_special_feature_tolerance.BackColor = Color.IndianRed
            txt_special_feature_tolerance.Enabled = True
            lbl_special_feature_tolerance.Enabled = True
        End If
        Call highlight_empty_fields()
    End Sub

    Public Sub Txt_smallest_traceTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_smallest_trace.TextChanged
        Call verify_numeric_input(txt_smallest_trace)
        Call highlight_empty_fields()
    End Sub

    Public Sub Cbo_soldermask_sidesSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_soldermask_sides.SelectedIndexChanged
        ' Unchecking chk_soldermask runs its handler, which clears this box's text and re-enables
        ' it for a new choice.
        If cbo_soldermask_sides.Text = "None" Then chk_soldermask.Checked = False
        Call highlight_empty_fields()
    End Sub

    ''' <summary>
    ''' Checked means no soldermask: both combos are forced to "None" and locked. Unchecked clears
    ''' both and marks the sides combo IndianRed until a value is chosen. CheckedChanged fires only
    ''' when the state actually changes.
    ''' </summary>
    Public Sub Chk_soldermaskCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_soldermask.CheckedChanged
        If chk_soldermask.Checked = False Then
            lbl_soldermask_type.Enabled = True
            cbo_soldermask_type.Enabled = True
            cbo_soldermask_type.Text = ""
            lbl_soldermask_sides.Enabled = True
            cbo_soldermask_sides.Text = ""
            cbo_soldermask_sides.Enabled = True
            cbo_soldermask_sides.BackColor = Color.IndianRed
        Else
            lbl_soldermask_type.Enabled = False
            cbo_soldermask_type.Enabled = False
            cbo_soldermask_type.Text = "None"
            lbl_soldermask_sides.Enabled = False
            cbo_soldermask_sides.Text = "None"
            cbo_soldermask_sides.Enabled = False
        End If
    End Sub

    Public Sub Chk_gold_edgeCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_gold_edge.CheckedChanged
        If chk_gold_edge.Checked = True Then
            lbl_gold_edge_width.Enabled = True
            txt_gold_edge_width.Enabled = True
            lbl_gold_edge_length.Enabled = True
            txt_gold_edge_length.Enabled = True
        Else
            ' Setting Text to "" below fires each box's TextChanged handler. That runs the numeric
            ' check and highlighting on the empty text.
            lbl_gold_edge_width.Enabled = False
            txt_gold_edge_width.Enabled = False
            txt_gold_edge_width.Text = ""
            lbl_gold_edge_length.Enabled = False
            txt_gold_edge_length.Enabled = False
            txt_gold_edge_length.Text = ""
        End If
        Call highlight_empty_fields()
    End Sub

    Public Sub Txt_gold_edge_widthTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_gold_edge_width.TextChanged
        Call verify_numeric_input(txt_gold_edge_width)
        Call highlight_empty_fields()
    End Sub

    Public Sub Txt_gold_edge_lengthTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_gold_edge_length.TextChanged
        Call verify_numeric_input(txt_gold_edge_length)
        Call highlight_empty_fields()
    End Sub

    Public Sub Cmd_process_form_to_documentClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_process_form_to_document.Click
        ' Saving comes first, so the entered data is stored even if processing the document fails.
        Call save_characterization_data()
        Call process_characterization_file()
    End Sub

    Public Sub Cbo_soldermask_typeSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_soldermask_type.SelectedIndexChanged
        Call highlight_empty_fields()
    End Sub

    Public Sub Btn_closeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Public Sub Cmd_cc1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_cc1.Click
        My.Forms.frm_cc1.Show()
    End Sub

    Public Sub Txt_cc1TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cc1.TextChanged
        Call highlight_empty_fields()
    End Sub

    Public Sub Cmd_testClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_test.Click
        save_characterization_data()
    End Sub

    Public Sub Cmd_load_saved_dataClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_load_saved_data.Click
        load_saved_characterization_data()
    End Sub

    Public Sub Cmd_save_dataClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_save_data.Click
        save_characterization_data()
    End Sub

    Public Sub Lbl_get_label_imagesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_get_label_images.Click
    End Sub

End Class
