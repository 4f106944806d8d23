Imports System.IO
''' <summary>
''' Lists the upload filenames when loaded. The 10 by 10 label at the top left corner starts the
''' label snapshot capture when clicked.
''' </summary>
Public Class frm_report_upload_files

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub Frm_report_upload_filesLoad(sender As Object, e As EventArgs)
        report_complete_file_list()
    End Sub
    Public Sub create_label_images()
        For Each ctrl As Control In Me.Controls
            do_all_images(ctrl)
        Next
    End Sub
    ''' <summary>
    ''' Walks the control tree recursively. Only controls whose exact type is Label are captured, so
    ''' Label subclasses are searched instead. Names in field_label_exclusion_list are skipped.
    ''' </summary>
    Public Sub do_all_images(ctrl As Control)
        Dim image_path As String
        Dim tmp_ctrl As Control
        Dim tmp_label As Label
        Dim app_name As String
        Dim curr_left_border_width As Integer
        Dim title_bar_height As Integer
        Dim t As Label
        Dim the_image As Bitmap
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim h As Integer
        Dim p As Pen
        Dim g As Graphics
        Dim tmp_name As String
        Dim tmp_ctrl_form As Form
        Dim TabPageIsSelected As Boolean
        Dim TabPage As TabPage
        Dim TabControl As TabControl

        TabPageIsSelected = False

        TabControl = Nothing
        TabPage = Nothing

        app_name = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
        app_name = app_name.Replace(".exe", "")
        ' The path is built fresh on each call, so every label gets its own file, e.g.
        ' app_frm_report_upload_files_lbl_file_list_output.png.
        image_path = automation_config_path & "Configure_Field_Names_images\" & app_name
        tmp_ctrl_form = ctrl.FindForm

        image_path = image_path & "_" & tmp_ctrl_form.Name & "_"

        tmp_ctrl_form.Invalidate()
        tmp_ctrl_form.Refresh()
        ' Each side border is half the width difference, e.g. (582 - 566) / 2 = 8. The title bar
        ' is what remains of the height after both borders.
        curr_left_border_width = CInt((tmp_ctrl_form.Width - tmp_ctrl_form.ClientSize.Width) / 2)
        title_bar_height = tmp_ctrl_form.Height - tmp_ctrl_form.ClientSize.Height - 2 * curr_left_border_width

        p = New Pen(Color.Red)
        p.Width = 4


        If ctrl.GetType() = GetType(Label) Then
            tmp_label = CType(ctrl, Label)
            If field_label_exclusion_list.Contains(tmp_label.Name) Then
                p.Dispose()
                Exit Sub
            End If
            tmp_ctrl = tmp_label.Parent
            ' CopyFromScreen reads pixels from the screen, so a label on a TabPage needs its tab
            ' selected first. The TabPage's parent is taken to be a TabControl.
            If tmp_ctrl.GetType = GetType(TabPage) Then
                TabPageIsSelected = True
                TabPage = CType(tmp_ctrl, TabPage)
                TabControl = CType(tmp_ctrl.Parent, TabControl)

                TabControl.SelectedTab = TabPage
                TabPage.Refresh()
                TabPage.Invalidate()
                TabControl.Refresh()
                TabControl.Invalidate()
            End If
            ' The capture adds a 4 pixel margin on every side, so a 275x17 label gives a 283x25
            ' image.
            x = tmp_label.Location.X - 4
            y = tmp_label.Location.Y - 4
            w = tmp_label.Width + 8
            h = tmp_label.Height + 8
            the_image = New Bitmap(w, h)
            g = Graphics.FromImage(the_image)

            tmp_name = tmp_label.FindForm.Name
            image_path = image_path & tmp_label.Name & ".png"
            tmp_ctrl.Refresh()
            tmp_ctrl.Invalidate()
            tmp_label.Refresh()
            tmp_label.Invalidate()

            g.CopyFromScreen(tmp_label.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(w, h))
            g.DrawRectangle(p, New Rectangle(0, 0, w, h))
            g.Dispose()
            t = New Label
            t.Name = "lbl2"
            t.Location = New Point(x, y)
            t.Width = w
            t.Height = h
            ' The outlined copy sits over the original label until the screenshot is saved.
            tmp_ctrl.Controls.Add(t)

            If (TabPageIsSelected = True) Then
                TabPage.Refresh()
                TabPage.Invalidate()
                TabControl.Refresh()
                TabControl.Invalidate()
            End If

            t.BackColor = tmp_ctrl.BackColor
            t.BackgroundImage = the_image

            t.BringToFront()
            t.Refresh()
            t.Invalidate()
            ' Any old file is removed first so the new image replaces it.
            If File.Exists(image_path) Then
                File.Delete(image_path)
            End If

            Debug.Print("image_path is " & image_path)
            Using shot As Bitmap = TakeScreenShot(t, tmp_ctrl_form, title_bar_height, curr_left_border_width)
                shot.Save(image_path, System.Drawing.Imaging.ImageFormat.Png)
            End Using

            t.Dispose()
            t = Nothing
            the_image.Dispose()
            tmp_label.Refresh()
            tmp_label.Invalidate()
            If (TabPageIsSelected = True) Then
                TabPage.Refresh()
                TabPage.Invalidate()
                TabControl.Refresh()
                TabControl.Invalidate()
            End If
            tmp_ctrl.Invalidate()
            tmp_label.FindForm.Invalidate()

        Else

            For Each tmp_ctrl In ctrl.Controls
                do_all_images(tmp_ctrl)
            Next
        End If
        p.Dispose()


    End Sub

    Public Sub Btn_closeClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs)
        create_label_images()
    End Sub
End Class
