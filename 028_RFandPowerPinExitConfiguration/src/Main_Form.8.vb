Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ' The pin whose base shape base_ptary holds.
    Private setup_pin As MGCPCB.Pin

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Connects to the layout program behind its licence check, starts the mask engine and loads
    ''' the saved configuration into the controls. Without a licensed document the form closes.
    ''' </summary>
    Private Sub Main_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        proceed = True
        MGCPCB_Connect()
        If Not pcb_running Then
            Me.Close()
            Exit Sub
        End If
        gui = app.Gui
        mskeng = CreateObject("MGCPCBEngines.MaskEngine")
        mskeng.CurrentUnit = doc.CurrentUnit
        msk = mskeng.Masks.Add
        intermediate_msk = mskeng.Masks.Add
        trim_mask_1 = mskeng.Masks.Add
        trim_mask_2 = mskeng.Masks.Add
        end_cap_msk = mskeng.Masks.Add
        If IO.File.Exists(doc.Path & "\Config\RF_and_Power_Pin_Exit_Configuration.txt") Then load_parameters()
    End Sub

    ''' <summary>
    ''' Reads the configuration file with get_parameters and shows it in the controls.
    ''' </summary>
    Public Sub load_parameters()
        get_parameters()
        ' Each control change below runs apply_setting, which reads the module values back from
        ' the controls, so the values read are kept first.
        Dim m As Integer = mode, sa As Double = set_angle, sd As Double = set_distance, ext As Double = extension
        Dim ab As Boolean = add_bend, bd As String = bend_direction, ba As Double = bend_angle, br As Double = bend_radius
        Dim w_over As Boolean = width_override, tw As Double = trace_width, s_exit As Boolean = side_exit, s_dir As Integer = side_exit_dir
        Dim e_cap As Boolean = end_cap, t_down As Boolean = taper_down, sm As Boolean = include_sm_pad
        txt_set_angle.Text = If(m = 0, CStr(sa), "")
        txt_set_distance.Text = If(m = 1, CStr(sd), "")
        rb_set_angle_mode_0.Checked = (m = 0)
        rb_set_distance_mode_1.Checked = (m = 1)
        txt_extension.Text = CStr(ext)
        txt_bend_angle.Text = If(ab, CStr(ba), "")
        txt_bend_radius.Text = If(ab, CStr(br), "")
        rb_left.Checked = (bd = "l")
        rb_right.Checked = (bd = "r")
        chk_add_bend.Checked = ab
        txt_width_override.Text = If(w_over, CStr(tw), "")
        chk_width_override.Checked = w_over
        rb_side_exit_left.Checked = (s_dir = 0)
        rb_side_exit_right.Checked = (s_dir = 1)
        chk_side_exit.Checked = s_exit
        chk_add_end_cap.Checked = e_cap
        chk_taper_down.Checked = t_down
        chk_use_sm_pad.Checked = sm
        apply_setting()
    End Sub

    ''' <summary>
    ''' Writes the settings shown in the controls to the configuration file that the RF and Power
    ''' Pin Exit tool reads: key TAB value lines, with the mode's angle or distance on the line after
    ''' the mode line.
    ''' </summary>
    Public Sub apply_setting()
        If doc Is Nothing Then Exit Sub
        Dim s As New System.Text.StringBuilder
        mode = If(rb_set_distance_mode_1.Checked, 1, 0)
        set_angle = Val(txt_set_angle.Text)
        set_distance = Val(txt_set_distance.Text)
        s.AppendLine("mode" & vbTab & mode)
        s.AppendLine(If(mode = 0, set_angle, set_distance))
        s.AppendLine("Extension" & vbTab & Val(txt_extension.Text))
        If add_bend Then
            s.AppendLine("bend_direction" & vbTab & bend_direction)
            s.AppendLine("bend_angle" & vbTab & Val(txt_bend_angle.Text))
            s.AppendLine("bend_radius" & vbTab & Val(txt_bend_radius.Text))
        End If
        width_override = chk_width_override.Checked
        If width_override Then s.AppendLine("width_override" & vbTab & trace_width)
        If side_exit Then s.AppendLine("Side Exit" & vbTab & side_exit_dir)
        s.AppendLine("end_cap" & vbTab & If(end_cap, 1, 0))
        s.AppendLine("include_sm_pad" & vbTab & If(include_sm_pad, 1, 0))
        s.AppendLine("taper_down" & vbTab & If(taper_down, 1, 0))
        file_path = doc.Path & "\Config\RF_and_Power_Pin_Exit_Configuration.txt"
        IO.Directory.CreateDirectory(doc.Path & "\Config")
        save_file(s.ToString, "", file_path)
    End Sub

    Public Sub evaluate_radio_buttons()
        mode = If(rb_set_distance_mode_1.Checked, 1, 0)
        apply_setting()
    End Sub

    Public Sub evluate_bend_radio_buttons()
        bend_direction = If(rb_left.Checked, "l", "r")
        apply_setting()
    End Sub

    ''' <summary>
    ''' Starts the interactive command: the first click picks a pin, moving the cursor previews the
    ''' exit shape, and the second left click places it. The trace width is the width override, or
    ''' without one the picked pin's net-class trace width.
    ''' </summary>
    Public Sub compute_radius()
        gui = app.Gui
        w = trace_width
        pick_d = w / 2
        mouse_ctr = 0
        setup_pin = Nothing
        cmd = gui.RegisterCommand("Create Shape Interactively")
        gui.StatusBarText("CLICK ON THE PIN TO START THE PIN EXIT SHAPE", MGCPCB.EPcbStatusField.epcbStatusFieldPrompt)
    End Sub

    ''' <summary>
    ''' Previews the exit shape from the picked pin to board point (x, y). The first call for a pin
    ''' takes its pad into the pin's frame (exit along +x) and builds the base shape there.
    ''' </summary>
    Sub do_plane_shape_setup(x As Double, y As Double)
        If setup_pin IsNot start_pin Then
            Dim comp As MGCPCB.Component = start_pin.Component
            Dim ptary As Object = Nothing, fptary As Object = Nothing
            comp_n_rot = -comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
            dir = get_dir(start_pin)
            If Not width_override Then w = start_pin.Net.NetClass.TypicalTraceWidth(comp.Layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            extension = Val(txt_extension.Text)
            For Each pad As MGCPCB.Pad In start_pin.Pads(comp.Layer, False)
                For Each geo As MGCPCB.Geometry In pad.Geometries
                    ptary = geo.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                Next
                Exit For
            Next
            For Each fpad As MGCPCB.FabricationPad In start_pin.FabricationPads
                If fpad.Type = MGCPCB.EPcbFabricationPadType.epcbFabPadSoldermask Then
                    For Each geo As MGCPCB.Geometry In fpad.Geometries
                        fptary = geo.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    Next
                End If
            Next
            If fptary Is Nothing Then fptary = ptary.Clone()
            For Each a In {ptary, fptary}
                For i = 0 To UBound(a, 2)
                    Dim p As pt2 = translate_cursor_position(a(0, i), a(1, i))
                    a(0, i) = p.x
                    a(1, i) = p.y
                Next
            Next
            base_ptary = get_new_ptary(ptary, w / 2, fptary)
            global_td = New pt2
            For i = 0 To UBound(base_ptary, 2)
                If base_ptary(0, i) > global_td.x Then global_td.x = base_ptary(0, i)
            Next
            setup_pin = start_pin
        End If
        Dim c As pt2 = translate_cursor_position(x, y)
        do_modular_pin_exit_shape(c.x, c.y, x, y)
    End Sub

    ''' <summary>
    ''' A line from (x, y) running len long at angle degrees from +x.
    ''' </summary>
    Function create_line(x As Double, y As Double, angle As Double, len As Double) As line
        Dim rad As Double = convert_degrees_to_radians(angle)
        create_line = New line(x, y, x + len * Math.Cos(rad), y + len * Math.Sin(rad))
        create_line.set_vector()
    End Function

End Class
