Public Class frm_fab_drawing_checklist
    ''' <summary>
    ''' Keys are "group&lt;TAB&gt;item text", and values are 1 for ticked and 0 for not. The saved
    ''' file holds one "key!value" line per entry.
    ''' </summary>
    Public checklist_items As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    Public group_text_string As String
    Public checklists As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public rb_name As String
    Public rb_names As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public checklist_setup_file As String
    Public saved_checklist_file As String

    Public Sub New()

        ' This call is required for Windows Forms Designer.
        InitializeComponent()

        ' Add any constructor code after InitializeComponent().

    End Sub

    Sub Frm_fab_drawing_checklistLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.checklist_setup_file = setup_path & "checklist_items.txt"
        Me.saved_checklist_file = support_docs_path & "design_checklist.txt"
        ' This must run first because it fills checklists and builds the buttons. No button starts
        ' checked, so the list stays empty until one is chosen.
        setup_checklist_radio_buttons()
        ' Item states come from the setup file only when no saved file exists.
        If Not System.IO.File.Exists(saved_checklist_file) Then
            load_from_setup_file()
        Else
            Call Me.load_from_saved_file()
        End If
    End Sub

    Sub create_label_images()
        Dim ctrl As Control
        For Each ctrl In Controls
            Call do_all_images(ctrl)
        Next
    End Sub

    Sub do_all_images(ByVal ctrl As Control)

        Dim lbl As Label
        Dim f As Form
        Dim bm As Bitmap
        Dim width As Integer
        Dim height As Integer
        Dim pen As Pen
        Dim g As Graphics
        Dim y As Integer
        Dim x As Integer
        Dim path As String
        Dim program As String
        Dim parent As Control
        Dim frm As String
        Dim lbl2 As Label
        Dim is_tab As Boolean = False
        Dim tb As TabControl = Nothing
        Dim tp As TabPage = Nothing
        Dim border_width As Integer
        Dim title_height As Integer

        program = System.IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
        program = program.Replace(".exe", "")

        ' There is one file per label, named program_form_label.png, with ".exe" removed from the
        ' program name.
        path = automation_config_path & "Configure_Field_Names_images\" & program

        f = ctrl.FindForm
        path = path & "_" & f.Name & "_"
        f.Invalidate()
        f.Refresh()

        ' Half the width difference is one side border; with Width 719 and ClientSize.Width 703 it
        ' is 8, and title_height is then Height minus client height minus 16.
        border_width = (f.Width - f.ClientSize.Width) / 2
        title_height = f.Height - f.ClientSize.Height - 2 * border_width

        pen = New Pen(Color.Red)
        pen.Width = 4

        ' The type must match exactly, so controls derived from Label are walked as containers,
        ' not captured.
        If ctrl.GetType = GetType(Label) Then
            lbl = ctrl
            If field_label_exclusion_list.Contains(lbl.Name) Then
                pen.Dispose()
                Exit Sub
            End If
            parent = ctrl.Parent

            If parent.GetType = GetType(TabPage) Then
                is_tab = True
                tp = parent
                tb = parent.Parent
                ' Selecting the owning tab brings the label on screen before it is copied.
                tb.SelectedTab = tp

                tp.Refresh()
                tp.Invalidate()
                tb.Refresh()
                tb.Invalidate()

            End If

            x = lbl.Location.X - 4
            y = lbl.Location.Y - 4
            width = lbl.Width + 8
            height = lbl.Height + 8

            bm = New Bitmap(width, height)
            g = Graphics.FromImage(bm)

            frm = lbl.FindForm.Name

            path = path & lbl.Name & ".png"

            parent.Refresh()
            parent.Invalidate()
            lbl.Refresh()
            lbl.Invalidate()

            ' This copies real screen pixels, so the form must be shown and uncovered. The 4-pixel
            ' offset and the +8 size pad the label on every side, so a 119x20 label gives a 127x28
            ' image.
            g.CopyFromScreen(lbl.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(width, height))
            g.DrawRectangle(pen, New Rectangle(0, 0, width, height))
            g.Dispose()

            ' A temporary label over the original shows the framed capture; it is disposed after
            ' saving.
            lbl2 = New Label
            lbl2.Name = "lbl2"
            lbl2.Location = New Point(x, y)
            lbl2.Width = width
            lbl2.Height = height
            parent.Controls.Add(lbl2)

            If is_tab = True Then
                tp.Refresh()
                tp.Invalidate()
                tb.Refresh()
                tb.Invalidate()
            End If

            lbl2.BackColor = parent.BackColor
            lbl2.BackgroundImage = bm
            lbl2.BringToFront()
            lbl2.Refresh()
            lbl2.Invalidate()

            ' Any earlier image for this label is replaced.
            If System.IO.File.Exists(path) Then
                System.IO.File.Delete(path)
            End If
            Debug.Print("image_path is " & path)

            Dim imageBeingSaved As System.Drawing.Image = TakeScreenShot(lbl2, f, title_height, border_width)

            imageBeingSaved.Save(path, System.Drawing.Imaging.ImageFormat.Png)
            imageBeingSaved.Dispose()

            lbl2.Dispose()
            lbl2 = Nothing
            bm.Dispose()
            lbl.Refresh()
            lbl.Invalidate()
            If is_tab = True Then
                tp.Refresh()
                tp.Invalidate()
                tb.Refresh()
                tb.Invalidate()
            End If
            parent.Invalidate()
            lbl.FindForm.Invalidate()
        Else
            Dim mctrl As Control
            For Each mctrl In ctrl.Controls
                do_all_images(mctrl)
            Next
        End If
        pen.Dispose()
    End Sub

    Sub setup_checklist_radio_buttons()
        Dim setup_list As ArrayList = New ArrayList
        Dim ctrl As Control
        Dim rb As RadioButton
        Dim grp As GroupBox
        Dim x As Integer
        Dim y As Integer

        setup_list = read_file(checklist_setup_file)
        checklists.Clear()
        Dim xstring As String()

        For y = 0 To setup_list.Count - 1
            If setup_list(y) = "<checklists>" Then
                y = y + 1
                ' The inner loop does not test for the end of the list, so every opening tag needs
                ' its closing tag later in the file.
                Do Until setup_list(y) = "</checklists>"
                    xstring = Split(setup_list(y), vbTab)
                    ' Dictionary.Add throws on a repeated checklist key.
                    checklists.Add(xstring(0), xstring(1))
                    y = y + 1
                Loop
            End If
        Next

        For Each ctrl In Me.Controls
            If ctrl.GetType Is GetType(GroupBox) Then
                If ctrl.Name = "grp_choose_checklist" Then
                    grp = ctrl
                    ' Each group gets a 25-pixel row plus 25 for the caption. With 4 groups the
                    ' box is 125 high, the clear buttons sit at 155, 190 and 225, and the list is
                    ' 305 high.
                    grp.Height = checklists.Count * 25 + 25
                    Me.Height = grp.Height + 250
                    cmd_clear_current_checklist.Location = New Point(20, grp.Height + 30)
                    lbl_clear_current.Location = New Point(45, grp.Height + 30)
                    cmd_reset_all.Location = New Point(20, grp.Height + 65)
                    lbl_clear_all.Location = New Point(45, grp.Height + 65)
                    cmd_reload_from_setup.Location = New Point(20, grp.Height + 100)
                    lbl_reload_from_setup.Location = New Point(45, grp.Height + 100)
                    btn_close.Location = New Point(15, grp.Height + 165)
                    cmd_help.Location = New Point(90, grp.Height + 165)
                    checklist.Height = grp.Height + 180
                    x = 0
                    For Each mykeyvalpair As KeyValuePair(Of String, String) In checklists
                        rb = New RadioButton
                        rb.Name = "rb_" & mykeyvalpair.Key
                        rb.Text = mykeyvalpair.Value
                        rb.TextAlign = ContentAlignment.MiddleLeft
                        rb.Width = 130
                        ' Rows start at 20 and step by 25, matching the height given to the group
                        ' box.
                        rb.Location = New Point(12, ((x * 25) + 20))
                        AddHandler rb.CheckedChanged, AddressOf on_rb_changed
                        x = x + 1
                        grp.Controls.Add(rb)
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set; the early
    ''' exit runs load_checklist once per switch.
    ''' </summary>
    Sub on_rb_changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rb As RadioButton
        rb = sender
        If Not rb.Checked Then
            Exit Sub
        End If
        rb_name = rb.Name
        Debug.Print(vbCrLf & "rb_name is " & rb_name)
        ' This strips the prefix added when the button was built, leaving the checklist key.
        rb_name = rb_name.Replace("rb_", "")
        Debug.Print("rb_name is " & rb_name)
        group_text_string = rb_name

        Debug.Print(rb.Name & " is now selected")
        load_checklist()
    End Sub

    Sub load_from_setup_file()
        Dim setup_list As ArrayList = New ArrayList
        Dim x As Integer
        Dim tmp_string As New System.Text.StringBuilder
        Dim text_array As String()
        setup_list = read_file(checklist_setup_file)
        checklist_items.Clear()
        checklists.Clear()

        For x = 0 To setup_list.Count - 1
            If setup_list(x) = "<checklists>" Then
                x = x + 1
                Do Until setup_list(x) = "</checklists>"
                    text_array = Split(setup_list(x), vbTab)
                    checklists.Add(text_array(0), text_array(1))
                    x = x + 1
                Loop
            End If
        Next

        ' Radio buttons are not rebuilt here; groups added to the setup file get a button only
        ' when the form loads again.
        For Each strng As KeyValuePair(Of String, String) In checklists
            For x = 0 To setup_list.Count - 1
                If setup_list(x) = "<" & strng.Key & ">" Then
                    x = x + 1
                    Do Until setup_list(x) = "</" & strng.Key & ">"
                        Debug.Print(strng.Key & vbTab & setup_list(x))
                        ' The key is the group key, a tab, then the item text; a repeated item
                        ' within one group makes Add throw.
                        checklist_items.Add((strng.Key & vbTab & setup_list(x)), 0)
                        x = x + 1
                    Loop
                End If
            Next
        Next

        tmp_string.Length = 0
        For Each itm As KeyValuePair(Of String, Integer) In checklist_items
            tmp_string.Append(itm.Key & "!" & itm.Value & vbCrLf)
        Next

        ' Every item starts unticked, so this overwrites any saved ticks.
        save_file(tmp_string.ToString, "", saved_checklist_file)

    End Sub

    Sub load_from_saved_file()
        Dim saved_list As ArrayList = New ArrayList
        Dim tmp_string As New System.Text.StringBuilder
        Dim x As Integer
        Dim xarray(1) As String

        saved_list = read_file(saved_checklist_file)
        checklist_items.Clear()
        For x = 0 To saved_list.Count - 1
            ' Each line splits on "!" into the key and a 0 or 1 state.
            xarray = Split(saved_list(x), "!")
            checklist_items.Add(xarray(0), CInt(xarray(1)))
        Next

    End Sub

    Sub load_checklist()
        Dim fields As String()
        checklist.Items.Clear()
        fields = New String(1) {}

        For Each itm As KeyValuePair(Of String, Integer) In checklist_items
            fields = Split(itm.Key, vbTab)
            If fields(0) = rb_name Then
                If itm.Value = 1 Then
                    checklist.Items.Add(fields(1), True)
                Else
                    checklist.Items.Add(fields(1), False)
                End If
            End If
        Next

    End Sub

    Sub evaluate_checklist()
        Dim x As Integer
        Dim key As String
        Dim val As Integer
        Dim file_string As New System.Text.StringBuilder

        For x = 0 To checklist.Items.Count - 1
            If checklist.CheckedIndices.Contains(x) Then
                val = 1
            Else
                val = 0
            End If
            ' A key built here that does not match one from the setup file adds a new entry.
            key = group_text_string & vbTab & checklist.Items(x).ToString
            checklist_items(key) = val
        Next

        file_string.Length = 0
        ' The whole dictionary is written back, so every group is saved on each change, not only
        ' the shown one.
        For Each itm As KeyValuePair(Of String, Integer) In checklist_items
            file_string.Append(itm.Key & "!" & itm.Value & vbCrLf)
        Next

        save_file(file_string.ToString, "", saved_checklist_file)

    End Sub

    ''' <summary>
    ''' Reset and reload share this. States are rebuilt from the setup file, all unticked, and the
    ''' current group is shown again.
    ''' </summary>
    Sub clear_all_checklists()
        checklist_items.Clear()
        load_from_setup_file()
        load_checklist()

    End Sub

    Sub clear_current_checklist()
        Dim x As Integer
        Dim key As String
        Dim val As Integer

        ' Only the in-memory states change here; the saved file keeps the old ticks until
        ' evaluate_checklist runs again.
        For x = 0 To checklist.Items.Count - 1
            checklist.SetItemChecked(x, False)
        Next

        ' These are read back after clearing, so every state written is 0.
        For x = 0 To checklist.Items.Count - 1
            If checklist.CheckedIndices.Contains(x) Then
                val = 1
            Else
                val = 0
            End If
            key = group_text_string & vbTab & checklist.Items(x).ToString
            checklist_items(key) = val
        Next

    End Sub

    Sub help()
        Dim s As String
        s = "Use this tool to keep track of things you need to do as "
        s = s & "you go through the post-processing steps." & vbCrLf & vbCrLf
        s = s & "If you need to edit the checklist items, you can do so by means of "
        s = s & "changing the setup file.  It's a simple text file and is located at " & vbCrLf & vbCrLf
        s = s & setup_path & "checklist_items.txt" & vbCrLf & vbCrLf
        s = s & "Each checklist is separated from the others by something like this: " & vbCrLf & vbCrLf
        s = s & "<checklist_name>" & vbCrLf
        s = s & " -- checklist items --" & vbCrLf
        s = s & "</checklist_name>" & vbCrLf & vbCrLf
        s = s & "Each checklist item is on a single line of text.  If you need you can add to them, rearrange them, or "
        s = s & "delete them. The next time you start the tool, " & vbCrLf
        s = s & "use the -Reload from Setup- button and any changes you made "
        s = s & "will be there."
        MsgBox(s)
    End Sub

    Sub Btn_closeClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Sub ChecklistSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        evaluate_checklist()
    End Sub

    Sub Cmd_reset_allClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clear_all_checklists()
    End Sub

    Sub Cmd_reload_from_setupClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clear_all_checklists()
    End Sub

    Sub Clear_current_checklistClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clear_current_checklist()
    End Sub

    Sub Cmd_helpClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Me.help()
    End Sub

    Sub Lbl_get_label_imagesClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Me.create_label_images()
    End Sub


End Class
