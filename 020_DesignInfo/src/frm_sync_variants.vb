' Moves checked variant names between two list views, deletes them, and saves framed PNG images of
' the form's labels. Moving right opens one add dialog per new name. Moving left writes each
' checked name through vmdoc and then rebuilds the shared variant lists. Both moves, and deletes,
' end with MainForm.save_data. Image capture starts at create_label_images and walks the control
' tree through do_all_images, saving one file per captured label.
Imports System

Public Class frm_sync_variants

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Sub Frm_sync_variantsLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        initialize_sync_variants()
    End Sub

    ''' <summary>
    ''' The form is kept topmost while capturing, so that CopyFromScreen and TakeScreenShot read
    ''' this form's pixels and not a covering window. The previous TopMost value is restored
    ''' afterwards.
    ''' </summary>
    Sub create_label_images()
        Dim ctrl As Control

        Dim temp_topmost As Boolean = Me.TopMost
        Me.TopMost = True

        For Each ctrl In Me.Controls
            do_all_images(ctrl)
        Next

        Me.TopMost = temp_topmost
    End Sub


    ''' <summary>
    ''' Only controls whose exact type is Label are captured. Any other control, including a Label
    ''' subclass, is treated as a container and its children are visited.
    ''' </summary>
    Sub do_all_images(ByVal ctrl As Control)
        Dim ctrl_child, parent As Control
        Dim fm As Form
        Dim Field_Name_Label, new_label As Label
        Dim b As Bitmap
        Dim x, y, width, height As Integer
        Dim g As Graphics
        Dim myPen As Drawing.Pen
        Dim Field_String As String
        Dim Automation_Name As String
        Dim border_width, title_height As Integer
        Dim tabControl1 As TabControl
        Dim my_page As TabPage
        Dim selected_tab_focus As Boolean = False

        ' For example, executable Tool.exe, form frm_x and label lbl_a give automation_config_path
        ' & "Configure_Field_Names_images\Tool_frm_x_lbl_a.png".
        Automation_Name = System.IO.Path.GetFileName(Process.GetCurrentProcess.MainModule.FileName)
        Automation_Name = Automation_Name.Replace(".exe", "")
        Field_String = automation_config_path & "Configure_Field_Names_images\" & Automation_Name

        fm = ctrl.FindForm
        Field_String = Field_String & "_" & fm.Name & "_"

        fm.Invalidate()
        fm.Refresh()

        ' For example, Width 816 with client width 800 gives a border of 8. Height 639 with client
        ' height 600 then gives a title height of 639 - 600 - 16 = 23.
        border_width = (fm.Width - fm.ClientSize.Width) / 2       ' calculate width of Border
        title_height = fm.Height - fm.ClientSize.Height - (2 * border_width)

        myPen = New Drawing.Pen(Drawing.Color.Red)
        myPen.Width = 4


        If ctrl.GetType Is GetType(Label) Then

            Field_Name_Label = ctrl

            If field_label_exclusion_list.Contains(Field_Name_Label.Name) Then
                ' do nothing
            Else

                parent = Field_Name_Label.Parent
                ' Selecting the label's tab page puts it on screen, since CopyFromScreen copies
                ' only what is actually displayed.
                If parent.GetType Is GetType(TabPage) Then

                    selected_tab_focus = True
                    my_page = parent
                    tabControl1 = parent.Parent
                    tabControl1.SelectedTab = my_page

                    my_page.Refresh()
                    my_page.Invalidate()
                    tabControl1.Refresh()
                    tabControl1.Invalidate()
                End If

                ' The capture area extends 4 pixels on every side, matching PointToScreen(-4, -4).
                ' A 100x20 label at (10,10) gives a 108x28 area at (6,6).
                x = Field_Name_Label.Location.X - 4
                y = Field_Name_Label.Location.Y - 4
                width = Field_Name_Label.Width + 8
                height = Field_Name_Label.Height + 8

                b = New Bitmap(width, height)
                g = Graphics.FromImage(b)

                Dim element_name As String
                element_name = Field_Name_Label.FindForm.Name
                Field_String = Field_String & Field_Name_Label.Name & ".png"

                parent.Refresh()
                parent.Invalidate()
                Field_Name_Label.Refresh()
                Field_Name_Label.Invalidate()

                g.CopyFromScreen(Field_Name_Label.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(width, height))
                ' The red frame is drawn on the bitmap edge, so only the inner half of the 4-pixel
                ' pen lands inside the image.
                g.DrawRectangle(myPen, New Rectangle(0, 0, width, height))
                g.Dispose()

                ' The temporary overlay sits at the same spot in the same parent and shows the
                ' framed copy. It is brought to the front so the saved screenshot shows the frame
                ' over the original label.
                new_label = New Label
                new_label.Name = "lbl2"
                new_label.Location = New System.Drawing.Point(x, y)
                new_label.Width = width
                new_label.Height = height

                parent.Controls.Add(new_label)

                If selected_tab_focus = True Then
                    my_page.Refresh()
                    my_page.Invalidate()
                    tabControl1.Refresh()
                    tabControl1.Invalidate()
                End If

                new_label.BackColor = parent.BackColor
                new_label.BackgroundImage = b
                new_label.BringToFront()
                new_label.Refresh()
                new_label.Invalidate()

                ' Any earlier image for the same label is replaced.
                If System.IO.File.Exists(Field_String) Then System.IO.File.Delete(Field_String)
                Debug.Print("image_path is " & Field_String)
                Using shot As Image = TakeScreenShot(new_label, fm, title_height, border_width)
                    shot.Save(Field_String, Drawing.Imaging.ImageFormat.Png)
                End Using

                ' The overlay is disposed before the bitmap it displays, which removes it from the
                ' parent and restores the original view.
                new_label.Dispose()
                new_label = Nothing
                b.Dispose()
                Field_Name_Label.Refresh()
                Field_Name_Label.Invalidate()

                If selected_tab_focus = True Then
                    my_page.Refresh()
                    my_page.Invalidate()
                    tabControl1.Refresh()
                    tabControl1.Invalidate()
                End If

                parent.Invalidate()
                Field_Name_Label.FindForm.Invalidate()

            End If
        Else
            For Each ctrl_child In ctrl.Controls
                do_all_images(ctrl_child)
            Next
        End If
        myPen.Dispose()

    End Sub

    ''' <summary>
    ''' Checked names already in design_info_variant_list are unchecked and skipped. The remaining
    ''' names are collected first, then each one is set in new_variant_name before its modal
    ''' frm_add_new_variant opens.
    ''' </summary>
    Sub move_variants_right()

        Dim x As ListViewItem
        Dim arr As New ArrayList
        For Each x In lstv_design_variants.Items
            If x.Checked Then

                ' check to see if design info variant already exist
                If design_info_variant_list.Contains(x.Text) Then
                    x.Checked = False
                Else
                    arr.Add(x.Text)
                End If
            End If
        Next
        For Each s As String In arr
            new_variant_name = s
            Me.TopMost = False
            Dim add_form As New frm_add_new_variant
            add_form.TopMost = True
            add_form.ShowDialog()
            add_form.Dispose()
        Next
        MainForm.save_data()

    End Sub
    ''' <summary>
    ''' Each checked name is passed as both arguments to PutVariant, followed by a save and
    ''' fix_VmgrLdataGrid_file. After the loop, the dictionary, both lists, the comparison and the
    ''' form are rebuilt in that order.
    ''' </summary>
    Sub move_variants_left()

        Dim x As ListViewItem

        For Each x In lstv_design_info_variants.Items
            If x.Checked Then
                vmdoc.PutVariant(x.Text, x.Text, "", System.Reflection.Missing.Value)
                vmapp.Save()
                fix_VmgrLdataGrid_file()
            End If
        Next
        populate_variants_dictionary()
        populate_variant_lists()
        compare_design_and_design_info_variants()
        initialize_sync_variants()
        MainForm.save_data()

    End Sub
    ''' <summary>
    ''' The first argument to delete_variant is 1 for names from lstv_design_variants and 2 for
    ''' names from lstv_design_info_variants.
    ''' </summary>
    Sub delete_variants()
        Dim x As ListViewItem
        Dim arr As New ArrayList

        For Each x In lstv_design_variants.Items
            If x.Checked Then
                delete_variant(1, x.Text)
                lstv_design_variants.Items.Remove(x)


            End If
        Next

        For Each x In lstv_design_info_variants.Items
            If x.Checked Then
                delete_variant(2, x.Text)
                lstv_design_info_variants.Items.Remove(x)
            End If
        Next

        MainForm.save_data()
    End Sub
    Public Sub Cmd_deleteClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        delete_variants()
    End Sub
    Public Sub Cmd_move_leftClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        move_variants_left()


    End Sub
    Public Sub Cmd_move_rightClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        move_variants_right()

    End Sub
    Public Sub Cmd_closeClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Public Sub Lbl_get_label_imagesClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        create_label_images()
    End Sub
End Class
