Imports System.IO

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each column of ptary is one point, and rows 0 to 2 become one line of three tab-separated
    ''' values ending in CR LF. Example: a column of 1, 2, 0 gives 1, tab, 2, tab, 0 and a line
    ''' break. With no columns the loop never runs and Nothing is returned.
    ''' </summary>
    Public Function convert_ptary_to_string(ptary) As String

        Dim instring As String
        Dim uboundary As Integer
        Dim i As Integer
        uboundary = UBound(ptary, 2)
        For i = 0 To uboundary


            ' instring starts as Nothing; VB concatenation treats it as empty, so the first pass
            ' needs no initial value.
            instring = instring & ptary(0, i) & Chr(9) & ptary(1, i) & Chr(9) & ptary(2, i) & Chr(13) & Chr(10)


        Next

        Return instring


    End Function
    ''' <summary>
    ''' Channels are fractions from 0 to 1. set_array must follow the channel assignments, because
    ''' ary is filled only at that call.
    ''' </summary>
    Sub create_colors()

        copper.r = 1.0
        copper.g = 0.76
        copper.b = 0.466
        copper.set_array()

        red.r = 0.874
        red.g = 0.105
        red.b = 0.0
        red.set_array()

        green.r = 0.0
        green.g = 0.749
        green.b = 0.192
        green.set_array()


        white.r = 1.0
        white.g = 1.0
        white.b = 1.0
        white.set_array()


        blue.r = 0.0
        blue.g = 0.502
        blue.b = 1.0
        blue.set_array()

        dark_blue.r = 0.0
        dark_blue.g = 0.0
        dark_blue.b = 0.6
        dark_blue.set_array()

        dielectric_color.r = 1.0
        dielectric_color.g = 0.898
        dielectric_color.b = 0.8
        dielectric_color.set_array()

    End Sub


    ''' <summary>
    ''' Returns the length of an arc from pt1 to pt3 around centre pt2. pt2.z holds a signed radius
    ''' whose sign picks the sweep direction. Example: start at 90 degrees, end at 180 and radius -2
    ''' give a 90 degree sweep, which is 0.25 of 2 * 2 * pi, about 3.14. A zero radius always yields
    ''' zero.
    ''' </summary>
    Public Function calculate_arc_length(ByVal pt1 As pt, pt2 As pt, pt3 As pt) As Double

        Dim epsilon As Double
        Dim zradius As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim x3 As Double
        Dim y3 As Double
        Dim start_angle As Double
        Dim angle_length As Double

        x1 = pt1.x
        y1 = pt1.y
        x2 = pt2.x
        y2 = pt2.y

        x3 = pt3.x
        y3 = pt3.y

        start_angle = get_angle_radians(x2, y2, x1, y1)
        start_angle = start_angle * 180 / Math.PI ' convert to degrees

        angle_length = get_angle_radians(x2, y2, x3, y3)
        angle_length = angle_length * 180 / Math.PI

        zradius = pt2.z ' give the z value of pt2 with the radius
        ' With a negative radius the sweep runs up from the start angle to the end angle, wrapping
        ' past 360. Equal start and end angles therefore give a full 360 degree circle.
        If zradius < 0 Then
            ' clockwise

            If angle_length = 0 Then angle_length = 360
            If start_angle = 360 Then start_angle = 0

            If angle_length > start_angle Then
                angle_length = angle_length - start_angle
            Else

                angle_length = 360 - (start_angle - angle_length)

            End If

        Else
            'counterclockwise
            If start_angle = 0 Then start_angle = 360
            ' A start of 0 is moved to 360 so a sweep beginning on the positive x axis can run
            ' downward without going negative past zero.
            If angle_length = 360 Then angle_length = 0


            ' we are going in the opposite direction, and it is an outwards-facing arc

            angle_length = angle_length - start_angle


            ' This keeps the sweep at zero or below, running down from the start angle to the end
            ' angle; Math.Abs restores the magnitude. Example: start 90 and end 0 give -90, a
            ' quarter circle.
            If angle_length > 0 Then angle_length = angle_length - 360

        End If

        Dim arc_percentage As Double
        arc_percentage = angle_length / 360


        ' This is the full circumference; multiplying it by the swept fraction gives the arc
        ' length.
        epsilon = Math.Abs(zradius) * 2 * Math.PI

        calculate_arc_length = Math.Abs(epsilon * arc_percentage)


    End Function


    ''' <summary>
    ''' Returns the direction from (x1, y1) to (x2, y2) in radians, from 0 up to just under 2 pi,
    ''' counted counterclockwise from the positive x axis. Axis-aligned directions are set directly,
    ''' so the Atan branches never divide by zero. Coincident points match no quadrant and return 0.
    ''' </summary>
    Public Function get_angle_radians(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double


        Dim delta_x As Double
        Dim delta_y As Double

        delta_x = x2 - x1
        delta_y = y2 - y1


        If delta_x = 0 And delta_y > 0 Then 'pointing up
            get_angle_radians = 90
        ElseIf delta_x = 0 And delta_y < 0 Then 'pointing down
            get_angle_radians = 270
        ElseIf delta_x > 0 And delta_y = 0 Then 'point to right
            get_angle_radians = 0
        ElseIf delta_x < 0 And delta_y = 0 Then 'pointing left
            get_angle_radians = 180

        Else

            Dim quadrant As Integer
            quadrant = 0

            If delta_x > 0 And delta_y > 0 Then quadrant = 1 ' upper right
            If delta_x < 0 And delta_y > 0 Then quadrant = 2
            If delta_x < 0 And delta_y < 0 Then quadrant = 3 ' lower left
            If delta_x > 0 And delta_y < 0 Then quadrant = 4

            If quadrant = 0 Then
            End If

            ' Each branch gives Atan a positive ratio and shifts the result into its quadrant.
            ' Example: dx -1 and dy 1 is quadrant 2, so 180 - 45 = 135 degrees.
            Select Case quadrant

                Case 1
                    get_angle_radians = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)
                Case 2
                    get_angle_radians = 180 - Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI)
                Case 3
                    get_angle_radians = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI)
                Case 4
                    get_angle_radians = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI)

            End Select
        End If


        ' Everything above, including the axis-aligned constants, is in degrees, so the whole
        ' result is converted once here.
        get_angle_radians = Math.PI * get_angle_radians / 180


    End Function

    ''' <summary>
    ''' This is the same calculation as get_angle_radians, but the result stays in degrees, from 0
    ''' up to 360. Coincident points return 0.
    ''' </summary>
    Public Function get_angle_degrees(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double


        Dim delta_x As Double
        Dim delta_y As Double



        delta_x = x2 - x1
        delta_y = y2 - y1


        If delta_x = 0 And delta_y > 0 Then 'pointing up
            get_angle_degrees = 90
        ElseIf delta_x = 0 And delta_y < 0 Then 'pointing down
            get_angle_degrees = 270
        ElseIf delta_x > 0 And delta_y = 0 Then 'point to right
            get_angle_degrees = 0
        ElseIf delta_x < 0 And delta_y = 0 Then 'pointing left
            get_angle_degrees = 180

        Else

            Dim quadrant As Integer
            quadrant = 0

            If delta_x > 0 And delta_y > 0 Then quadrant = 1
            If delta_x < 0 And delta_y > 0 Then quadrant = 2
            If delta_x < 0 And delta_y < 0 Then quadrant = 3
            If delta_x > 0 And delta_y < 0 Then quadrant = 4

            If quadrant = 0 Then
            End If

            Select Case quadrant

                Case 1
                    get_angle_degrees = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)
                Case 2
                    get_angle_degrees = 180 - Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI)
                Case 3
                    get_angle_degrees = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI)
                Case 4
                    get_angle_degrees = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI)

            End Select
        End If

    End Function


    ''' <summary>
    ''' This walks the form's top-level controls, and do_all_images recurses into containers.
    ''' </summary>
    Sub create_label_images()


        Dim ctrl As Control

        Dim flag As Boolean
        flag = True

        For Each ctrl In Me.Controls()


            do_all_images(ctrl)

        Next

        flag = flag


    End Sub

    ''' <summary>
    ''' Saves a PNG for every label under ctrl. The type test is exact, so controls derived from
    ''' Label are not captured; they are searched for child labels instead.
    ''' </summary>
    Sub do_all_images(ctrl As Control)

        Dim ctrl2 As Control
        Dim the_form As Form
        Dim tab As TabPage
        Dim tab_control As TabControl
        Dim flag As Boolean
        flag = False

        Dim exe_name As String
        exe_name = Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
        ' Replace removes ".exe" wherever it occurs in the name, not only at the end.
        exe_name = exe_name.Replace(".exe", "")

        Dim image_path As String
        image_path = automation_config_path & "Configure_Field_Names_images\" & exe_name

        the_form = ctrl.FindForm
        image_path = image_path & "_" & the_form.Name & "_"
        the_form.Invalidate()
        the_form.Refresh()

        Dim border_width As Integer
        Dim title_height As Integer
        ' Example: a form 816 wide with a client area 800 wide gives a border of 8. A height of
        ' 639 with a client height of 600 then gives a title height of 639 - 600 - 16 = 23.
        border_width = CInt((the_form.Width - the_form.ClientSize.Width) / 2)
        title_height = the_form.Height - the_form.ClientSize.Height - 2 * border_width

        Dim red_pen As Pen
        red_pen = New Pen(Color.Red)
        red_pen.Width = 4

        If ctrl.GetType = GetType(Label) Then


            Dim lbl As Label

            lbl = ctrl

            ' Labels named in field_label_exclusion_list get no image.
            If field_label_exclusion_list.Contains(lbl.Name) Then
                red_pen.Dispose()
                Exit Sub
            End If


            Dim potential_tab As Control
            potential_tab = lbl.Parent

            If potential_tab.GetType = GetType(TabPage) Then
                flag = True
                tab = potential_tab
                tab_control = potential_tab.Parent

                ' CopyFromScreen reads whatever is on screen, so a label on a tab page is captured
                ' only once its tab is selected and repainted.
                tab_control.SelectedTab = tab

                tab.Refresh()
                tab.Invalidate()
                tab_control.Refresh()
                tab_control.Invalidate()
            End If


            Dim x1 As Integer
            Dim y1 As Integer
            Dim new_w As Integer
            Dim new_h As Integer

            ' The capture grows by 4 pixels on every side. These offsets, the +8 size and the
            ' PointToScreen(-4, -4) origin must change together.
            x1 = lbl.Location.X - 4 ' to capture around the border of the control
            y1 = lbl.Location.Y - 4
            new_w = lbl.Width + 8
            new_h = lbl.Height + 8

            Dim pic1 As Bitmap
            pic1 = New Bitmap(new_w, new_h)

            Dim gr As Graphics
            gr = Graphics.FromImage(pic1)
            Dim name_of_form As String
            name_of_form = lbl.FindForm.Name

            ' Example: an executable tool.exe, form frm_a and label lbl_b give
            ' Configure_Field_Names_images\tool_frm_a_lbl_b.png under automation_config_path.
            image_path = image_path & lbl.Name & ".png"
            potential_tab.Refresh()
            potential_tab.Invalidate()
            lbl.Refresh()
            lbl.Invalidate()
            gr.CopyFromScreen(lbl.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(new_w, new_h))

            ' The red frame is drawn on the captured bitmap, not on the form.
            gr.DrawRectangle(red_pen, New Rectangle(0, 0, new_w, new_h)) ' draw rectangle
            gr.Dispose()

            ' to show a background for the label we need to create a new label, assign the image to it, and then place it on top of this label


            Dim lbl2 As Label
            lbl2 = New Label

            lbl2.Name = "lbl2"
            ' Location is relative to the label's parent, so the overlay covers exactly the
            ' enlarged capture area in the same container.
            lbl2.Location = New System.Drawing.Point(x1, y1)
            lbl2.Width = new_w
            lbl2.Height = new_h
            potential_tab.Controls.Add(lbl2)


            If flag = True Then
                tab.Refresh()
                tab.Invalidate()
                tab_control.Refresh()
                tab_control.Invalidate()
            End If

            lbl2.BackColor = potential_tab.BackColor

            lbl2.BackgroundImage = pic1


            ' The overlay is raised above the original label so it covers it while the image is
            ' saved.
            lbl2.BringToFront()


            lbl2.Refresh()
            lbl2.Invalidate()
            ' Any earlier image at the same path is removed before saving.
            If File.Exists(image_path) Then File.Delete(image_path)


            Debug.Print("image_path is " & image_path)
            Using shot As Bitmap = TakeScreenShot(lbl2, the_form, title_height, border_width)
                shot.Save(image_path, Imaging.ImageFormat.Png)
            End Using

            ' The overlay exists only for the save; disposing it leaves the form showing its
            ' original label.
            lbl2.Dispose()
            lbl2 = Nothing
            pic1.Dispose()

            lbl.Refresh()
            lbl.Invalidate()

            If flag = True Then
                tab.Refresh()
                tab.Invalidate()
                tab_control.Refresh()
                tab_control.Invalidate()
            End If


            potential_tab.Invalidate()
            lbl.FindForm.Invalidate()
        Else

            ' The control isn't a label - lets drill down recursively until we find sub controls that are labels

            For Each ctrl2 In ctrl.Controls()

                ' Recursion stops at a label, so labels nested inside other labels are never
                ' reached.
                do_all_images(ctrl2)

            Next
        End If
        red_pen.Dispose()

    End Sub

    Public Sub Btn_closeClick(sender As System.Object, e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Public Sub Cmd_create_hot_net_dataClick(sender As System.Object, e As System.EventArgs) Handles cmd_create_hot_net_data.Click
        Dim flag As Integer

        ' Answering No stops before any thickness or model work.
        flag = MsgBox("Are you sure the selected Chassis Connection Net is correct?", MsgBoxStyle.YesNo)

        If flag = vbNo Then
            Exit Sub
        End If


        Debug.Print("about to get layer_thicknesses")
        lbl_status.Text = "Getting layer thicknesses  . . ."
        ' The status text is set before the long-running calls. get_layer_thicknesses always runs
        ' before create_3d_board_models here.
        get_layer_thicknesses()
        create_3d_board_models()


    End Sub

    Private Sub chk_flip_output_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_flip_output.CheckedChanged

        If chk_flip_output.Checked = True Then

            mirrored_output = True
        Else

            mirrored_output = False

        End If


    End Sub

    ''' <summary>
    ''' Each Checked assignment fires that box's own CheckedChanged handler. Turning all on checks
    ''' internal copper and dielectric layers, whose handlers uncheck and disable total board
    ''' thickness. Flip output, remove unused pins and total board thickness are not part of the
    ''' set.
    ''' </summary>
    Private Sub chk_all_on_off_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_all_on_off.CheckedChanged

        If chk_all_on_off.Checked = True Then

            chk_hot_copper_top.Checked = True
            chk_ground_copper_top.Checked = True
            chk_sm_top.Checked = True
            chk_hot_copper_bottom.Checked = True
            chk_ground_copper_bottom.Checked = True
            chk_sm_bottom.Checked = True
            chk_top_copper_all_nets.Checked = True
            chk_bottom_copper_all_nets.Checked = True
            chk_comps_bottom.Checked = True
            chk_comps_bottom_1_2_mm.Checked = True
            chk_comps_bottom_2mm.Checked = True

            chk_ss_top.Checked = True
            chk_ss_bottom.Checked = True
            chk_rf_walls_1.Checked = True
            chk_rf_walls_2.Checked = True
            chk_internal_copper_layers.Checked = True
            chk_vias.Checked = True
            chk_dielectric_layers.Checked = True
            chk_non_via_plated_holes.Checked = True
            chk_non_plated_holes.Checked = True
            chk_board_with_cutouts.Checked = True
        Else

            chk_hot_copper_top.Checked = False
            chk_ground_copper_top.Checked = False
            chk_sm_top.Checked = False
            chk_hot_copper_bottom.Checked = False
            chk_ground_copper_bottom.Checked = False
            chk_sm_bottom.Checked = False
            chk_top_copper_all_nets.Checked = False
            chk_bottom_copper_all_nets.Checked = False
            chk_comps_bottom.Checked = False
            chk_comps_bottom_1_2_mm.Checked = False
            chk_comps_bottom_2mm.Checked = False
            chk_ss_top.Checked = False
            chk_ss_bottom.Checked = False
            chk_rf_walls_1.Checked = False
            chk_rf_walls_2.Checked = False
            chk_internal_copper_layers.Checked = False
            chk_vias.Checked = False
            chk_dielectric_layers.Checked = False
            chk_non_via_plated_holes.Checked = False
            chk_non_plated_holes.Checked = False
            chk_board_with_cutouts.Checked = False


            ' By now both layer handlers have re-enabled this box. Setting Checked to a value it
            ' already has fires no CheckedChanged, so the flag is also set directly.
            chk_use_total_board_thickness.Checked = True
            use_total_board_thickness = True


        End If


    End Sub

    Private Sub cmd_add_parts_to_sw_model_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_add_parts_to_sw_model.Click

        add_parts_to_SW_assembly()

    End Sub


    Private Sub Chk_use_total_board_thickness_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_use_total_board_thickness.CheckedChanged
        If chk_use_total_board_thickness.Checked Then
            use_total_board_thickness = True

        Else
            use_total_board_thickness = False

        End If
    End Sub

    ''' <summary>
    ''' Total board thickness is usable only when neither internal copper nor dielectric layers are
    ''' chosen. Unchecking one re-enables it only if the other is also off, and it stays unchecked.
    ''' </summary>
    Private Sub Chk_internal_copper_layers_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_internal_copper_layers.CheckedChanged

        If chk_internal_copper_layers.Checked = True Then

            chk_use_total_board_thickness.Checked = False
            chk_use_total_board_thickness.Enabled = False
            lbl_use_total_board_thickness.Enabled = False
            use_total_board_thickness = False

        Else

            If chk_dielectric_layers.Checked = False Then
                chk_use_total_board_thickness.Enabled = True
                lbl_use_total_board_thickness.Enabled = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the internal copper handler, and both must keep the same rule.
    ''' </summary>
    Private Sub Chk_dielectric_layers_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_dielectric_layers.CheckedChanged
        If chk_dielectric_layers.Checked = True Then

            chk_use_total_board_thickness.Checked = False
            chk_use_total_board_thickness.Enabled = False
            lbl_use_total_board_thickness.Enabled = False
            use_total_board_thickness = False

        Else

            If chk_internal_copper_layers.Checked = False Then
                chk_use_total_board_thickness.Enabled = True
                lbl_use_total_board_thickness.Enabled = True

            End If
        End If


    End Sub

    Private Sub Cmd_export_IDF_Click(sender As System.Object, e As System.EventArgs) Handles cmd_export_IDF.Click
        export_idf()

    End Sub

    Private Sub cmd_test_Click(sender As System.Object, e As System.EventArgs) Handles cmd_test.Click
        get_stuff()
    End Sub

    Private Sub chk_remove_unused_pins_CheckedChanged(sender As Object, e As EventArgs) Handles chk_remove_unused_pins.CheckedChanged

        If chk_remove_unused_pins.Checked Then
            remove_unused_pins = True
        Else
            remove_unused_pins = False
        End If


    End Sub


    Public Sub Lbl_get_label_imagesClick(sender As System.Object, e As System.EventArgs) Handles lbl_get_label_images.Click

        create_label_images()

    End Sub


End Class

''' <summary>
''' In calculate_arc_length, the z of the centre point carries the signed radius.
''' </summary>
Public Class pt
    Private _x As Double
    Private _y As Double
    Private _z As Double
    Public Property x As Double
        Set(value As Double)
            _x = value

        End Set
        Get
            Return _x
        End Get
    End Property

    Public Property y As Double
        Set(value As Double)
            _y = value

        End Set
        Get
            Return _y
        End Get
    End Property

    Public Property z As Double
        Set(value As Double)
            _z = value

        End Set
        Get
            Return _z
        End Get
    End Property

    Public Sub New(x As Double, y As Double, z As Double)

        _x = x
        _y = y
        _z = z

    End Sub


End Class

Public Class via_object


    Public Property id As String
    Property ps As MGCPCB.Padstack


    Public Property x As Double
    Public Property y As Double
    Property sl As Integer
    Property el As Integer


    Property drl As Double


End Class

''' <summary>
''' Holds a single board_layer.
''' </summary>
Public Class board_layer_container

    Property bl As board_layer



End Class

Public Class board_layer

    Property type As layer_type
    Property layer_number As Integer
    Property thickness As Double
    Property color As sw_color
    Property offset As Double
    Property flip_offset As Boolean
    Property flip_extrusion As Boolean
    Property start_condition As start_condition
    Property nets As MGCPCB.Nets
    Property dxfstr As System.Text.StringBuilder
    Property dxf_file As String
    Property sw_part_file As String
    Property shapes As List(Of Object)
    Property name As String
    Property mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask


End Class

Public Class sw_color
    Private ary_() As Double
    Property r As Double
    Property g As Double
    Property b As Double
    ''' <summary>
    ''' This copies r, g and b into a new three-element array; call it again after changing any
    ''' channel.
    ''' </summary>
    Sub set_array()

        ReDim ary_(2)
        ary_(0) = r
        ary_(1) = g
        ary_(2) = b

    End Sub
    ''' <summary>
    ''' Assigning ary replaces the array without updating r, g or b.
    ''' </summary>
    Property ary() As Double()
        Set(value() As Double)
            ary_ = value
        End Set
        Get
            Return ary_
        End Get

    End Property


End Class


Public Class extrusion_failure

    Property x As Double
    Property y As Double
    Property mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
    Property ptary_list As List(Of Object)

End Class
