Imports Microsoft.VisualBasic.FileIO
Imports MGCPCB
Imports System.Drawing.Drawing2D
Imports Post_Process.mod_panel_public_items
Imports Post_Process.mod_aux_functions
Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    Public Enum ZoomType

        MousePosition
        ControlCenter
        ImageCenter

    End Enum

    ''' <summary>
    ''' Draws breakaway holes along the array borders, 50 units apart, and builds one tab-separated
    ''' "breakaway_hole, X, Y" line per hole. The lines are added to panel_setup only when array_ct
    ''' is 1 or less.
    ''' </summary>
    Public Sub draw_breakaway_holes(ByVal g As Graphics, ByVal w As Double)
        Dim myPath As GraphicsPath = New GraphicsPath()
        Dim pen1 As Pen

        Dim hole_rect As Rectangle
        Dim x_org As Double
        Dim y_org As Double
        Dim x1 As Double
        Dim y1 As Double

        Dim pts As Double
        Dim x As Double
        Dim y As Double
        Dim x_ct As Integer
        Dim y_ct As Integer


        Dim breakaway_txt As New ArrayList
        breakaway_txt.Clear()

        ' The pen has to be created before w is reused, because w arrives as the pen width and is
        ' then overwritten with the hole size.
        pen1 = New Pen(System.Drawing.Color.Red, CSng(w))
        ' w and pts are the hole's width and height, so every hole is a circle. y is half the hole
        ' size and moves each bounding box from the hole centre to its corner. x is the spacing
        ' between holes.
        w = breakaway_hole_size
        pts = w
        y = breakaway_hole_size / 2
        x = 50

        ' Direction 1 places columns of holes beside the left and right board edges. Direction 0
        ' places rows above and below them. Any other value returns before anything is drawn or
        ' recorded.
        If breakaway_hole_direction = 1 Then


            x_org = array_border_l + overhang_l_width 'x change
            y_org = x           'y change
            ' The count comes from how deep the border is, and the loop places one hole fewer than
            ' that. For example, a border plus overhang of 175 gives Int(3.5) = 3, so two holes
            ' are placed, at 50 and 100. A depth under 100 places none.
            y_ct = Int((array_border_b + overhang_b_width) / x)
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                ' Because + binds tighter than &, x1 + y is summed before it is joined into the
                ' text. The recorded value is therefore the unrounded hole centre, while the drawn
                ' rectangle uses CInt-rounded corners.
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                y_org = y_org + x
            Next
            x_org = array_width - array_border_r - overhang_r_width 'x change
            y_org = x           'y change
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                y_org = y_org + x
            Next

            x_org = array_border_l + overhang_l_width 'x change
            ' The top holes start one pitch above the top inner edge and step upward into the top
            ' border. Their count is taken from the top border, not the bottom one.
            y_org = array_height - array_border_t - overhang_t_width + x  'y change
            y_ct = Int((array_border_t + overhang_t_width) / x)
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                y_org = y_org + x
            Next
            x_org = array_width - array_border_r - overhang_r_width 'x change
            y_org = array_height - array_border_t - overhang_t_width + x  'y change
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                y_org = y_org + x
            Next

        ElseIf breakaway_hole_direction = 0 Then
            x_org = x           'x change
            y_org = array_border_b + overhang_b_width 'y change

            y_ct = Int((array_border_l + overhang_l_width) / x)
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                x_org = x_org + x
            Next
            x_org = x           'x change
            y_org = array_height - array_border_t - overhang_t_width 'y change
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                x_org = x_org + x
            Next
            ' The right-hand rows start one pitch to the right of the right inner edge. Their
            ' count is taken from the right border and is shared by the bottom and top rows that
            ' follow.
            x_org = array_width - array_border_r - overhang_r_width + x 'x change
            y_org = array_border_b + overhang_b_width 'y change
            y_ct = Int((array_border_r + overhang_r_width) / x)
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                x_org = x_org + x
            Next
            x_org = array_width - array_border_r - overhang_r_width + x 'x change
            y_org = array_height - array_border_t - overhang_t_width 'y change
            For x_ct = 1 To y_ct - 1
                x1 = x_org - y
                y1 = y_org - y
                hole_rect = New Rectangle(CInt(x1), CInt(y1), CInt(w), CInt(pts))
                breakaway_txt.Add("breakaway_hole" & vbTab & x1 + y & vbTab & y1 + y)
                myPath.AddEllipse(hole_rect)
                g.DrawPath(pen1, myPath)
                x_org = x_org + x
            Next
        Else
            Exit Sub
        End If
        ' Holes are always drawn, but they are recorded only for a single array or fewer.
        If array_ct <= 1 Then
            For x_ct = 0 To breakaway_txt.Count - 1
                panel_setup.Add(breakaway_txt.Item(x_ct))
            Next
        End If
    End Sub
    ''' <summary>
    ''' The options form is closed along with this one. Closing this form also raises FormClosed,
    ''' which saves again and resets the document unit.
    ''' </summary>
    Public Sub Btn_closeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        save_setup_panel_form()
        frm_setup_panel_options.Close()
        Me.Close()
    End Sub
    Public Sub Cmd_saveClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        save_setup_panel_form()
    End Sub

    Public Sub Frm_setup_panelFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frm_setup_panel_options.Close()
        save_setup_panel_form()
        ' The document's current unit is set back to design_units whenever the dialog closes,
        ' whichever way it is closed.
        pcbdoc.CurrentUnit = design_units
    End Sub
    Public Sub Lst_array_optionsItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lst_array_options.ItemSelectionChanged
        Call draw_arrays()

    End Sub
    ''' <summary>
    ''' A lone "." or an empty box exits without saving or redrawing, so half-typed input keeps the
    ''' previous value. A non-numeric entry leaves panel_x unchanged but still saves and redraws.
    ''' Saving waits for load_complete so that filling the form during load does not write partial
    ''' values. The final Select puts the caret at the end with nothing selected.
    ''' </summary>
    Public Sub Txt_pnl_size_xLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_pnl_size_x.Leave

        Dim msg_txt As String

        If txt_pnl_size_x.Text = "." Then Exit Sub
        If txt_pnl_size_x.Text = "" Then Exit Sub

        If IsNumeric(txt_pnl_size_x.Text) Then
            panel_x = CDbl(txt_pnl_size_x.Text)
        Else
            msg_txt = (txt_pnl_size_x.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
        call draw_panel()
        txt_pnl_size_x.Select(txt_pnl_size_x.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets panel_y.
    ''' </summary>
    Public Sub Txt_pnl_size_yLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_pnl_size_y.Leave
        Dim msg_txt As String

        If txt_pnl_size_y.Text = "." Then Exit Sub
        If txt_pnl_size_y.Text = "" Then Exit Sub

        If IsNumeric(txt_pnl_size_y.Text) Then
            panel_y = CDbl(txt_pnl_size_y.Text)
        Else
            msg_txt = (txt_pnl_size_y.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
        call draw_panel()
        txt_pnl_size_y.Select(txt_pnl_size_y.Text.Length, 0)

    End Sub

    ''' <summary>
    ''' Follows the same rules as the panel X box and sets panel_border_t.
    ''' </summary>
    Public Sub Txt_min_pnl_border_tLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_min_pnl_border_t.Leave

        Dim msg_txt As String

        If txt_min_pnl_border_t.Text = "." Then Exit Sub
        If txt_min_pnl_border_t.Text = "" Then Exit Sub

        If IsNumeric(txt_min_pnl_border_t.Text) Then
            panel_border_t = CDbl(txt_min_pnl_border_t.Text)
        Else
            msg_txt = (txt_min_pnl_border_t.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
        call draw_panel()
        txt_min_pnl_border_t.Select(txt_min_pnl_border_t.Text.Length, 0)
    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets panel_border_b.
    ''' </summary>
    Public Sub Txt_min_pnl_border_bLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_min_pnl_border_b.Leave

        Dim msg_txt As String

        If txt_min_pnl_border_b.Text = "." Then Exit Sub
        If txt_min_pnl_border_b.Text = "" Then Exit Sub

        If IsNumeric(txt_min_pnl_border_b.Text) Then
            panel_border_b = CDbl(txt_min_pnl_border_b.Text)
        Else
            msg_txt = (txt_min_pnl_border_b.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
        call draw_panel()
        txt_min_pnl_border_b.Select(txt_min_pnl_border_b.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets panel_border_l.
    ''' </summary>
    Public Sub Txt_min_pnl_border_lLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_min_pnl_border_l.Leave
        Dim msg_txt As String

        If txt_min_pnl_border_l.Text = "." Then Exit Sub
        If txt_min_pnl_border_l.Text = "" Then Exit Sub

        If IsNumeric(txt_min_pnl_border_l.Text) Then
            panel_border_l = CDbl(txt_min_pnl_border_l.Text)
        Else
            msg_txt = (txt_min_pnl_border_l.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
        call draw_panel()
        txt_min_pnl_border_l.Select(txt_min_pnl_border_l.Text.Length, 0)
    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets panel_border_r.
    ''' </summary>
    Public Sub Txt_min_pnl_border_rLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_min_pnl_border_r.Leave
        Dim msg_txt As String

        If txt_min_pnl_border_r.Text = "." Then Exit Sub
        If txt_min_pnl_border_r.Text = "" Then Exit Sub

        If IsNumeric(txt_min_pnl_border_r.Text) Then
            panel_border_r = CDbl(txt_min_pnl_border_r.Text)
        Else
            msg_txt = (txt_min_pnl_border_r.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If

        call draw_panel()
        txt_min_pnl_border_r.Select(txt_min_pnl_border_r.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_max_x.
    ''' </summary>
    Public Sub Txt_max_array_xLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_max_array_x.Leave
        Dim msg_txt As String

        If txt_max_array_x.Text = "." Then Exit Sub


        If txt_max_array_x.Text = "" Then Exit Sub

        If IsNumeric(txt_max_array_x.Text) Then
            array_max_x = CDbl(txt_max_array_x.Text)
        Else
            msg_txt = (txt_max_array_x.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_max_array_x.Select(txt_max_array_x.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_max_y.
    ''' </summary>
    Public Sub Txt_max_array_yLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_max_array_y.Leave
        Dim msg_txt As String

        If txt_max_array_y.Text = "." Then Exit Sub
        If txt_max_array_y.Text = "" Then Exit Sub

        If IsNumeric(txt_max_array_y.Text) Then
            array_max_y = CDbl(txt_max_array_y.Text)
        Else
            msg_txt = (txt_max_array_y.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_max_array_y.Select(txt_max_array_y.Text.Length, 0)
    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_spacing_x.
    ''' </summary>
    Public Sub Txt_min_array_spacing_xLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_min_array_spacing_x.Leave
        Dim msg_txt As String

        If txt_min_array_spacing_x.Text = "." Then Exit Sub
        If txt_min_array_spacing_x.Text = "" Then Exit Sub


        If IsNumeric(txt_min_array_spacing_x.Text) Then
            array_spacing_x = CDbl(txt_min_array_spacing_x.Text)
        Else
            msg_txt = (txt_min_array_spacing_x.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_min_array_spacing_x.Select(txt_min_array_spacing_x.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_spacing_y.
    ''' </summary>
    Public Sub Txt_min_array_spacing_yLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_min_array_spacing_y.Leave
        Dim msg_txt As String

        If txt_min_array_spacing_y.Text = "." Then Exit Sub
        If txt_min_array_spacing_y.Text = "" Then Exit Sub


        If IsNumeric(txt_min_array_spacing_y.Text) Then
            array_spacing_y = CDbl(txt_min_array_spacing_y.Text)
        Else
            msg_txt = (txt_min_array_spacing_y.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_min_array_spacing_y.Select(txt_min_array_spacing_y.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_border_t.
    ''' </summary>
    Public Sub Txt_array_border_tLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_array_border_t.Leave
        Dim msg_txt As String

        If txt_array_border_t.Text = "." Then Exit Sub
        If txt_array_border_t.Text = "" Then Exit Sub


        If IsNumeric(txt_array_border_t.Text) Then
            array_border_t = CDbl(txt_array_border_t.Text)
        Else
            msg_txt = (txt_array_border_t.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_array_border_t.Select(txt_array_border_t.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_border_b.
    ''' </summary>
    Public Sub Txt_array_border_bLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_array_border_b.Leave
        Dim msg_txt As String

        If txt_array_border_b.Text = "." Then Exit Sub
        If txt_array_border_b.Text = "" Then Exit Sub


        If IsNumeric(txt_array_border_b.Text) Then
            array_border_b = CDbl(txt_array_border_b.Text)
        Else
            msg_txt = (txt_array_border_b.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_array_border_b.Select(txt_array_border_b.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_border_l.
    ''' </summary>
    Public Sub Txt_array_border_lLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_array_border_l.Leave
        Dim msg_txt As String

        If txt_array_border_l.Text = "." Then Exit Sub
        If txt_array_border_l.Text = "" Then Exit Sub


        If IsNumeric(txt_array_border_l.Text) Then
            array_border_l = CDbl(txt_array_border_l.Text)
        Else
            msg_txt = (txt_array_border_l.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_array_border_l.Select(txt_array_border_l.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' Follows the same rules as the panel X box and sets array_border_r.
    ''' </summary>
    Public Sub Txt_array_border_rLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_array_border_r.Leave
        Dim msg_txt As String

        If txt_array_border_r.Text = "." Then Exit Sub
        If txt_array_border_r.Text = "" Then Exit Sub


        If IsNumeric(txt_array_border_r.Text) Then
            array_border_r = CDbl(txt_array_border_r.Text)
        Else
            msg_txt = (txt_array_border_r.Text & " is not a numeric value" & vbNewLine & vbNewLine)
            msg_txt = msg_txt & "Please input a numeric value."
            MsgBox(msg_txt)
        End If
        If load_complete = True Then
            save_setup_panel_form()
        End If
            call draw_panel()
        txt_array_border_r.Select(txt_array_border_r.Text.Length, 0)

    End Sub
    ''' <summary>
    ''' draw_view is read from both buttons rather than from sender, so either handler gives the
    ''' same result. If neither button is checked, draw_view keeps its old value.
    ''' </summary>
    Public Sub Rb_panelCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_panel.CheckedChanged
        If rb_panel.Checked = True Then
            draw_view = 1
        ElseIf rb_array.Checked = True Then
            draw_view = 0
        End If
        Call draw_arrays()

    End Sub
    Public Sub Rb_arrayCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_array.CheckedChanged
        If rb_panel.Checked = True Then
            draw_view = 1
        ElseIf rb_array.Checked = True Then
            draw_view = 0
        End If
        Call draw_arrays()

    End Sub


    ''' <summary>
    ''' The worksheet is shown before this form closes. Closing then saves through FormClosed.
    ''' </summary>
    Public Sub Cmd_backClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_back.Click
        frm_setup_panel_worksheet.Show()
        frm_setup_panel_options.Close()
        Me.Close()
    End Sub
    Public Sub Cmd_do_panelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_do_panel.Click

        Call process_selected_panel()

    End Sub



    Private Sub zpb_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zpb.MouseDown

        ' The picture box needs focus to receive MouseWheel, so a click also takes focus.
        zpb.Select()
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _startDrag = e.Location
            _zpb_loc = zpb.Location
            _r = zpb.ClientRectangle()
            _dragging = True


        End If

    End Sub

    Private Sub zpb_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zpb.MouseMove
        If (_dragging = True) Then
            ' e is measured from the picture box, which moves with each step. The offset from
            ' _startDrag is therefore the movement since the last event, and adding it to the
            ' running location keeps the grab point under the cursor.
            _zpb_loc.X += (e.X - _startDrag.X)
            _zpb_loc.Y += (e.Y - _startDrag.Y)
            zpb.Left = _zpb_loc.X
            zpb.Top = _zpb_loc.Y

            ' Update repaints at once instead of waiting for the message queue, so the preview
            ' follows the drag smoothly.
            zpb.Update()

        End If

    End Sub

    Private Sub zpb_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles zpb.SizeChanged

    End Sub

    Private Sub zpb_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles zpb.Move

    End Sub

    Private Sub zpb_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zpb.MouseUp
        If (_dragging = True) Then
            _dragging = False


        End If

    End Sub

    Private Sub zpb_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles zpb.MouseEnter
        ' Focus is taken on hover so the wheel zooms without a click first.
        zpb.Select()

    End Sub

    Private Sub zpb_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zpb.MouseWheel


        ' Each wheel step scales by 1 + Delta / divisor. For example, a notch of 120 with a
        ' divisor of 1200 scales by 1.1, and -120 scales by 0.9.
        f = f * (1 + (e.Delta / _MouseWheelDivisor))
        x_max = CInt(x_max * (1 + (e.Delta / _MouseWheelDivisor)))
        y_max = CInt(y_max * (1 + (e.Delta / _MouseWheelDivisor)))
        Dim board_aspect As Double
        Dim image_factor_x As Double
        Dim image_factor_y As Double

        ' The aspect ratio is taken after scaling so that the caps below keep the board's
        ' proportions.
        board_aspect = y_max / x_max


        ' Neither side may exceed 20000. For example, 25000 x 10000 has an aspect of 0.4 and
        ' becomes 20000 x 8000. f is not capped here.
        If x_max > 20000 Then
            x_max = 20000
            y_max = CInt(x_max * board_aspect)
        End If
        If y_max > 20000 Then
            y_max = 20000
            x_max = CInt(y_max / board_aspect)
        End If

        ' The cursor position is given as a fraction of the control's size, from 0 to 1 inside the
        ' box.
        image_factor_x = e.X / zpb.Width
        image_factor_y = e.Y / zpb.Height

        get_board_image(image_factor_x, image_factor_y)

    End Sub

    Private Sub zpb_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles zpb.Paint


        ' Above 4x, nearest-neighbour sampling shows each source pixel as a sharp block, and the
        ' half-pixel offset lines those blocks up with the pixel grid.
        If (_ZoomFactor > 4) Then
            ' Infinitely zooming in will enlarge the original
            e.Graphics.PixelOffsetMode = PixelOffsetMode.Half
            e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor
        Else
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.Default
        End If

        ' Draw the zoomed image
        If (zpb.Image IsNot Nothing) Then e.Graphics.DrawImage(zpb.Image, _ImageBounds)

    End Sub

End Class
