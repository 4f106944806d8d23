Public Class frm_cc1
	Public Sub New()
		
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		
	End Sub
	
    Public Sub create_label_images()

        Dim ctrl As Control
        Dim b As Boolean
        b = b

        b = True

        For Each ctrl In Me.Controls
            do_all_images(ctrl)
        Next

        b = b

    End Sub
	

    Public Sub do_all_images(ctrl As Control)
        Dim childcontrol As Control
        Dim parentcontrol As Control
        Dim frm As Form
        Dim mylabel As Label
        Dim label2 As Label
        Dim myimage As Bitmap
        Dim childtop As Integer
        Dim childleft As Integer
        Dim childwidth As Integer
        Dim childheight As Integer
        Dim mypen As Pen
        Dim mygraphics As Graphics
        Dim parent_name As String
        Dim image_path As String
        Dim form_name As String
        Dim form_banner_height As Integer
        Dim form_side_bar_width As Integer
        Dim tb As TabControl
        Dim tp As TabPage
        Dim was_tab_page As Boolean  ' true if the controls parent is a tabpage
        was_tab_page = False
        tb = Nothing
        tp = Nothing
        parent_name = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
        parent_name = parent_name.Replace(".exe", "")

        image_path = automation_config_path & "Configure_Field_Names_images\" & parent_name


        frm = ctrl.FindForm
        image_path = image_path & "_" & frm.Name & "_"
        frm.Invalidate()
        frm.Refresh()

        ' Half the difference between the outer and client widths is the border. For example, 667
        ' outer against 651 client gives 8, and 612 high against 573 client gives a 23 px banner
        ' after both borders are taken off.
        form_side_bar_width = CInt((frm.Width - frm.ClientSize.Width) / 2)
        form_banner_height = frm.Height - frm.ClientSize.Height - (2 * form_side_bar_width)

        mypen = New Pen(Color.Red)
        mypen.Width = 4

        ' Only controls whose type is exactly Label are captured. All other controls are searched
        ' for labels among their children.
        If ctrl.GetType = GetType(Label) Then
            mylabel = CType(ctrl, Label)


            If field_label_exclusion_list.Contains(mylabel.Name) Then
            Else
                parentcontrol = mylabel.Parent
                ' Selecting the owning tab page brings the label on screen before it is captured.
                If parentcontrol.GetType = GetType(TabPage) Then
                    was_tab_page = True
                    tp = CType(parentcontrol, TabPage)
                    tb = CType(parentcontrol.Parent, TabControl)
                    tb.SelectedTab = tp
                    tp.Refresh()
                    tp.Invalidate()
                    tb.Refresh()
                    tb.Invalidate()
                End If


                childtop = mylabel.Location.X - 4
                childleft = mylabel.Location.Y - 4
                childwidth = mylabel.Width + 8
                childheight = mylabel.Height + 8

                myimage = New Bitmap(childwidth, childheight)


                mygraphics = Graphics.FromImage(image:=myimage)
                form_name = mylabel.FindForm.Name


                ' The file is named "<exe name>_<form name>_<label name>.png".
                image_path = image_path & mylabel.Name & ".png"
                parentcontrol.Refresh()
                parentcontrol.Invalidate()
                mylabel.Refresh()
                mylabel.Invalidate()
                ' CopyFromScreen reads live screen pixels, so the label must be visible and
                ' uncovered. The capture takes a 4 px margin around it, and the 4 px red pen draws
                ' into that margin.
                mygraphics.CopyFromScreen(mylabel.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(childwidth, childheight))
                mygraphics.DrawRectangle(mypen, New Rectangle(0, 0, childwidth, childheight))
                mygraphics.Dispose()

                label2 = New Label
                label2.Name = "lbl2"
                label2.Location = New Point(childtop, childleft)
                label2.Width = childwidth
                label2.Height = childheight

                ' The captured image sits on a temporary overlay label at the same spot, brought
                ' to the front, so TakeScreenShot records the bordered image. The overlay is
                ' disposed after saving.
                parentcontrol.Controls.Add(label2)
                If was_tab_page Then
                    tp.Refresh()
                    tp.Invalidate()
                    tb.Refresh()
                    tb.Invalidate()
                End If

                label2.BackColor = parentcontrol.BackColor

                label2.BackgroundImage = myimage
                label2.BringToFront()
                label2.Refresh()
                label2.Invalidate()
                ' Any existing file is deleted first so the new image replaces it.
                If System.IO.File.Exists(image_path) Then System.IO.File.Delete(image_path)
                Debug.Print("image_path is " & image_path)

                Using shot As Bitmap = TakeScreenShot(label2, frm, form_banner_height, form_side_bar_width)
                    shot.Save(filename:=image_path,
                              format:=System.Drawing.Imaging _
                                        .ImageFormat.Png)
                End Using
                label2.Dispose()
                label2 = Nothing
                myimage.Dispose()

                mylabel.Refresh()
                mylabel.Invalidate()
                If was_tab_page Then
                    tp.Refresh()
                    tp.Invalidate()
                    tb.Refresh()
                    tb.Invalidate()
                End If
                parentcontrol.Invalidate()
                mylabel.FindForm.Invalidate()
            End If
        Else
            For Each childcontrol In ctrl.Controls

                ' Call itself again to process this control
                do_all_images(childcontrol)
            Next
        End If
        mypen.Dispose()
    End Sub

    Public Sub process_selections()
        Dim childcontrol As Control, rb As RadioButton
        Dim class_string As String, sm_string As String, plating_string As String
        class_string = ""
        sm_string = ""
        plating_string = ""
        For Each childcontrol In Me.Controls
            If childcontrol.GetType Is GetType(GroupBox) Then
                Select Case childcontrol.Name
                    Case "grp_general_class"
                        ' Every child of these group boxes is cast to RadioButton, so any other
                        ' control placed in a group raises an exception here.
                        For Each rb In childcontrol.Controls
                            If rb.Checked = True Then
                                class_string = rb.Name
                                class_string = class_string.Replace("rb_", "")
                                class_string = class_string.Replace("_", "")
                            End If


                        Next
                    Case "grp_sm_codes"
                        For Each rb In childcontrol.Controls
                            If rb.Checked = True Then
                                sm_string = rb.Name
                                ' Each group's radio names encode their digit: "rb_93__" gives
                                ' "93", "rb_9_4_" gives "4" and "rb_9__7" gives "7", so together
                                ' they form "9347". Renaming a radio button changes the code
                                ' written out.
                                sm_string = sm_string.Replace("rb_9", "")
                                sm_string = sm_string.Replace("_", "")
                            End If


                        Next
                    Case "grp_plating_codes"
                        For Each rb In childcontrol.Controls
                            If rb.Checked = True Then
                                plating_string = rb.Name
                                plating_string = plating_string.Replace("rb_9", "")
                                plating_string = plating_string.Replace("_", "")
                            End If
                        Next
                End Select
            End If
        Next
        ' A group with nothing checked adds an empty string, so the value can be shorter than four
        ' digits.
        class_value = class_string & sm_string & plating_string
        My.Forms.frm_characterization_input.txt_cc1.Text = class_value
        Me.Close()


    End Sub

    Public Sub Cmd_cancelClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Cmd_okClick(sender As Object, e As EventArgs)
        process_selections()
    End Sub

    Public Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs)
        create_label_images()
    End Sub
End Class
