Public Class frm_add_new_variant
    Sub New()
        InitializeComponent()
    End Sub

    Sub Frm_add_new_variantLoad(sender As Object, e As EventArgs) Handles Me.Load
        ' If a variant name was supplied, it is filled in as the top-level BOM.
        If new_variant_name <> "" Then
            top_level_bom.Text = new_variant_name
        End If
    End Sub

    Sub create_label_images()
        Dim ctrl As Control
        ' The caller's TopMost setting is saved here and restored once all labels are captured.
        Dim form_in_front As Boolean = Me.TopMost
        Me.TopMost = True
        For Each ctrl In Me.Controls


            Call do_all_images(ctrl)

        Next
        Me.TopMost = form_in_front
    End Sub

    Sub do_all_images(ByVal ctrl As Control)
        'this sub searches through all controls and their children, and 
        'saves an image of each label, outlined in red, to the config images folder.

        Dim lbl As Label
        Dim parent_pnl As Control
        Dim formbox As Form
        Dim lbl2 As Label
        Dim formimage As Bitmap
        Dim lblx As Integer
        Dim lbly As Integer
        Dim formx As Integer
        Dim formy As Integer
        Dim formwidth As Integer
        Dim formheight As Integer
        Dim pen_red As Pen
        Dim folder_path As String
        Dim temp_folder_path As String
        Dim app_name As String
        Dim tc As TabControl
        Dim tp As TabPage
        Dim has_tabs As Boolean = False

        'Build the path of the images from the config path and the application name.
        app_name = System.IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)
        ' This removes every ".exe" in the name, matching case exactly.
        app_name = app_name.Replace(".exe", "")
        temp_folder_path = automation_config_path & "Configure_Field_Names_images\" & app_name
        formbox = ctrl.FindForm
        folder_path = temp_folder_path & "_" & formbox.Name & "_"

        formbox.Invalidate()
        formbox.Refresh()

        ' formx is the side border width and formy the title bar height, passed to TakeScreenShot.
        ' For example, width 353 and client width 337 give formx 8; height 357 and client height
        ' 318 give formy 39 - 16 = 23.
        formx = (formbox.Width - formbox.ClientSize.Width) / 2
        formy = formbox.Height - formbox.ClientSize.Height - (2 * formx)

        pen_red = New Pen(Color.Red)
        pen_red.Width = 4


        'Check to see if this control is a label.

        If ctrl.GetType Is GetType(Label) Then
            lbl = ctrl
            If Not field_label_exclusion_list.Contains(lbl.Name) Then


                'Get the parent of the label
                parent_pnl = lbl.Parent

                'figure out if this label is on a tab.
                If parent_pnl.GetType Is GetType(TabPage) Then
                    ' A label on a tab is only on screen when its tab is selected, so the tab is
                    ' selected before the capture.
                    has_tabs = True
                    tp = parent_pnl
                    tc = parent_pnl.Parent
                    tc.SelectedTab = tp
                    tp.Refresh()
                    tp.Invalidate()
                    tc.Refresh()
                    tc.Invalidate()
                End If
                ' The capture gets a 4 px margin on every side, so the width-4 red outline
                ' surrounds the label without covering it. For example, a 153x20 label at (10,40)
                ' gives a 161x28 image taken from (6,36).
                lblx = lbl.Location.X - 4
                lbly = lbl.Location.Y - 4
                formwidth = lbl.Width + 8
                formheight = lbl.Height + 8

                formimage = New Bitmap(formwidth, formheight)
                Dim frm As Graphics = Graphics.FromImage(formimage)
                Dim frm_name = lbl.FindForm.Name

                ' folder_path is local and set on every call, so each file is named config path,
                ' "Configure_Field_Names_images\", app name, "_", form name, "_", label name,
                ' ".png".
                folder_path = folder_path & lbl.Name & ".png"


                'force redraw of label
                parent_pnl.Refresh()
                parent_pnl.Invalidate()
                lbl.Refresh()
                lbl.Invalidate()

                ' CopyFromScreen copies whatever is on screen, so the form must be visible and on
                ' top. That is why TopMost is set and the controls are refreshed first.
                frm.CopyFromScreen(lbl.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(formwidth, formheight))

                frm.DrawRectangle(pen_red, New Rectangle(0, 0, formwidth, formheight))
                frm.Dispose()

                ' lbl2 shows the outlined capture in front of the real label at the same position.
                ' It is disposed right after the save, which removes it from the form again.
                lbl2 = New Label()
                lbl2.Name = "lbl2"
                lbl2.Location = New Point(lblx, lbly)
                lbl2.Width = formwidth
                lbl2.Height = formheight

                parent_pnl.Controls.Add(lbl2)


                If has_tabs Then
                    tp.Refresh()
                    tp.Invalidate()
                    tc.Refresh()
                    tc.Invalidate()
                End If

                lbl2.BackColor = parent_pnl.BackColor
                lbl2.BackgroundImage = formimage
                lbl2.BringToFront()
                lbl2.Refresh()
                lbl2.Invalidate()

                ' Any existing image is deleted first, so a new run replaces it.
                If System.IO.File.Exists(folder_path) Then
                    System.IO.File.Delete(folder_path)
                End If

                Using shot As Image = TakeScreenShot(lbl2, formbox, formy, formx)
                    shot.Save(folder_path, System.Drawing.Imaging.ImageFormat.Png)
                End Using

                lbl2.Dispose()
                lbl2 = Nothing
                formimage.Dispose()

                lbl.Refresh()
                lbl.Invalidate()

                If has_tabs Then
                    tp.Refresh()
                    tp.Invalidate()
                    tc.Refresh()
                    tc.Invalidate()
                End If

                parent_pnl.Invalidate()
                lbl.FindForm.Invalidate()
            End If
        Else
            For Each i_ctrl As Control In ctrl.Controls
                Call do_all_images(i_ctrl)
            Next
        End If

        pen_red.Dispose()
    End Sub

    Sub add_variant()
        Dim strwarning As String
        Dim msg_caption As String
        ' There are nine slots (0 to 8), one per textbox. Their order must match the column order
        ' of dt_variant_file_data, because ItemArray assigns by position.
        Dim arr_variant_rows(8) As String
        Dim dr_variants As DataRow
        Dim col_variant As DataColumn
        Dim int_col_num As Integer

        'First check to make sure there's an Assy Number - We always want something there.  Blank items are out of the question.
        If top_level_bom.Text = "" Then
            strwarning = "You can't add a variant with a blank Assy Material number.  Please at least give it a number. Show some love."
            msg_caption = "Blank Assy Number!"
            MessageBox.Show(Me, strwarning, msg_caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Otherwise, it looks like we want to add this variant to our datatable.  
        'Get the values in the textboxes, add them to the data table
        arr_variant_rows(0) = top_level_bom.Text
        arr_variant_rows(1) = top_level_bom_rev.Text
        arr_variant_rows(2) = component_bom.Text
        arr_variant_rows(3) = component_bom_rev.Text
        arr_variant_rows(4) = assy_dwg.Text
        arr_variant_rows(5) = assy_dwg_rev.Text
        arr_variant_rows(6) = sch_dwg.Text
        arr_variant_rows(7) = sch_dwg_rev.Text
        arr_variant_rows(8) = assy_xref.Text

        'Now let's see if we can add this variant to the variant datatable.
        'Check to see if we have a file already loaded at this point (that's when our data table will exist)

        If Not dt_variant_file_data Is Nothing Then
            dr_variants = dt_variant_file_data.NewRow
            dr_variants.ItemArray = arr_variant_rows
            dt_variant_file_data.Rows.Add(dr_variants)
        Else
            'Otherwise, we need to create the data table and add this variant
            dt_variant_file_data = New DataTable
            ' A new table gets nine string columns named "0" to "8", in the same order as
            ' arr_variant_rows.
            For int_col_num = 0 To 8
                col_variant = New DataColumn(CStr(int_col_num), GetType(System.String))
                dt_variant_file_data.Columns.Add(col_variant)
            Next
            dr_variants = dt_variant_file_data.NewRow
            dr_variants.ItemArray = arr_variant_rows
            dt_variant_file_data.Rows.Add(dr_variants)
        End If

        'Now, let's update the pivot table.
        dt_variants = pivot_table(dt_variant_file_data)

        'Now, let's make our changes to the dgv_variants
        MainForm.dgv_variants.DataSource = dt_variants

        'Save the updated data
        MainForm.save_data()

        'Make sure we keep the variant dictionary up to date
        populate_variants_dictionary()

        'Make sure the variant lists are updated, then update the sync variant lists.
        If Not standalone_file Then
            populate_variant_lists()
            compare_design_and_design_info_variants()
            initialize_sync_variants()
        End If

        'Then close this form
        Me.Close()
    End Sub
    Sub Cmd_cancelClick(sender As Object, e As EventArgs) Handles cmd_cancel.Click
        'This will simply close the dialog.
        Me.Close()
    End Sub

    Sub Cmd_add_variantClick(sender As Object, e As EventArgs) Handles cmd_add_variant.Click
        'this is our main routine for adding a variant.
        add_variant()
    End Sub

    ''' <summary>
    ''' This is the hidden 10x10 transparent label in the top-left corner. Clicking it captures the
    ''' label images.
    ''' </summary>
    Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs) Handles lbl_get_label_images.Click
        'We use this at design time to easily get the images for the labels on the form.
        create_label_images()
        Exit Sub
    End Sub
End Class
