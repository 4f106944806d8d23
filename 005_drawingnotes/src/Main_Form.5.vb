' Places, removes and arranges drawing notes for a PCB design through the MGCPCB automation
' interface, and runs the form's draggable note group boxes. place_notes writes a title and then
' each used note's number and text lines onto a user layer in columns, drawing bullets through
' draw_a_bullet. Every placed object is tagged with a title_prop property so that delete_notes can
' find and delete it later. The group box mouse handlers share grab offset and scroll state
' through EditorBridge: mouse down records it, mouse move drags the box vertically, and mouse up
' calls reorder_grp_boxes, which restacks the boxes and renumbers the used notes. The check box
' handlers change a note's flag or used state and then rebuild the note text.
Imports System.Text
Imports MGCPCB
Imports Microsoft.Win32
Imports System.IO.Compression
Imports Core
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Sub place_notes()
        Dim ts As New System.Text.StringBuilder
        Dim cur_note As NoteEntry
        Dim x, y As Double
        Dim s1() As String
        Dim s As String
        Dim ul_text As UserLayerText
        Dim mf_size As Integer = CInt(EditorBridge.TextLineCount * 1.5)
        Dim mf_style As FontStyle = FontStyle.Regular
        Dim fm_font As New System.Drawing.Font(EditorBridge.FontName, mf_size, mf_style)
        Dim prop As MGCPCB.property
        Dim char_size(1) As Integer

        Dim text_margin As Double
        Dim notes As New Dictionary(Of String, NoteEntry)
        Dim note_order As Integer
        Dim note_order_list As New ArrayList
        Dim ul As UserLayer

        EditorBridge.ApplyUnitScale()
        ' margin_x keeps MarginX as it stands here, because column wrapping below advances
        ' EditorBridge.MarginX and it has to be put back at the end.
        Dim margin_x As Double = EditorBridge.MarginX
        ts.Length = 0
        ts = ts.AppendLine(EditorBridge.LabelText + note1)
        ' The title starts one ColumnHeight to the right of the left margin, at the top margin.
        x = EditorBridge.MarginX + EditorBridge.ColumnHeight
        y = EditorBridge.MarginY
        ' The line pitch is twice the text height, and every y step below is a multiple of it.
        text_margin = EditorBridge.TextHeight * 2
        If EditorBridge.ActiveDocument IsNot Nothing Then
            ul = EditorBridge.ActiveDocument.FindUserLayer(EditorBridge.UserLayerName)
            ' When the named user layer is missing, a message is shown and the method returns
            ' before anything is placed and before MarginX has changed.
            If ul Is Nothing Then
                Dim rsp = MsgBox(note3 + EditorBridge.UserLayerName + note1 + note4, MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            ul_text = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).PutUserLayerText(EditorBridge.LabelText, x, y, ul, EditorBridge.TextHeight, 0.0#, 1.0#,
                                                                                 EditorBridge.FontName, CType(0, MGCPCB.EPcbTextAttr),
                                                                                 MGCPCB.EPcbHorizontalJustification.epcbJustifyLeft,
                                                                                 MGCPCB.EPcbVerticalJustification.epcbJustifyBottom, Nothing,
                                                                                 MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
            ' Tagging the title with setup lets delete_notes match and remove it.
            prop = ul_text.PutProperty(title_prop, setup)

            y = y - text_margin * 2

            notes.Clear()
            note_order_list.Clear()
            ' Only notes marked used are collected, keyed by their number, so two used notes
            ' sharing a number would make Add throw.
            For Each kvp As KeyValuePair(Of String, NoteEntry) In EditorBridge.NotesByKey
                cur_note = kvp.Value
                If cur_note.used Then
                    notes.Add(cur_note.number, cur_note)
                    note_order = note_order_list.Add(cur_note.number)
                End If
            Next
            ' The list is sorted over its whole range before placement, and notes are placed in
            ' the resulting order.
            EditorBridge.QuickSortStrings(note_order_list, 0, note_order_list.Count - 1, 1)

            Dim tr As Boolean
            Try
                ' All note objects go in one transaction with DRC off; if TransactionStart returns
                ' False, nothing is placed and TransactionEnd is not called.
                tr = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone)
                If tr Then
                    For Each nn As String In note_order_list

                        cur_note = notes.Item(nn)
                        x = EditorBridge.MarginX
                        ' The number is centred horizontally on the left margin, which is why the
                        ' note body starts one ColumnHeight further right.
                        ul_text = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).PutUserLayerText(cur_note.number, x, y, ul, EditorBridge.TextHeight, 0.0#, 0.0#,
                                                                                EditorBridge.FontName, CType(0, MGCPCB.EPcbTextAttr),
                                                                                MGCPCB.EPcbHorizontalJustification.epcbJustifyHCenter,
                                                                                MGCPCB.EPcbVerticalJustification.epcbJustifyBottom, Nothing,
                                                                                MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                        ' A flagged note's number text is selected only for the duration of the
                        ' RepositionNoteTexts call, then deselected again.
                        If cur_note.flag Then
                            ul_text.Selected = True
                            EditorBridge.RepositionNoteTexts("Text placed with highlight selected: " & cur_note.number)
                            ul_text.Selected = False
                        End If
                        ' The number text carries note, number and end_note, while the body lines
                        ' below carry only note and number; both contain note, which delete_notes
                        ' matches.
                        prop = ul_text.PutProperty(title_prop, note & cur_note.number & end_note)
                        x = EditorBridge.MarginX + EditorBridge.ColumnHeight
                        s1 = Split(cur_note.justified_text, Chr(10))
                        For i As Integer = 0 To s1.Length - 1
                            Dim char_len As Double
                            s = s1(i)
                            char_len = 0
                            ' Each marker adds one ColumnHeight of indent. Example: a line holding
                            ' both a bullet and a tab starts at MarginX + 3 ColumnHeight, and its
                            ' bullet is drawn at MarginX + 2 ColumnHeight, the position before the
                            ' tab indent is added.
                            If InStr(s, new_paragraph) > 0 Then
                                char_len = x + EditorBridge.ColumnHeight
                            Else
                                char_len = x
                            End If
                            If InStr(s, bullet) > 0 Then
                                char_len += EditorBridge.ColumnHeight
                                draw_a_bullet(char_len, y, EditorBridge.TextHeight / 2, ul, cur_note.number)
                            End If
                            If InStr(s, tab) > 0 Then
                                char_len += EditorBridge.ColumnHeight
                            End If
                            ' The markers are stripped only after their indents are counted, so
                            ' they never appear in the placed text.
                            s = s.Replace(new_paragraph, "")
                            s = s.Replace(bullet, "")
                            s = s.Replace(tab, "")
                            ' A line left shorter than two characters places no text, yet y still
                            ' drops one pitch below, which leaves a blank line.
                            If s.Length >= 2 Then
                                ' Leading line_break characters are dropped one at a time; the
                                ' loop ends on an empty string because InStr then returns 0.
                                While InStr(s, line_break) = 1
                                    s = s.Substring(1, s.Length - 1)
                                End While
                                ul_text = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).PutUserLayerText(s, char_len, y, ul, EditorBridge.TextHeight, 0.0#, 0.0#,
                                                                             EditorBridge.FontName, CType(0, MGCPCB.EPcbTextAttr),
                                                                             MGCPCB.EPcbHorizontalJustification.epcbJustifyLeft,
                                                                             MGCPCB.EPcbVerticalJustification.epcbJustifyBottom, Nothing,
                                                                             MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                                prop = ul_text.PutProperty(title_prop, note & cur_note.number)
                            End If
                            y -= text_margin
                        Next

                        ' Example with TextHeight 1: text_margin is 2, the first column starts at
                        ' MarginY - 4, and later columns start at MarginY - 6.
                        If EditorBridge.MarginY - y > EditorBridge.RowHeight Then
                            y = EditorBridge.MarginY - text_margin * 3
                            EditorBridge.MarginX = EditorBridge.MarginX + EditorBridge.ColumnWidth
                            x = EditorBridge.MarginX
                        End If
                    Next
                tr = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).TransactionEnd(True)
                End If
            Catch ex As Exception
                ' Any exception during placement ends the transaction with False and then reports
                ' the message.
                tr = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).TransactionEnd(False)
                Dim rsp = MsgBox(screen_interaction + ex.Message, MsgBoxStyle.OkOnly, Nothing)
            End Try
        End If
        ' This line runs after both the success and error paths, so column wrapping never leaves
        ' MarginX changed.
        EditorBridge.MarginX = margin_x
    End Sub
    ''' <summary>
    ''' Example: with TextHeight 1, h2 is 0.5, so the circle is centred at (x - 1, y + 0.5) with
    ''' radius 0.25, to the left of and about halfway up the text line.
    ''' </summary>
    Sub draw_a_bullet(ByVal x As Double, ByVal y As Double, ByVal h2 As Double, ul As UserLayer, num As Integer)
        Dim coords As Object
        Dim prop As MGCPCB.property
        Dim nv As Integer

        coords = EditorBridge.EditorApp.Utility.CreateCircleXYR(x - h2 * 2.0#, y + h2, h2 / 2.0#)
        ' coords is a two-dimensional array whose second dimension indexes the points, so the
        ' point count is its upper bound plus one.
        nv = UBound(coords, 2) + 1
        ' The note and number tag lets delete_notes match the bullet through the note substring.
        prop = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).PutUserLayerGfx(ul, 0.0#, nv, coords,
                                                                         True, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent).PutProperty(title_prop, note & num)
    End Sub

    ''' <summary>
    ''' Walks every graphic and then every text on silkscreen_layer inside one transaction, deleting
    ''' each whose title_prop value contains setup, note or bullet; objects without that property
    ''' are left alone, and nothing happens if the transaction does not start.
    ''' </summary>
    Sub delete_notes()

        Dim gfxs As MGCPCB.UserLayerGfxs
        Dim gfx As MGCPCB.UserLayerGfx
        Dim ult As MGCPCB.UserLayerTexts
        Dim ultx As MGCPCB.UserLayerText
        Dim props As MGCPCB.Properties
        Dim prop As MGCPCB.property
        Dim tr As Boolean

        tr = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone)
        If tr Then
            gfxs = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, silkscreen_layer, False)
            For Each gfx In gfxs
                props = gfx.Properties
                For Each prop In props
                    If prop.Name = title_prop Then
                        ' InStr matches substrings, so the tags note & number and note & number &
                        ' end_note written by place_notes both match note.
                        If InStr(prop.Value, setup) > 0 Then
                            gfx.Delete()
                        End If
                        If InStr(prop.Value, note) > 0 Then
                            gfx.Delete()
                        End If
                        If InStr(prop.Value, bullet) > 0 Then
                            gfx.Delete()
                        End If
                    End If
                Next
            Next
            ult = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectAll, silkscreen_layer, False)
            For Each ultx In ult
                props = ultx.Properties
                For Each prop In props
                    If prop.Name = title_prop Then
                        If InStr(prop.Value, setup) > 0 Then
                            ultx.Delete()
                        End If
                        If InStr(prop.Value, note) > 0 Then
                            ultx.Delete()
                        End If
                        If InStr(prop.Value, bullet) > 0 Then
                            ultx.Delete()
                        End If
                    End If
                Next
            Next
            tr = CType(EditorBridge.ActiveDocument, MGCPCB.IMGCPCBDocument).TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Sizes each RichTextBox to its text, stacks the combo boxes and their labels below it, then
    ''' fits the group box around its controls.
    ''' </summary>
    Sub resize_group_box(grp_box As GroupBox)
        Dim prop_dict As New Dictionary(Of String, String)
        Dim ctl As Control
        Dim note_rich_text_box As RichTextBox
        Dim c_name As String
        Dim cb_top As Integer
        Dim max_bottom As Integer
        Dim cur_size As Size

        note_rich_text_box = Nothing
        For Each ctl In grp_box.Controls
            If ctl.GetType Is GetType(RichTextBox) Then
                note_rich_text_box = CType(ctl, RichTextBox)
                With note_rich_text_box
                    Dim g As Graphics = Me.CreateGraphics
                    ' The text is measured wrapped at the box's width, and 20 pixels of padding
                    ' are added. Example: a measured height of 53.7 gives Height 73.
                    Dim size As SizeF = g.MeasureString(.Text, .Font, CInt(.Width))
                    g.Dispose()
                    .Height = CInt(Int(size.Height) + 20)
                End With
            End If
        Next
        If note_rich_text_box IsNot Nothing Then
            ' When several rich text boxes exist, the last one found sets the start. Combo boxes
            ' are stacked 30 pixels apart in Controls order, starting 15 pixels below it.
            cb_top = note_rich_text_box.Top + note_rich_text_box.Height + 15
            For Each ctl In grp_box.Controls
                If ctl.GetType Is GetType(ComboBox) Then
                    With CType(ctl, ComboBox)
                        .Top = cb_top
                        ' A label is matched to a combo box when its name contains the combo's
                        ' name with the prefix plus group box name and textbox_with_txbx removed;
                        ' it is then aligned to that combo's Top.
                        c_name = .Name.Replace(combo_box_prefix + grp_box.Name, "")
                        c_name = c_name.Replace(textbox_with_txbx, "")
                        For Each sctl As Control In grp_box.Controls
                            If sctl.GetType Is GetType(Label) Then
                                With CType(sctl, Label)
                                    If InStr(.Name, c_name) > 0 Then
                                        .Top = cb_top
                                    End If
                                End With
                            End If
                        Next
                        cb_top = cb_top + 30
                    End With
                End If
            Next
        End If

        ' The width is fixed at 450. The height is the lowest control bottom, never less than 100,
        ' plus 15.
        cur_size.Width = 450
        cur_size.Height = 100
        max_bottom = 100
        For Each ctl In grp_box.Controls
            If ctl.Bottom > max_bottom Then max_bottom = ctl.Bottom
        Next
        cur_size.Height = max_bottom + 15
        grp_box.Size = cur_size

    End Sub
    Public Sub evaluate_radio_buttons()
        ' NoteIndex must be set before read_setup, and the setup must be read before display_notes
        ' shows the notes for it.
        If rb_pcb_fab.Checked Then
            EditorBridge.NoteIndex = 0
        Else
            EditorBridge.NoteIndex = 1
        End If
        read_setup()
        display_notes()
    End Sub

    Private Sub OnGroupBoxMouseDown(sender As Object, e As MouseEventArgs)
        Dim grp_box As GroupBox

        grp_box = CType(sender, GroupBox)
        ' The grab offset is the mouse screen position minus the box location; OnGroupBoxMouseMove
        ' uses LastRow to keep the box under the cursor.
        EditorBridge.FirstRow = System.Windows.Forms.Control.MousePosition.X - grp_box.Location.X
        EditorBridge.LastRow = System.Windows.Forms.Control.MousePosition.Y - grp_box.Location.Y
        ' The panel's scroll position is saved here so that reorder_grp_boxes can restore it after
        ' resetting the scroll.
        EditorBridge.LeaderCount = pnl_setup_notes.VerticalScroll.Value
    End Sub

    Private Sub OnGroupBoxMouseMove(sender As Object, e As MouseEventArgs)
        Dim grp_box As GroupBox = CType(sender, GroupBox)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            EditorBridge.ClickLocation = Control.MousePosition
            ' X is pinned at 15 so the drag is vertical only, and Y subtracts the grab offset so
            ' the box does not jump to the cursor.
            EditorBridge.ClickLocation.X = 15
            EditorBridge.ClickLocation.Y = EditorBridge.ClickLocation.Y - EditorBridge.LastRow
            grp_box.Location = EditorBridge.ClickLocation
            ' DoEvents lets the box repaint while it is being dragged.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub OnGroupBoxMouseUp(sender As Object, e As MouseEventArgs)
        reorder_grp_boxes()
    End Sub

    ''' <summary>
    ''' Restacks the group boxes in their current top-to-bottom order, 25 pixels apart, and
    ''' renumbers the used notes to match. Example: boxes at 25 and 200, with a third dragged to
    ''' 110, end up ordered 25, 110, 200.
    ''' </summary>
    Sub reorder_grp_boxes()
        Dim y_order As New Dictionary(Of Integer, GroupBox)
        Dim notes_grp_box_list As New List(Of Integer)
        Dim grp_box As GroupBox
        Dim y As Integer
        Dim note_order As Integer
        Dim box_y As Integer
        Dim num As Integer
        Dim ctl As Control
        Dim temp_note As NoteEntry
        Dim lb As Label
        Dim n_name As String

        For Each ctl In pnl_setup_notes.Controls
            If ctl.GetType Is GetType(GroupBox) Then
                grp_box = CType(ctl, GroupBox)
                ' The boxes are keyed by Y, so two boxes at the same Y would make Add throw.
                y_order.Add(ctl.Location.Y, grp_box)
                notes_grp_box_list.Add(grp_box.Location.Y)
            End If
        Next
        notes_grp_box_list.Sort()
        pnl_setup_notes.Refresh()
        pnl_setup_notes.VerticalScroll.Value = 0
        pnl_setup_notes.Refresh()

        y = 25
        num = 1
        For note_order = 0 To notes_grp_box_list.Count - 1
            box_y = notes_grp_box_list.Item(note_order)
            grp_box = y_order.Item(box_y)
            grp_box.Top = y
            y += grp_box.Height + 25
            n_name = grp_box.Name
            ' Every group box name must be a key in NotesByKey, otherwise Item throws.
            temp_note = EditorBridge.NotesByKey.Item(n_name)
            EditorBridge.NotesByKey.Item(n_name) = temp_note

            For Each gbctl As Control In grp_box.Controls
                If gbctl.GetType Is GetType(Label) Then
                    lb = CType(gbctl, Label)
                    If lb.Name = setup_note_no_txt Then
                        ' Used notes are numbered from 1 in visual order and unused ones get 0
                        ' without consuming a number. Example: with the middle of three boxes
                        ' unused, the numbers are 1, 0, 2.
                        If temp_note.used Then
                            lb.Text = "Note #" + CType(num, String) + " is " + grp_box.Name
                            temp_note.number = num
                            num += 1
                        Else
                            lb.Text = grp_box.Name + not_included
                            temp_note.number = 0
                        End If
                    End If
                End If
            Next
        Next
        ' LeaderCount holds the scroll from the last mouse down; the check box handlers overwrite
        ' it afterwards with their own saved position.
        pnl_setup_notes.VerticalScroll.Value = EditorBridge.LeaderCount
        pnl_setup_notes.Refresh()
        pnl_notes.Invalidate()
    End Sub

    Private Sub OnFlagCheckChanged(sender As Object, e As EventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim note_name As String
        Dim n As NoteEntry
        Dim scroll_pos As Integer = pnl_setup_notes.VerticalScroll.Value

        ' The note key is the check box name with flag_check_box removed. Item throws on an
        ' unknown key, so the Nothing test only guards a stored null. The flag set here decides
        ' the highlight step in place_notes.
        note_name = cb.Name
        note_name = note_name.Replace(flag_check_box, "")
        n = Nothing
        n = EditorBridge.NotesByKey.Item(note_name)
        If n IsNot Nothing Then
            If cb.Checked Then
                n.flag = True
            Else
                n.flag = False
            End If
        End If
        ' The note text is rebuilt after the change, and the scroll position captured at entry is
        ' then put back.
        get_note_text_with_options()
        pnl_setup_notes.VerticalScroll.Value = scroll_pos
        pnl_setup_notes.PerformLayout()
    End Sub

    Private Sub OnUsedCheckChanged(sender As Object, e As EventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        Dim note_name As String
        Dim n As NoteEntry
        Dim scroll_pos As Integer = pnl_setup_notes.VerticalScroll.Value

        ' The key comes from the check box name with used_check_box removed, following the same
        ' lookup rule as the flag handler.
        note_name = cb.Name
        note_name = note_name.Replace(used_check_box, "")
        n = Nothing
        n = EditorBridge.NotesByKey.Item(note_name)
        If n IsNot Nothing Then
            If cb.Checked Then
                n.used = True
            Else
                n.used = False
            End If
        End If
        EditorBridge.NotesByKey.Item(note_name) = n
        ' Renumbering runs before the text is rebuilt, so get_note_text_with_options sees the
        ' current note numbers.
        reorder_grp_boxes()
        get_note_text_with_options()
        pnl_setup_notes.VerticalScroll.Value = scroll_pos
        pnl_setup_notes.PerformLayout()
        pnl_setup_notes.Invalidate()
    End Sub

End Class
