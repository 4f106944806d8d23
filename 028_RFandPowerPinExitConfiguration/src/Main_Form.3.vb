' Reads a tab-separated pin exit configuration and then runs a two-click interactive command. The
' first click picks a pin. Mouse moves preview the exit shape as motion graphics. A second left
' click adds the last previewed outline as a conductive area on that pin's net. Shared fields
' carry state between the event handlers: mouse_ctr says which click is expected, start_pin holds
' the picked pin, last_ptary holds the latest preview outline, and draw_ctr stops that outline
' being added twice when both the click handler and the terminate handler try to add it. Shapes
' are built with mask engine boolean operations on 3-row (x, y, z) points arrays.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written through Invoke with base_extension when a shape is committed, together with the bend
    ''' radius and extension boxes.
    ''' </summary>
    Private WithEvents txt_base_extension As System.Windows.Forms.TextBox


    ''' <summary>
    ''' Fills the mode, bend, width, extension, end cap, taper and side exit fields from the config
    ''' file; a key counts only when its line starts with that key, and its value is the text after
    ''' the first tab.
    ''' </summary>
    Public Sub get_parameters()

        Dim parameters_L As New ArrayList

        file_path = doc.Path & "\Config\RF_and_Power_Pin_Exit_Configuration.txt"

        ' Without the file every field keeps its previous value, so the command runs on whatever
        ' settings were loaded before.
        If Not System.IO.File.Exists(file_path) Then
            MsgBox("You need to set the configuration before using this tool. Use the RF / Power Pin Exit Configuration Utility.")
            Exit Sub
        End If

        ' Reset each call so that a file with no bend_direction or width_override line doesn't
        ' inherit a bend or width from an earlier read.
        add_bend = False
        trace_width = 0

        parameters_L = read_file(file_path)
        Dim index_L As Integer
        Dim ln_L As String()
        For index_L = 0 To parameters_L.Count - 1
            ' The mode line holds only the mode number; its value sits on the next line, e.g.
            ' "mode<TAB>0" followed by "45" gives set_angle 45 and set_distance 0.
            If InStr(parameters_L.Item(index_L), "mode") = 1 Then
                ln_L = Split(parameters_L.Item(index_L), vbTab)
                mode = CInt(ln_L(1))
                If mode = 0 Then
                    set_angle = CDbl(parameters_L.Item(index_L + 1))
                    set_distance = 0
                ElseIf mode = 1 Then
                    set_distance = CDbl(parameters_L.Item(index_L + 1))
                    set_angle = 0
                End If
            End If
            ' Only the presence of a bend_direction line turns bends on; its value is read in the
            ' second pass.
            If InStr(parameters_L.Item(index_L), "bend_direction") = 1 Then
                add_bend = True
            End If
            If InStr(parameters_L.Item(index_L), "include_sm_pad") = 1 Then
                ln_L = Split(parameters_L.Item(index_L), vbTab)
                If CDbl(ln_L(1)) = 1 Then
                    include_sm_pad = True
                Else
                    include_sm_pad = False
                End If
            End If
            If InStr(parameters_L.Item(index_L), "width_override") = 1 Then
                width_override = True
                ln_L = Split(parameters_L.Item(index_L), vbTab)
                trace_width = CDbl(ln_L(1))
            End If
            If InStr(parameters_L.Item(index_L), "Extension") = 1 Then
                ln_L = Split(parameters_L.Item(index_L), vbTab)
                extension = CDbl(ln_L(1))
            End If
            If InStr(parameters_L.Item(index_L), "end_cap") = 1 Then
                end_cap = (CDbl(Split(parameters_L.Item(index_L), vbTab)(1)) = 1)
            End If
            If InStr(parameters_L.Item(index_L), "taper_down") = 1 Then
                taper_down = (CDbl(Split(parameters_L.Item(index_L), vbTab)(1)) = 1)
            End If
            If InStr(parameters_L.Item(index_L), "Side Exit") = 1 Then
                ln_L = Split(parameters_L.Item(index_L), vbTab)
                side_exit_dir = CInt(ln_L(1))
                side_exit = True
            End If
        Next
        ' A second pass reads the bend values after add_bend is known, so bend_angle and
        ' bend_radius lines count whether they come before or after bend_direction.
        If add_bend Then
            For index_L = 0 To parameters_L.Count - 1
                If InStr(parameters_L.Item(index_L), "bend_angle") = 1 Then
                    ln_L = Split(parameters_L.Item(index_L), vbTab)
                    bend_angle = CDbl(ln_L(1))
                End If
                If InStr(parameters_L.Item(index_L), "bend_radius") = 1 Then
                    ln_L = Split(parameters_L.Item(index_L), vbTab)
                    bend_radius = CDbl(ln_L(1))
                End If
                If InStr(parameters_L.Item(index_L), "bend_direction") = 1 Then
                    ln_L = Split(parameters_L.Item(index_L), vbTab)
                    bend_direction = ln_L(1)
                End If
            Next
        End If

        ' Debug summary of the parsed settings; nothing depends on it.
        Dim msg_L As String
        msg_L = "mode: " & mode & vbCrLf
        msg_L = msg_L & "set_angle: " & set_angle & vbCrLf
        msg_L = msg_L & "set_distance: " & set_distance & vbCrLf
        msg_L = msg_L & "add_bend: " & add_bend & vbCrLf
        msg_L = msg_L & "bend_direction: " & bend_direction & vbCrLf
        msg_L = msg_L & "width_override: " & width_override & vbCrLf
        msg_L = msg_L & "extension: " & extension & vbCrLf
        msg_L = msg_L & "Side Exit: " & side_exit & "; " & side_exit_dir


        Debug.Print(msg_L)


        Dim s_L As MGCPCB.Pins
        s_L = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)


    End Sub
    ''' <summary>
    ''' Redraws the preview on every move, but only after a pin has been picked (mouse_ctr = 1).
    ''' </summary>
    Public Function cmd_OnMouseMove(ByVal button As MGCPCB.EPcbMouseButton, ByVal flags As MGCPCB.EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) As Boolean Handles cmd.OnMouseMove

        ' Both motion graphics sets are cleared first so only the current preview stays on screen.
        ClearMotionGraphics()
        ClearMotionGraphics0()

        ' get_point may return Nothing, in which case the raw cursor position is used instead of
        ' the adjusted one.
        Dim coord_L As pt2 = get_point(x, y)

        If mouse_ctr = 1 Then
            If Not coord_L Is Nothing Then
                do_plane_shape_setup(coord_L.x, coord_L.y)
            Else
                do_plane_shape_setup(x, y)
            End If
        End If

        doc.ActiveView.MotionGfxDrawAnyUndrawn()


    End Function

    Public Function cmd_OnMouseMove_test(ByVal button As MGCPCB.EPcbMouseButton, ByVal flags As MGCPCB.EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) As Boolean

    End Function
    ''' <summary>
    ''' Handles both clicks of the command; mouse_ctr switches between picking the pin (0) and
    ''' choosing the end point (1).
    ''' </summary>
    Public Function cmd_OnMouseClk(ByVal button As MGCPCB.EPcbMouseButton, ByVal flags As MGCPCB.EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) As Boolean Handles cmd.OnMouseClk

        ' Any click is ignored, in either state, while the bend angle box is empty or not numeric;
        ' a valid value overrides the bend_angle read from the file.
        If txt_bend_angle.Text <> "" Then
            If IsNumeric(txt_bend_angle.Text) Then
                bend_angle = CDbl(txt_bend_angle.Text)
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If


        If mouse_ctr = 0 Then 'we are setting the start point of the pin exit extension
            draw_ctr = 0

            ClearMotionGraphics()
            ClearMotionGraphics0()
            ' A new motion graphics tag for this pick; do_modular_pin_exit_shape draws its preview
            ' under it.
            tagMotion = doc.ActiveView.MotionGfxGetTag()

            start_pin = find_first_pin(x, y)

            ' Clicking where no pin matches ends the command.
            If start_pin Is Nothing Then
                gui.TerminateCommand()
            Else
                gui.StatusBarText("NOW MOVE THE CURSOR TO THE POINT YOU WANT THE PIN EXIT SHAPE TO END", MGCPCB.EPcbStatusField.epcbStatusFieldPrompt)

                mouse_ctr = 1
            End If
        ElseIf mouse_ctr = 1 Then 'we are choosing the end point of the pin exit extension
            x2 = x
            y2 = y

            ' Only a left click commits; any other button resets mouse_ctr to 0, so the next click
            ' starts a new pin pick.
            If button = MGCPCB.EPcbMouseButton.epcbMouseButtonLeft Then
                ClearMotionGraphics()
                ClearMotionGraphics0()


                ' Adds last_ptary, the outline from the last preview, not a shape built from this
                ' click.
                If draw_shape Then add_the_conductive_shape()

                ' Invoke runs the setters on the text boxes' own thread, so the boxes can be
                ' updated from this event handler.
                txt_bend_radius.Invoke(New set_bend_radius_value(AddressOf set_bend_radius), CStr(bend_radius))
                txt_extension.Invoke(New set_extension_value(AddressOf set_extension), CStr(extension))
                txt_base_extension.Invoke(New set_base_extension_value(AddressOf set_base_extension), CStr(base_extension))
                gui.StatusBarText("", MGCPCB.EPcbStatusField.epcbStatusFieldPrompt)

                ' If cmd_onterminate then calls add_the_conductive_shape again, draw_ctr is
                ' already 1 and the second add does nothing.
                gui.TerminateCommand()
            End If

            mouse_ctr = 0
        End If

    End Function

    ''' <summary>
    ''' Puts last_ptary on the layer of the picked pin's component and on the pin's net, at most
    ''' once per pick, since draw_ctr is reset only on a first click.
    ''' </summary>
    Sub add_the_conductive_shape()
        'adds the last conductive shape to the pcb
        If draw_ctr > 0 Or start_pin Is Nothing Then
            Exit Sub
        End If

        Debug.Print("in add_the_conductive_shape")

        Dim pin_L As MGCPCB.Pin

        pin_L = start_pin

        Dim comp_L As MGCPCB.Component
        comp_L = pin_L.Component

        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                Dim ca_L As MGCPCB.ConductiveArea
                ' The point count is the upper bound of the second dimension plus one, e.g. a
                ' last_ptary indexed 0 to 4 gives 5 points.
                ca_L = doc.PutConductiveArea(comp_L.Layer, pin_L.Net, UBound(last_ptary, 2) + 1, last_ptary)

                ' Counted inside the transaction, so a failed or refused transaction leaves
                ' draw_ctr at 0 and a later call can try again.
                draw_ctr = draw_ctr + 1

                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' Any failure while adding the area ends the transaction with False.
            doc.TransactionEnd(False)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the preview and adds the pending shape when the command ends, which covers ends that
    ''' don't come through a left click.
    ''' </summary>
    Public Sub cmd_onterminate() Handles cmd.OnTerminate

        Debug.Print("in cmd_onterminate")

        ' The handler can fire off the form's thread; it re-enters itself through Invoke so the
        ' rest always runs on the form's thread.
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf cmd_onterminate))
            Exit Sub
        End If


        ClearMotionGraphics()
        ClearMotionGraphics0()

        Debug.Print("about to draw shape, draw_shape is " & draw_shape.ToString)

        If draw_shape Then add_the_conductive_shape()

    End Sub
    ''' <summary>
    ''' Picks padstack objects in a square of half-size pick_d around the click. It returns the
    ''' first component pin whose position exactly equals a picked padstack's position, or Nothing
    ''' if there is no match.
    ''' </summary>
    Function find_first_pin(x As Double, y As Double) As MGCPCB.Pin
        'find the pin at the padstack picked near the selected x-y point

        Dim ret_pt As New pt2
        Dim pin_x As Double
        Dim pin_y As Double


        Debug.Print("in find_first_pin with x: " & x & ", y: " & y)

        Dim temp_object As Object
        Dim padstack_L As MGCPCB.PadstackObject
        Dim comp_L As MGCPCB.Component
        Dim pins_L As MGCPCB.Pins

        temp_object = doc.Pick(x - pick_d, y - pick_d, x + pick_d, y + pick_d, MGCPCB.EPcbObjectClassType.epcbObjectClassPadstackObject, Nothing, True, True)

        Dim padstack_object As Object
        Dim v_x As Double
        Dim v_y As Double
        For Each padstack_object In temp_object
            padstack_L = CType(padstack_object, MGCPCB.PadstackObject)
            v_x = padstack_L.PositionX
            v_y = padstack_L.PositionY
            comp_L = padstack_L.Component
            ' Padstacks without a component cannot be matched to a pin, so they are skipped.
            If comp_L Is Nothing Then Continue For
            pins_L = comp_L.Pins()
            For Each pin As MGCPCB.Pin In pins_L
                ' Exact Double equality: a pin offset from its padstack by any amount is not
                ' found.
                If pin.PositionX = v_x And pin.PositionY = v_y Then
                    find_first_pin = pin
                    Exit Function
                End If
            Next
        Next

    End Function
    ''' <summary>
    ''' Draws the preview of base shape plus intermediate shape, or an X of size w at (cx, cy) when
    ''' either part cannot be built.
    ''' </summary>
    Sub do_modular_pin_exit_shape(x As Double, y As Double, cx As Double, cy As Double)


        Dim intermediate As Object
        Dim intermedidate_end_cap As Object
        Dim test_L As New Stopwatch()
        Dim ts_L As TimeSpan
        Dim success_L As Boolean = True

        ' base_ptary must already be set; without it only the X is drawn.
        If base_ptary Is Nothing Then
            success_L = False

        End If

        If success_L Then
            intermediate = get_intermediate_shape(x, y)
            If intermediate Is Nothing Then
                success_L = False
            End If
        End If

        If success_L Then
            If end_cap Then

            End If
        End If

        If Not success_L Then
            draw_motiongraphics_X_at_point(cx, cy, w)
        Else
            ' The mask is emptied, then loaded with the two outlines and ORed with itself so that
            ' overlapping parts merge.
            msk.Shapes.Delete()

            Dim index_L As Integer
            index_L = UBound(base_ptary, 2) + 1
            msk.Shapes.AddByPointsArray(index_L, base_ptary, True)
            index_L = UBound(intermediate, 2) + 1
            msk.Shapes.AddByPointsArray(index_L, intermediate, True)
            If Not intermedidate_end_cap Is Nothing Then

            End If
            msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)
            Dim ptary As Object


            ' Each merged shape is mapped back to the pin's frame and drawn; last_ptary keeps only
            ' the last one, which is the one committed on click.
            For Each shp In msk.Shapes


                ptary = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                ptary = send_ptary_back_to_pin(ptary)

                last_ptary = ptary

                doc.ActiveView.MotionGfxPutPointsArray(last_ptary, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagMotion, 0, Nothing, doc.CurrentUnit)

            Next

        End If

    End Sub
    Function get_normalized_pin_ptary(ByVal pin As MGCPCB.Pin)

    End Function
    ''' <summary>
    ''' Converts a cursor point into the pin-relative frame used by the shape builders. The pin
    ''' position is subtracted first, so both rotations turn about the pin centre: first by
    ''' comp_n_rot, then by -dir.
    ''' </summary>
    Function translate_cursor_position(x As Double, y As Double) As pt2

        x = x - start_pin.PositionX
        y = y - start_pin.PositionY

        Dim ary_L() As Double

        'make sure cursor position ptary is looking 'normal' relative to the pin

        ary_L = get_rotated_coordinate(x, y, comp_n_rot)
        x = ary_L(0)
        y = ary_L(1)

        ary_L = get_rotated_coordinate(x, y, 0 - dir)
        x = ary_L(0)
        y = ary_L(1)

        translate_cursor_position = New pt2

        translate_cursor_position.x = x
        translate_cursor_position.y = y

    End Function
    Function get_base_shape_with_taper()


    End Function
    ''' <summary>
    ''' Chooses the builder by bend_angle when bends are on. Cases are tested in order, so "&lt;
    ''' 180" catches only angles above 90, e.g. 135. Negative angles go to the "&lt; 90" builder.
    ''' </summary>
    Function get_intermediate_shape(x As Double, y As Double)


        Dim ptary As Object = Nothing

        If add_bend Then
            Select Case bend_angle
                Case Is < 90
                    ptary = get_intermediate_less_than_90(x, y)
                Case 90
                    ptary = get_intermediate_90(x, y)
                Case Is < 180
                    ptary = get_intermediate_between_90_and_180(x, y)
                Case 180
                    ptary = get_intermediate_180(x, y)
                Case Is > 180
                    ptary = get_intermediate_greater_than_180(x, y)
            End Select
        Else
            ptary = get_straight_intermediate(x, y)
        End If

        ' When the builder returns Nothing, so does this function, and the caller then draws the
        ' X.
        If Not ptary Is Nothing Then
            get_intermediate_shape = ptary
        Else
            Exit Function
        End If


    End Function
    ''' <summary>
    ''' Builds a straight strip of width w along y = 0, from global_td.x to the cursor x, in the
    ''' pin-relative frame.
    ''' </summary>
    Function get_straight_intermediate(x As Double, y As Double)

        Dim pary(2, 1) As Object
        Dim cary(2, 4) As Object
        Dim dary(2, 4) As Object

        Dim xo As Double
        xo = global_td.x

        ' A cursor behind the strip's start gives no shape.
        If x < xo Then
            Exit Function
        End If

        Debug.Print("xo: " & xo & vbTab & "x: " & x)

        pary(0, 0) = xo
        pary(1, 0) = 0
        pary(2, 0) = 0
        pary(0, 1) = x
        pary(1, 1) = 0
        pary(2, 1) = 0

        intermediate_msk.Clear()

        ' A width-w path from xo to x; the two trim rectangles then cut off whatever the path puts
        ' past either end.
        intermediate_msk.Shapes.AddByPath(2, pary, w, True)

        ' Trim 1 is a w by w square just behind xo, e.g. xo = 10 and w = 4 give x 6 to 10 and y -2
        ' to 2.
        cary(0, 0) = xo - w
        cary(1, 0) = w / 2
        cary(2, 0) = 0

        cary(0, 1) = xo
        cary(1, 1) = w / 2
        cary(2, 1) = 0

        cary(0, 2) = xo
        cary(1, 2) = -w / 2
        cary(2, 2) = 0

        cary(0, 3) = xo - w
        cary(1, 3) = -w / 2
        cary(2, 3) = 0

        cary(0, 4) = xo - w
        cary(1, 4) = w / 2
        cary(2, 4) = 0


        trim_mask_1.Clear()

        trim_mask_1.Shapes.AddByPointsArray(UBound(cary, 2) + 1, cary, True)

        ' Trim 2 is w/2 deep past x, e.g. x = 30 and w = 4 give x 30 to 32, so the strip ends
        ' square at x.
        dary(0, 0) = x
        dary(1, 0) = w / 2
        dary(2, 0) = 0

        dary(0, 1) = x + w / 2
        dary(1, 1) = w / 2
        dary(2, 1) = 0

        dary(0, 2) = x + w / 2
        dary(1, 2) = -w / 2
        dary(2, 2) = 0

        dary(0, 3) = x
        dary(1, 3) = -w / 2
        dary(2, 3) = 0

        dary(0, 4) = x
        dary(1, 4) = w / 2
        dary(2, 4) = 0

        trim_mask_2.Clear()

        trim_mask_2.Shapes.AddByPointsArray(UBound(dary, 2) + 1, dary, True)

        intermediate_msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, trim_mask_1)
        intermediate_msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, trim_mask_2)

        ' If the subtraction leaves several shapes, only the last one is returned.
        For Each shp In intermediate_msk.Shapes
            get_straight_intermediate = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
        Next

        If Not get_straight_intermediate Is Nothing Then
            Exit Function
        Else
            Exit Function
        End If


    End Function

End Class
