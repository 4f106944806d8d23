Public Class frm_setup_panel_options
    Public Sub Frm_setup_panel_optionsLoad(sender As Object, e As EventArgs)
        Dim screen_count = Screen.AllScreens.Length
        ' With more than one monitor, the form opens 100 px right of and below the second screen's
        ' top-left corner.
        If screen_count > 1 Then
            Me.Location = Screen.AllScreens(1).Bounds.Location + New Point(100, 100)
        End If
        ' Setting Checked raises the matching CheckedChanged handler. That handler writes the same
        ' 1 or 0 back and does not redraw while load_complete is False.
        If vscore_t = 1 Then
            chk_vscore_t.Checked = True
        Else
            chk_vscore_t.Checked = False
        End If
        If vscore_b = 1 Then
            chk_vscore_b.Checked = True
        Else
            chk_vscore_b.Checked = False
        End If
        If vscore_l = 1 Then
            chk_vscore_l.Checked = True
        Else
            chk_vscore_l.Checked = False
        End If
        If vscore_r = 1 Then
            chk_vscore_r.Checked = True
        Else
            chk_vscore_r.Checked = False
        End If
        ' The cell lists and direction buttons stay disabled until their feature box is checked.
        cbo_select_tooling_hole.Enabled = False
        cbo_select_fiducial_cell.Enabled = False
        cbo_select_breakaway_hole.Enabled = False
        rb_breakaway_vertical.Enabled = False
        rb_breakaway_horizontal.Enabled = False
        ' TopMost keeps this dialog above other windows while the preview is redrawn.
        Me.TopMost = True
    End Sub

    Public Sub create_label_images()
        Dim ctrl As Control
        ' Only the form's direct controls are passed here; nested labels are reached by the
        ' recursion in do_all_images.
        For Each ctrl In Me.Controls
            do_all_images(ctrl)
        Next ctrl
    End Sub

    Public Sub do_all_images(ctrl As Control)
        Dim c As Control
        Dim parent_control As Control
        Dim myform As Form
        Dim lbl1 As Label
        Dim lbl2 As Label
        Dim bit1 As Bitmap
        Dim f_left, f_top, f_height, f_width As Integer
        Dim borderWidth As Integer
        Dim titleBarHeight As Integer
        Dim newpen As Pen
        Dim gdc As Graphics
        Dim sPath As String
        Dim app_name As String
        Dim page_name As String
        Dim flag_tabbed As Boolean = False
        Dim tabctrl As TabControl = Nothing
        Dim tabb1 As TabPage
        app_name = System.IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
        ' Replace removes every ".exe" in the name and matches case.
        app_name = app_name.Replace(".exe", "")
        sPath = automation_config_path & "Configure_Field_Names_images\" & app_name
        myform = ctrl.FindForm()
        ' File names take the form app_form_label.png in the Configure_Field_Names_images folder.
        ' sPath is local, so each label starts from this prefix.
        sPath = sPath & "_" & myform.Name & "_"
        myform.Invalidate()
        myform.Refresh()
        ' "/" yields a Double that is rounded when stored as Integer. With Width 442 and
        ' ClientSize.Width 426 the border is 8. With Height 482 and ClientSize.Height 443 the
        ' title bar is 482 - 443 - 16 = 23.
        borderWidth = (myform.Width - myform.ClientSize.Width) / 2
        titleBarHeight = myform.Height - myform.ClientSize.Height - 2 * borderWidth
        newpen = New Pen(Color.Red)
        newpen.Width = 4
        ' Only the exact Label type is captured. Any other control is searched recursively, and a
        ' Label's own children are not visited.
        If ctrl.GetType = GetType(Label) Then
            lbl1 = ctrl
            If field_label_exclusion_list.Contains(lbl1.Name) Then
            Else
                parent_control = lbl1.Parent
                ' A label on a TabPage is only drawn on screen when its tab is selected, so the
                ' tab is switched before the capture.
                If parent_control.GetType = GetType(TabPage) Then
                    flag_tabbed = True
                    tabb1 = parent_control
                    tabctrl = parent_control.Parent
                    tabctrl.SelectedTab = tabb1
                    tabb1.Refresh()
                    tabb1.Invalidate()
                    tabctrl.Refresh()
                    tabctrl.Invalidate()
                End If
                ' The capture is padded 4 px on each side, so a 100 x 20 label gives a 108 x 28
                ' bitmap taken from 4 px above and left of the label.
                f_left = lbl1.Location.X - 4
                f_top = lbl1.Location.Y - 4
                f_width = lbl1.Width + 8
                f_height = lbl1.Height + 8
                bit1 = New Bitmap(f_width, f_height)
                gdc = Graphics.FromImage(bit1)
                page_name = lbl1.FindForm().Name
                sPath = sPath & lbl1.Name & ".png"
                ' Refresh repaints at once, so the pixels copied from the screen below show
                ' current content.
                parent_control.Refresh()
                parent_control.Invalidate()
                lbl1.Refresh()
                lbl1.Invalidate()
                gdc.CopyFromScreen(lbl1.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(f_width, f_height))
                gdc.DrawRectangle(newpen, New Rectangle(0, 0, f_width, f_height))
                gdc.Dispose()
                lbl2 = New Label
                lbl2.Name = "lbl2"
                lbl2.Location = New Point(f_left, f_top)
                lbl2.Width = f_width
                lbl2.Height = f_height
                ' The outlined copy is placed over the label as a temporary label, screenshotted,
                ' then disposed.
                parent_control.Controls.Add(lbl2)
                If flag_tabbed Then
                    tabb1.Refresh()
                    tabb1.Invalidate()
                    tabctrl.Refresh()
                    tabctrl.Invalidate()
                End If
                lbl2.BackColor = parent_control.BackColor
                lbl2.BackgroundImage = bit1
                lbl2.BringToFront()
                lbl2.Refresh()
                lbl2.Invalidate()

                ' An earlier image at the same path is replaced.
                If System.IO.File.Exists(sPath) Then System.IO.File.Delete(sPath)
                Debug.Print("image_path is " & sPath)
                Using shot As Bitmap = TakeScreenShot(lbl2, myform, titleBarHeight, borderWidth)
                    shot.Save(sPath, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                lbl2.Dispose()
                lbl2 = Nothing
                bit1.Dispose()
                lbl1.Refresh()
                lbl1.Invalidate()
                If flag_tabbed Then
                    tabb1.Refresh()
                    tabb1.Invalidate()
                    tabctrl.Refresh()
                    tabctrl.Invalidate()
                End If
                parent_control.Invalidate()
                lbl1.FindForm().Invalidate()
            End If
        Else
            For Each c In ctrl.Controls
                do_all_images(c)
            Next
        End If
        newpen.Dispose()
    End Sub


    Public Sub get_fiducial_mech_cells()
        Dim pnl_hole_cell_names() As Object
        Dim pnl_hole_cell_counter As Integer
        ' Each call replaces the whole list with every mechanical cell name in fabdoc; an empty
        ' array leaves the list empty.
        cbo_select_fiducial_cell.Text = ""
        pnl_hole_cell_names = fabdoc.CellNames(MGCPCB.EPcbCelltype.epcbCelltypeMechanical, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)
        cbo_select_fiducial_cell.Items.Clear()
        For pnl_hole_cell_counter = 0 To UBound(pnl_hole_cell_names)
            cbo_select_fiducial_cell.Items.Add(pnl_hole_cell_names(pnl_hole_cell_counter))
        Next
    End Sub

    Public Sub go_fiducials()
        If chk_array_fiducials.Checked = False Then
            Exit Sub
        End If
        If cbo_select_fiducial_cell.Text <> "" Then
            fiducial_cell_name = cbo_select_fiducial_cell.Text
            array_fiducials = True
            frm_setup_panel.process_fiducials()
        Else
            ' An empty cell choice turns fiducials off and closes this form. Unchecking raises
            ' Chk_array_fiducialsCheckedChanged, which disables the list and redraws when
            ' load_complete is True.
            chk_array_fiducials.Checked = False
            array_fiducials = False
            fiducial_cell_name = ""
            Me.Close()
        End If
    End Sub
    Public Sub go_tooling_holes()
        ' process_tooling_holes is only called with a non-empty cell_name.
        If cbo_select_tooling_hole.Text = "" Then
            Exit Sub
        End If
        cell_name = cbo_select_tooling_hole.Text
        frm_setup_panel.process_tooling_holes()
    End Sub
    Public Sub go_breakaway_holes()
        If cbo_select_breakaway_hole.Text = "" Then
            Exit Sub
        End If
        breakaway_cell_name = cbo_select_breakaway_hole.Text
        frm_setup_panel.process_breakaway_holes()
    End Sub


    Public Sub get_tooling_mech_cells()
        Dim pnl_hole_cell_names() As Object
        Dim pnl_hole_cell_counter As Integer
        cbo_select_tooling_hole.Text = ""
        pnl_hole_cell_names = fabdoc.CellNames(MGCPCB.EPcbCelltype.epcbCelltypeMechanical, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)
        cbo_select_tooling_hole.Items.Clear()
        For pnl_hole_cell_counter = 0 To UBound(pnl_hole_cell_names)
            cbo_select_tooling_hole.Items.Add(pnl_hole_cell_names(pnl_hole_cell_counter))
        Next
    End Sub

    Public Sub get_breakaway_tooling_holes()
        Dim pnl_hole_cell_names() As Object
        Dim pnl_hole_cell_counter As Integer
        cbo_select_breakaway_hole.Text = ""
        pnl_hole_cell_names = fabdoc.CellNames(MGCPCB.EPcbCelltype.epcbCelltypeMechanical, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)
        cbo_select_breakaway_hole.Items.Clear()
        For pnl_hole_cell_counter = 0 To UBound(pnl_hole_cell_names)
            cbo_select_breakaway_hole.Items.Add(pnl_hole_cell_names(pnl_hole_cell_counter))
        Next
    End Sub
    Public Sub Chk_tooling_holesCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            If chk_tooling_holes.Checked Then
                ' The flag is set before draw_arrays so the redraw sees it.
                tooling_holes = True
                cbo_select_tooling_hole.Enabled = True
                frm_setup_panel.draw_arrays()
                get_tooling_mech_cells()
            Else
                tooling_holes = False
                cbo_select_tooling_hole.Items.Clear()
                cbo_select_tooling_hole.Enabled = False
                frm_setup_panel.draw_arrays()
            End If
        End If
    End Sub

    Public Sub Chk_breakaway_drillsCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            If chk_breakaway_drills.Checked Then
                breakaway_holes = True
                cbo_select_breakaway_hole.Enabled = True
                rb_breakaway_vertical.Enabled = True
                rb_breakaway_horizontal.Enabled = True
                get_breakaway_tooling_holes()
            Else
                cbo_select_breakaway_hole.Text = ""
                cbo_select_breakaway_hole.Items.Clear()
                breakaway_cell_name = ""
                rb_breakaway_horizontal.Checked = False
                ' With the drills box already unchecked, clearing each radio button runs its
                ' handler, which sets breakaway_hole_size to 0.
                rb_breakaway_vertical.Checked = False
                cbo_select_breakaway_hole.Enabled = False
                rb_breakaway_vertical.Enabled = False
                rb_breakaway_horizontal.Enabled = False
                ' This branch does not redraw the preview.
                breakaway_holes = False
            End If
        End If
    End Sub
    Public Sub Rb_breakaway_verticalCheckedChanged(sender As Object, e As EventArgs)
        If chk_breakaway_drills.Checked = False Then
            breakaway_hole_size = 0
            ' Setting Checked back to False raises this handler once more; that call takes this
            ' same branch and exits.
            rb_breakaway_vertical.Checked = False
            Debug.Print("breakaway holes will not be added.")
            Exit Sub
        End If
        If rb_breakaway_vertical.Checked Then
            If breakaway_hole_size <> 0 Then
                Debug.Print("Vertical. Hole name: " & breakaway_hole_name)
                breakaway_hole_direction = units.vertical
            Else
                Debug.Print("No hole name, exiting")
                Exit Sub
            End If
        Else
            If breakaway_hole_size <> 0 Then
                Debug.Print("Horizonatal. Hole name: " & breakaway_hole_name)
                breakaway_hole_direction = units.horizontal
            Else
                Debug.Print("No hole name, exiting")
                Exit Sub
            End If
        End If
        frm_setup_panel.draw_arrays()
    End Sub
    ''' <summary>
    ''' Every switch between the two radio buttons runs both handlers, one for the button turning
    ''' off and one for the button turning on. Both set the same direction, so draw_arrays runs
    ''' twice.
    ''' </summary>
    Public Sub Rb_breakaway_horizontalCheckedChanged(sender As Object, e As EventArgs)
        If chk_breakaway_drills.Checked = False Then
            breakaway_hole_size = 0
            rb_breakaway_horizontal.Checked = False
            Debug.Print("breakaway holes will not be added.")
            Exit Sub
        End If
        If rb_breakaway_horizontal.Checked Then
            ' A breakaway_hole_size of 0 leaves the direction as it was and skips the redraw.
            If breakaway_hole_size <> 0 Then
                breakaway_hole_direction = units.horizontal
            Else
                Debug.Print("No hole name, exiting")
                Exit Sub
            End If
        Else
            If breakaway_hole_size <> 0 Then
                breakaway_hole_direction = units.vertical
            Else
                Debug.Print("No hole name, exiting")
                Exit Sub
            End If
        End If
        frm_setup_panel.draw_arrays()
    End Sub
    Public Sub Chk_compassCheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Public Sub Chk_array_fiducialsCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            If chk_array_fiducials.Checked Then
                array_fiducials = True
                cbo_select_fiducial_cell.Enabled = True
                get_fiducial_mech_cells()
                frm_setup_panel.draw_arrays()
            Else
                array_fiducials = False
                cbo_select_fiducial_cell.Enabled = False
                frm_setup_panel.draw_arrays()
            End If
        End If
    End Sub

    Public Sub Chk_vscore_tCheckedChanged(sender As Object, e As EventArgs)
        ' The 1/0 flag is written even before load_complete, so the assignments made in Load keep
        ' the globals and the boxes in step. Only the redraw waits for load_complete.
        If chk_vscore_t.Checked Then
            vscore_t = 1
        Else
            vscore_t = 0
            ' An _f box is never left checked while its edge box is unchecked.
            chk_vscore_t_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_bCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_b.Checked Then
            vscore_b = 1
        Else
            vscore_b = 0
            chk_vscore_b_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Chk_vscore_lCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_l.Checked Then
            vscore_l = 1
        Else
            vscore_l = 0
            chk_vscore_l_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_rCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_r.Checked Then
            vscore_r = 1
        Else
            vscore_r = 0
            chk_vscore_r_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Chk_vscore_array_tCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_array_t.Checked Then
            vscore_array_t = 1
        Else
            vscore_array_t = 0
            chk_vscore_array_t_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_array_bCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_array_b.Checked Then
            vscore_array_b = 1
        Else
            vscore_array_b = 0
            chk_vscore_array_b_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Chk_vscore_array_lCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_array_l.Checked Then
            vscore_array_l = 1
        Else
            vscore_array_l = 0
            chk_vscore_array_l_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_array_rCheckedChanged(sender As Object, e As EventArgs)
        If chk_vscore_array_r.Checked Then
            vscore_array_r = 1
        Else
            vscore_array_r = 0
            chk_vscore_array_r_f.Checked = False
        End If
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Cmd_ok_fiducialsClick(sender As Object, e As EventArgs)
        go_fiducials()
    End Sub
    Public Sub Cmd_ok_tooling_holesClick(sender As Object, e As EventArgs)
        go_tooling_holes()
        frm_setup_panel.draw_arrays()
    End Sub

    Public Sub Cbo_select_tooling_holeSelectedIndexChanged(sender As Object, e As EventArgs)
        ' The preview is redrawn even when go_tooling_holes exits on an empty choice.
        go_tooling_holes()
        frm_setup_panel.draw_arrays()
    End Sub

    Public Sub Cbo_select_fiducial_cellSelectedIndexChanged(sender As Object, e As EventArgs)
        go_fiducials()
        frm_setup_panel.draw_arrays()
    End Sub
    Public Sub Cbo_select_breakaway_holeSelectedIndexChanged(sender As Object, e As EventArgs)

        go_breakaway_holes()
        frm_setup_panel.draw_arrays()
    End Sub

    Public Sub Chk_vscore_t_fCheckedChanged(sender As Object, e As EventArgs)
        ' No flag is kept for the _f boxes here; the handler only redraws after load is complete.
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Chk_vscore_b_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_l_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Chk_vscore_r_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub

    Public Sub Chk_vscore_array_t_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_array_b_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_array_l_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    Public Sub Chk_vscore_array_r_fCheckedChanged(sender As Object, e As EventArgs)
        If load_complete Then
            frm_setup_panel.draw_arrays()
        End If
    End Sub
    ''' <summary>
    ''' The 10 x 10 label sits at the form's top-left corner with no text. A click saves an outlined
    ''' image of each label not in field_label_exclusion_list.
    ''' </summary>
    Public Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs)
        Call create_label_images()
    End Sub
End Class
