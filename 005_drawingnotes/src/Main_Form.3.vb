' Loads flag shapes from a text file and builds the editable notes panel, then keeps each note's
' text in step with the controls the user edits. read_flag_data parses flag blocks and passes each
' through scale_flag before storing it in EditorBridge.FlagsByKey by name. display_notes builds
' one group box per entry in EditorBridge.NotesByKey, then calls get_note_text_with_options to
' fill in the option values and format the text. Control names are built from fixed text-table
' prefixes plus the note name, so the handlers and get_note_text_with_options can find the
' matching note again.
Option Strict Off

Imports System.Text
Imports System.IO
Imports Core

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the file one block at a time: a line containing text-table entry 11362 opens a flag
    ''' and a line containing entry 11375 closes it. The loop counter is moved forward by hand
    ''' inside the block, so when the inner loop ends, i sits on the closing line and the For's own
    ''' step moves past it.
    ''' </summary>
    Public Sub read_flag_data()
        'this method reads in the flag definitions from the flag data file
        'and stores each scaled flag by name

        Dim flag_data As New ArrayList
        ' Builds the file path from EditorBridge.ReportText and stores it in DefaultUnitText,
        ' where it stays visible to other code.
        EditorBridge.DefaultUnitText = EditorBridge.ReportText & _
        StringTable.get_text_from_code(11450)

        ' If the file is missing, a message is shown and the sub returns before FlagsByKey is
        ' cleared, so flags loaded earlier are kept.
        If IO.File.Exists(EditorBridge.DefaultUnitText) Then
            flag_data = EditorBridge.ReadLines("", EditorBridge.DefaultUnitText)
        Else
            MsgBox(StringTable.get_text_from_code(11477))
            Exit Sub
        End If

        EditorBridge.FlagsByKey.Clear()

        Dim flag_lett As String
        Dim i As Integer
        For i = 0 To flag_data.Count - 1
            If InStr(flag_data.Item(i), StringTable.get_text_from_code(11362)) > 0 Then
                Dim f As New flag
                ' Skips the opening line so the inner loop starts on the flag's first field line.
                i += 1
                ' Each line of the block is checked against every field marker in turn, so one
                ' line may feed more than one field.
                While InStr(flag_data.Item(i), StringTable.get_text_from_code(11375)) <= 0
                    If InStr(flag_data.Item(i), StringTable.get_text_from_code(11584)) > 0 Then
                        Dim pstr As String
                        pstr = flag_data.Item(i)
                        ' The name is the line with the markers from entries 11584 and 11607
                        ' removed; it is kept in flag_lett and later used as the dictionary key.
                        pstr = pstr.Replace(StringTable.get_text_from_code(11584), "")
                        pstr = pstr.Replace(StringTable.get_text_from_code(11607), "")
                        flag_lett = pstr
                        f.name = pstr

                    End If
                    ' A points block runs from the line after this marker up to a line containing
                    ' entry 11655. It is read in two passes: the first counts the lines so the
                    ' array can be sized, and the second fills it in.
                    If InStr(flag_data.Item(i), StringTable.get_text_from_code(11632)) > 0 Then
                        'we have a points array coming up
                        Dim num_pts As Integer
                        Dim n As Integer
                        Dim pt_ary(,) As Object
                        n = i + 1
                        num_pts = 0
                        While InStr(flag_data.Item(n), StringTable.get_text_from_code(11655)) <= 0
                            num_pts += 1
                            n += 1
                        End While

                        ' Three rows by one column per line. For example, four lines between the
                        ' markers give pt_ary(2, 3).
                        ReDim pt_ary(2, num_pts - 1)

                        n = i + 1
                        num_pts = 0
                        While InStr(flag_data.Item(n), StringTable.get_text_from_code(11655)) <= 0
                            ' A line without the separator (entry 407) still uses up a column but
                            ' leaves its three cells as Nothing. Split fields 0 to 2 are stored as
                            ' strings and are turned into numbers only when scale_flag multiplies
                            ' them.
                            If InStr(flag_data.Item(n), StringTable.get_text_from_code(407)) > 0 Then
                                Dim strary() As String
                                strary = Split(flag_data.Item(n), StringTable.get_text_from_code(407))
                                pt_ary(0, num_pts) = strary(0)
                                pt_ary(1, num_pts) = strary(1)
                                pt_ary(2, num_pts) = strary(2)
                            End If
                            num_pts += 1
                            n += 1
                        End While
                        f.ptary = pt_ary
                        ' Moves i onto the terminator line. The leader-point checks below then
                        ' test that line, and the i += 1 at the end steps past it.
                        i = n
                    End If

                    ' Leader-point lines keep their tag in field 0, so x and y come from fields 1
                    ' and 2. For example, a line split into "tag", "1.5", "2" gives x = 1.5 and y
                    ' = 2.
                    If InStr(flag_data.Item(i), StringTable.get_text_from_code(11680)) > 0 Then
                        Dim ary() As String
                        ary = Split(flag_data.Item(i), StringTable.get_text_from_code(407))

                        Dim r_pt As New pt_dbl
                        r_pt.x = ary(1)
                        r_pt.y = ary(2)
                        f.right_leader_point = r_pt
                    End If

                    If InStr(flag_data.Item(i), StringTable.get_text_from_code(11717)) > 0 Then
                        Dim ary() As String
                        ary = Split(flag_data.Item(i), StringTable.get_text_from_code(407))

                        Dim l_pt As New pt_dbl
                        l_pt.x = ary(1)
                        l_pt.y = ary(2)
                        f.left_leader_point = l_pt
                    End If

                    ' Moves to the next line of the block. The While condition then checks whether
                    ' that line is the closing marker.
                    i += 1
                End While


                'scale the flag and put it into the flag dictionary
                f = scale_flag(f)
                ' Each flag is stored already scaled for the active document's unit, so callers
                ' use FlagsByKey values as they are.
                EditorBridge.FlagsByKey.Add(flag_lett, f)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Multiplies every point coordinate and both leader points by one factor chosen from
    ''' ActiveDocument.CurrentUnit. Unit 3 gives 0.001, 4 gives 0.0254 and 5 gives 25.4. Unit 2 and
    ''' any other value keep 1, which leaves the flag unchanged. For example, a coordinate of 100
    ''' becomes 2.54 under unit 4.
    ''' </summary>
    Public Function scale_flag(ByVal flag As flag) As flag
        'scales a flag for the current unit of the drawing
        Dim scale_factor As Double = 1
        Dim csize As Integer = EditorBridge.ActiveDocument.CurrentUnit
        Select Case csize
            Case 3
                scale_factor = 0.001

            Case 4
                scale_factor = 0.0254

            Case 5
                scale_factor = 25.4

            Case 2

        End Select

        Dim pv As Object
        ' pv refers to the same array object as flag.ptary, so the loop scales the flag's points
        ' in place. With Option Strict Off, *= converts the stored strings to numbers through late
        ' binding.
        pv = flag.ptary

        Dim i As Integer
        For i = 0 To UBound(pv, 2)
            pv(0, i) *= scale_factor
            pv(1, i) *= scale_factor
            pv(2, i) *= scale_factor
        Next i

        ' Both leader points are scaled together with the outline, so they stay in the same
        ' position relative to the flag's shape.
        flag.left_leader_point.x *= scale_factor
        flag.left_leader_point.y *= scale_factor
        flag.right_leader_point.x *= scale_factor
        flag.right_leader_point.y *= scale_factor
        flag.ptary = pv
        Return flag
    End Function

    
    ''' <summary>
    ''' Rebuilds the setup panel from scratch. For each note it adds a group box containing a title
    ''' label, a text box holding the note's default text, two check boxes and one label and combo
    ''' box per selectable option. The boxes are stacked from y = 25 with a 25-pixel gap between
    ''' them.
    ''' </summary>
    Public Sub display_notes()
        ' Disposes the controls in reverse order, so that each control leaving the collection does
        ' not move the indexes still waiting to be visited.
        For ci As Integer = pnl_setup_notes.Controls.Count - 1 To 0 Step -1
            pnl_setup_notes.Controls(ci).Dispose()
        Next
        pnl_setup_notes.Controls.Clear()

        Dim nt As NoteEntry
        Dim grp_top As Integer = 25


        For Each kvp As System.Collections.Generic.KeyValuePair(Of String, NoteEntry) In EditorBridge.NotesByKey

            nt = kvp.Value
            Dim grpbx As New GroupBox
            grpbx.BackColor = Drawing.Color.WhiteSmoke
            pnl_setup_notes.BackColor = Drawing.Color.LightGray
            grpbx.Name = nt.name
            grpbx.Text = ""
            Dim s As Size
            Dim p As Point

            s.Width = 450
            s.Height = 100
            p.X = 15
            p.Y = grp_top
            grpbx.Location = p

           

            Dim note_num_label As New Label
            p = Nothing
            p.X = 10
            p.Y = 40
            note_num_label.Height = 18
            note_num_label.Location = p
            note_num_label.TextAlign = ContentAlignment.BottomLeft
            note_num_label.Name = StringTable.get_text_from_code(11752)
            note_num_label.Text = StringTable.get_text_from_code(11797)
            note_num_label.ForeColor = Drawing.Color.DarkBlue
            grpbx.Controls.Add(note_num_label)

            Dim rtb As New RichTextBox
            p = Nothing
            p.X = 10
            p.Y = 60
            rtb.Location = p
            rtb.Width = 430

            rtb.Multiline = True
            ' The text box name is prefix entry 11834 plus the note name. update_note_text_handler
            ' removes that prefix to find the note again, so both places must build the name the
            ' same way.
            rtb.Name = StringTable.get_text_from_code(11834) & nt.name
            rtb.Text = nt.default_text
            rtb.ForeColor = Drawing.Color.DarkBlue
            rtb.BackColor = Drawing.Color.White
            rtb.ScrollBars = RichTextBoxScrollBars.None
            rtb.WordWrap = True
            Dim grfx As Graphics
            grfx = Me.CreateGraphics
            ' Sizes the text box to fit its wrapped text: the string is measured at the box's
            ' 430-pixel width and 20 pixels of padding are added. This is why no scroll bars are
            ' needed.
            rtb.Height = Int(grfx.MeasureString(rtb.Text, rtb.Font, rtb.Width).Height) + 20
            grfx.Dispose()
            grpbx.Controls.Add(rtb)
            ' From here on, any change to the text, including the rebuild done by
            ' get_note_text_with_options, updates the note through update_note_text_handler.
            AddHandler rtb.TextChanged, AddressOf update_note_text_handler
            Dim ypos As Integer
            ypos = rtb.Top + rtb.Height + 15
            Dim fnt As New Font(StringTable.get_text_from_code(11845), 12, FontStyle.Regular)

            Dim num As Integer = nt.number

            Dim lng_desc_lbl As New Label
            lng_desc_lbl.Name = StringTable.get_text_from_code(11856)
            lng_desc_lbl.Left = 10
            lng_desc_lbl.Top = 15
            lng_desc_lbl.Width = 430
            lng_desc_lbl.Height = 20
            lng_desc_lbl.Font = fnt
            lng_desc_lbl.ForeColor = Drawing.Color.DarkBlue
            lng_desc_lbl.TextAlign = ContentAlignment.MiddleLeft
            lng_desc_lbl.Text = StringTable.get_text_from_code(11887) & nt.number & StringTable.get_text_from_code(11898) & nt.name
            grpbx.Controls.Add(lng_desc_lbl)

            Dim flag_chk_box As New CheckBox
            ' Both check boxes sit 20 pixels above the text box and line up with its right edge.
            ' Their names carry the note name so their handlers can tell which note was clicked.
            flag_chk_box.Left = rtb.Left + rtb.Width - 45
            flag_chk_box.Top = rtb.Top - 20
            flag_chk_box.Text = StringTable.get_text_from_code(11909)
            flag_chk_box.Width = 46
            If nt.flag Then
                flag_chk_box.Checked = True
            Else
                flag_chk_box.Checked = False
            End If
            grpbx.Controls.Add(flag_chk_box)
            flag_chk_box.Name = StringTable.get_text_from_code(11918) & nt.name
            AddHandler flag_chk_box.CheckedChanged, AddressOf OnFlagCheckChanged

            flag_chk_box = New CheckBox
            flag_chk_box.Left = rtb.Left + rtb.Width - 150
            flag_chk_box.Top = rtb.Top - 20
            flag_chk_box.Text = StringTable.get_text_from_code(11937)
            flag_chk_box.Width = 90
            flag_chk_box.Checked = True
            flag_chk_box.Name = StringTable.get_text_from_code(11964) & nt.name
            grpbx.Controls.Add(flag_chk_box)
            AddHandler flag_chk_box.CheckedChanged, AddressOf OnUsedCheckChanged

            Dim option_lbl As Label

            Dim opts As List(Of NoteOption) = Nothing

            opts = nt.options
            ' Notes without options get no combo boxes. Their group box then keeps the minimum
            ' height of 100.
            If Not opts Is Nothing Then

                For Each op As NoteOption In opts
                    Dim key As String
                    Dim vals As List(Of String)
                    key = op.name
                    vals = op.values

                    For Each val As String In vals
                        ' An option value containing entry 11983 is a lookup, not a choice. Its
                        ' markers are removed and the remaining key is looked up in
                        ' EditorBridge.TextByKey. If found, the option's placeholder (entry 12013
                        ' + option name + entry 12030) in the text is replaced with the found
                        ' text.
                        If InStr(val, StringTable.get_text_from_code(11983)) > 0 Then

                            val = val.Replace(StringTable.get_text_from_code(11983), "")
                            val = val.Replace(StringTable.get_text_from_code(12010), "")
                            val = val.Replace(StringTable.get_text_from_code(407), "")
                            val = val.Replace(StringTable.get_text_from_code(1612), "")

                            If EditorBridge.TextByKey.ContainsKey(val) Then
                                Dim swop As String
                                swop = val
                                val = EditorBridge.TextByKey.Item(val)
                                swop = StringTable.get_text_from_code(12013) & key & StringTable.get_text_from_code(12030)
                                nt.text = nt.default_text.Replace(swop, val)
                                rtb.Text = rtb.Text.Replace(swop, val)
                            End If

                            ' Jumps to the next option, so a lookup option never gets a label or
                            ' combo box, whether or not its key was found.
                            GoTo nextone
                        End If
                    Next

                    option_lbl = New Label
                    option_lbl.Name = StringTable.get_text_from_code(12033) & key.Replace(StringTable.get_text_from_code(1612), StringTable.get_text_from_code(5748))
                    option_lbl.Left = rtb.Left
                    option_lbl.Top = ypos
                    option_lbl.Width = 100
                    option_lbl.Height = 20
                    option_lbl.TextAlign = System.Drawing.ContentAlignment.BottomRight
                    option_lbl.Text = key
                    grpbx.Controls.Add(option_lbl)

                    Dim combo_b As New ComboBox

                    ' The combo box name is prefix entry 12042, the note name, entry 11287 and the
                    ' option name with entry 1612 replaced by entry 5748.
                    ' get_note_text_with_options rebuilds exactly this string to find the combo
                    ' box, so the two must stay the same.
                    combo_b.Name = StringTable.get_text_from_code(12042) & nt.name & StringTable.get_text_from_code(11287) & key.Replace(StringTable.get_text_from_code(1612), StringTable.get_text_from_code(5748))
                    combo_b.Left = option_lbl.Left + option_lbl.Width + 10
                    combo_b.Top = ypos
                    combo_b.Height = 20
                    combo_b.Width = 430 - combo_b.Left

                    Dim selected_text As String = ""
                    For Each val As String In vals

                        ' A value that starts with entry 11287 is the default choice. The marker
                        ' is removed before the value is added, so the list shows only the plain
                        ' text.
                        If InStr(val, StringTable.get_text_from_code(11287)) = 1 Then        'pre-selected
                            val = val.Replace(StringTable.get_text_from_code(11287), "")
                            selected_text = val
                        End If
                        Dim x As Integer = combo_b.Items.Add(val)
                    Next


                    ' If no value is marked as the default, the first item is selected.
                    If selected_text <> "" Then
                        combo_b.SelectedText = selected_text
                    Else
                        combo_b.SelectedIndex = 0
                    End If
                    AddHandler combo_b.SelectedIndexChanged, AddressOf OnSetupNoteComboChanged
                    AddHandler combo_b.Leave, AddressOf OnSetupNoteComboChangedAlt
                    grpbx.Controls.Add(combo_b)
                    ' Each option row moves the next row down 30 pixels: the 20-pixel label height
                    ' plus a 10-pixel gap.
                    ypos = ypos + option_lbl.Height + 10
nextone:
                Next

            End If

            ypos = rtb.Top + rtb.Height + 15

            Dim grp_height As Integer = 100
            ' The group box height is the lowest child's bottom edge plus 15, and never less than
            ' 115.
            For Each ctrl As Control In grpbx.Controls
                If ctrl.Bottom > grp_height Then
                    grp_height = ctrl.Bottom
                End If
            Next

            s.Height = grp_height + 15

            grpbx.Size = s

            pnl_setup_notes.Controls.Add(grpbx)

            'make this group box draggable
            AddHandler grpbx.MouseDown, AddressOf OnGroupBoxMouseDown
            AddHandler grpbx.MouseMove, AddressOf OnGroupBoxMouseMove
            AddHandler grpbx.MouseUp, AddressOf OnGroupBoxMouseUp
            ' The next group box starts 25 pixels below this one.
            grp_top = grp_top + s.Height + 25

        Next
        ' The boxes first show the raw default text. This call replaces the placeholders with the
        ' current option values and applies the bullet and indent formatting.
        get_note_text_with_options()

    End Sub

    ''' <summary>
    ''' For each note group box, collects placeholder-to-value pairs from the matching combo box
    ''' text and from any TextByKey lookups. It applies them to the note's default text, shows the
    ''' result, then rewrites the text box line by line with bullet and indent formatting.
    ''' </summary>
    Public Sub get_note_text_with_options()

        Dim str_bldr As New StringBuilder

        Dim cb As ComboBox
        Dim grpbx As GroupBox
        Dim rtb As RichTextBox
        Dim c, child As Control


        Dim grp_name As String
        Dim note As NoteEntry
        Dim opt As NoteOption
        Dim opt_name As String
        Dim opts As List(Of NoteOption)

        Dim values As List(Of String)

        Dim display_string As String = ""
        Dim swop, thisline As String
        Dim keyvalues As New Dictionary(Of String, String)
        Dim str_coll As New List(Of String)
        ' Only GroupBox children are handled. The text box used is the last RichTextBox found in
        ' the group.
        For Each c In pnl_setup_notes.Controls
            If c.GetType Is GetType(GroupBox) Then
                grpbx = c
                For Each child In grpbx.Controls
                    If child.GetType Is GetType(RichTextBox) Then
                        rtb = child
                    End If
                Next
                grp_name = grpbx.Name


                'key is the name of the option
                'value is the string to replace the place holder in the desc string


                note = EditorBridge.NotesByKey.Item(grp_name)

                ' keyvalues maps each placeholder string to its replacement. It is reset only for
                ' notes that have options.
                If Not note.options Is Nothing Then
                    opts = note.options
                    keyvalues.Clear()
                    For Each opt In opts
                        opt_name = opt.name
                        display_string = StringTable.get_text_from_code(12013) & opt_name & StringTable.get_text_from_code(12030)

                        For Each child In grpbx.Controls
                            If child.GetType() Is GetType(ComboBox) Then
                                cb = child
                                ' Rebuilds the name given in display_notes, so that only the combo
                                ' box belonging to this option supplies the value.
                                If cb.Name = StringTable.get_text_from_code(12042) & note.name & StringTable.get_text_from_code(11287) & opt_name.Replace(StringTable.get_text_from_code(1612), StringTable.get_text_from_code(5748)) Then
                                    'if this is the combo box we are interested in
                                    swop = cb.Text
                                    keyvalues.Add(display_string, swop)
                                End If
                            End If
                        Next
                        values = opt.values
                        ' Lookup options have no combo box, so their value comes from TextByKey
                        ' using the same marker removal as in display_notes.
                        For Each val As String In values
                            If InStr(val, StringTable.get_text_from_code(11983)) > 0 Then

                                val = val.Replace(StringTable.get_text_from_code(11983), "")
                                val = val.Replace(StringTable.get_text_from_code(12010), "")
                                val = val.Replace(StringTable.get_text_from_code(407), "")
                                val = val.Replace(StringTable.get_text_from_code(1612), "")
                                If EditorBridge.TextByKey.ContainsKey(val) Then
                                    'if the text is on the dictionary of available substitutions
                                    'val = the item text that should replace the value...
                                    val = EditorBridge.TextByKey.Item(val)
                                    swop = StringTable.get_text_from_code(12013) & opt_name & StringTable.get_text_from_code(12030)
                                    keyvalues.Add(swop, val)
                                End If
                                GoTo nextone
                            End If
                        Next
nextone:
                    Next
                End If

                ' Every replacement starts again from default_text, so a value chosen earlier
                ' leaves nothing behind in the text.
                note.text = note.default_text
                For Each kvp In keyvalues
                    note.text = note.text.Replace(kvp.Key, kvp.Value)
                Next
                ' Setting Text raises TextChanged, so update_note_text_handler also stores this
                ' text in the note, adding its suffix.
                rtb.Text = note.text
                resize_group_box(grpbx)
                reorder_grp_boxes()
                str_coll.Clear()
                ' The lines are copied before Clear because each one is then reinserted at the
                ' caret. The selection formatting set just before each insert applies to that line
                ' only.
                For Each s In rtb.Lines
                    str_coll.Add(s)
                Next
                rtb.Clear()

                For Each thisline In str_coll
                    ' Bullet and indent markers combine into four layouts. Bullet with indent uses
                    ' indent 20, bullet 10 and hanging 20. Bullet alone uses 10, 10 and 10. Indent
                    ' alone uses indent 10 with no bullet. Plain lines have no indent. Every
                    ' marker is removed from the line.
                    If InStr(thisline, StringTable.get_text_from_code(12051)) > 0 Then        'bullet
                        If InStr(thisline, StringTable.get_text_from_code(12066)) > 0 Then        'indent
                            thisline = thisline.Replace(StringTable.get_text_from_code(12051), "")
                            thisline = thisline.Replace(StringTable.get_text_from_code(12066), "")
                            thisline = thisline.Replace(StringTable.get_text_from_code(12081), "")
                            rtb.SelectionIndent = 20
                            rtb.BulletIndent = 10
                            rtb.SelectionBullet = True
                            rtb.SelectionHangingIndent = 20
                            ' Each line is inserted with entry 12086 appended, rebuilding the line
                            ' breaks lost when the text was split into lines.
                            rtb.SelectedText = thisline & StringTable.get_text_from_code(12086)
                        Else
                            thisline = thisline.Replace(StringTable.get_text_from_code(12051), "")
                            thisline = thisline.Replace(StringTable.get_text_from_code(12081), "")
                            rtb.SelectionIndent = 10
                            rtb.BulletIndent = 10
                            rtb.SelectionBullet = True
                            rtb.SelectionHangingIndent = 10
                            rtb.SelectedText = thisline & StringTable.get_text_from_code(12086)
                        End If

                    Else
                        If InStr(thisline, StringTable.get_text_from_code(12066)) > 0 Then        'indent
                            thisline = thisline.Replace(StringTable.get_text_from_code(12066), "")
                            rtb.SelectionIndent = 10
                            rtb.BulletIndent = 0
                            rtb.SelectionBullet = False
                            rtb.SelectionHangingIndent = 0
                            rtb.SelectedText = thisline & StringTable.get_text_from_code(12086)
                        Else
                            rtb.SelectionIndent = 0
                            rtb.BulletIndent = 0
                            rtb.SelectionBullet = False
                            rtb.SelectionHangingIndent = 0
                            rtb.SelectedText = thisline & StringTable.get_text_from_code(12086)
                        End If
                    End If
                Next

                ' Clearing and reinserting the text fired TextChanged many times and overwrote
                ' note.text with the formatted box text. This step sets it back to the substituted
                ' default text.
                note.text = note.default_text
                For Each kvp In keyvalues
                    note.text = note.text.Replace(kvp.Key, kvp.Value)
                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps the note's text in step with its text box. The note key is the box name with prefix
    ''' entry 11834 removed, and the stored text is the box text with entry 11290 appended.
    ''' </summary>
    Public Sub update_note_text_handler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rtb As RichTextBox
        rtb = CType(sender, RichTextBox)
        Dim grp_name As String
        grp_name = rtb.Name.Replace(StringTable.get_text_from_code(11834), "")
        Dim n As NoteEntry = Nothing
        n = EditorBridge.NotesByKey.Item(grp_name)
        If Not n Is Nothing Then
            n.text = rtb.Text & StringTable.get_text_from_code(11290)
        End If
        EditorBridge.NotesByKey.Item(grp_name) = n

        ' Repaints pnl_notes so the edited note text shows there at once.
        pnl_notes.Invalidate()

    End Sub


End Class
