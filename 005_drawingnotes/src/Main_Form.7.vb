' Event handlers for the notes form that copy user input into shared EditorBridge state and start
' editor actions. The export handler scans user layers whose names contain FLAG_NOTES_, writes one
' BEGIN NOTE / END NOTE block per layer holding the geometry of every graphic on it, and saves the
' text once at the end. The font-size and column-width boxes update EditorBridge as the user
' types; leaving them re-runs ApplyUnitScale and repaints pnl_notes. The leader buttons set
' NoteCount before calling add_leader, and the terminate button ends the registered command.
Imports MGCPCB
Imports Core

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private Sub OnExportLayersClick(sender As Object, e As EventArgs) Handles cmd_write_flag_notes.Click


        Dim outstring As New System.Text.StringBuilder
        Dim user_layers As UserLayers = EditorBridge.ActiveDocument.UserLayers


        For Each user_layer As UserLayer In user_layers
            ' InStr returns 0 only when the marker is absent, so a layer matches wherever the
            ' marker appears in its name, not just at the start.
            If InStr(user_layer.Name, "FLAG_NOTES_") > 0 Then

                ' Example: "FLAG_NOTES_edge_plate" loses the marker, becomes "edge plate", then
                ' "EDGE PLATE", and is written as POINT_TYPE:EDGE PLATE:.
                Dim temp_notes As String = user_layer.Name
                temp_notes = temp_notes.Replace("FLAG_NOTES_", "")
                temp_notes = temp_notes.Replace("_", " ")
                temp_notes = UCase(temp_notes)

                outstring.AppendLine("BEGIN NOTE")
                outstring.AppendLine("POINT_TYPE:" & temp_notes & ":")
                outstring.AppendLine("")


                Dim user_layer_gfxs As UserLayerGfxs = EditorBridge.ActiveDocument.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, user_layer.Name, True)

                For Each itm As UserLayerGfx In user_layer_gfxs
                    ' Geometry returns a two-dimensional array with one column per point, and
                    ' UBound(vObj, 2) gives the last column index. The loop writes the first three
                    ' rows of each column on one line, in the editor's current units.
                    Dim vObj As Object = itm.Geometry(EPcbUnit.epcbUnitCurrent)


                    For i = 0 To UBound(vObj, 2)
                        outstring.AppendLine(vObj(0, i) & " " & vObj(1, i) & " " & vObj(2, i))
                    Next i

                Next

                outstring.AppendLine("END NOTE")
                outstring.AppendLine("")
                outstring.AppendLine("")
                outstring.AppendLine("")

            End If

        Next


        ' Everything is saved in one call after the loop; if no layer matches, the saved text is
        ' empty.
        EditorBridge.SaveTextToFile(outstring.ToString, "flag notes")

    End Sub


    Private Sub OnOpenFirstFormClick(sender As Object, e As EventArgs) Handles cmd_choose_flag.Click
        ' TopMost is cleared so that the flag form is not kept beneath this one.
        Me.TopMost = False
        frm_select_flag.Show()
    End Sub

    Private Sub OnClearStatusClick(sender As Object, e As EventArgs) Handles cmd_flag_this_text.Click
        EditorBridge.RepositionNoteTexts("")
    End Sub

    Private Sub OnFontSelectedChanged(sender As Object, e As EventArgs) Handles cbo_select_font.SelectedIndexChanged
        EditorBridge.FontName = cbo_select_font.Text
        pnl_notes.Invalidate()
    End Sub

    Private Sub OnFontSizeLeave(sender As Object, e As EventArgs) Handles txt_font_size.TextChanged

        ' "0" and an empty box return without changing TextHeight, so partly typed values are left
        ' alone. Any other text that IsBlankOrNumeric rejects is erased.
        If txt_font_size.Text = "0" Then Exit Sub
        If txt_font_size.Text = "" Then Exit Sub
        If EditorBridge.IsBlankOrNumeric(txt_font_size) Then
            Dim i As Double = CDbl(txt_font_size.Text)
            EditorBridge.TextHeight = i
        Else
            txt_font_size.Text = ""
        End If

    End Sub

    Private Sub OnFontSizeChanged(sender As Object, e As EventArgs) Handles txt_font_size.Leave

        ' SpacingValue holds the last accepted height (set at the end of this handler), so
        ' non-numeric text falls back to it.
        If Not IsNumeric(txt_font_size.Text) Then txt_font_size.Text = CStr(EditorBridge.SpacingValue)

        EditorBridge.TextHeight = CDbl(txt_font_size.Text)

        ' LineWidth acts as the maximum and LeaderLength as the minimum. Example: with LineWidth
        ' 0.2, an entry of 0.25 prompts, and answering No restores the previous height.
        If EditorBridge.TextHeight > EditorBridge.LineWidth Then
            If MsgBox(EditorBridge.TextHeight & " is above your maximum font size.  Want to use it anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                EditorBridge.TextHeight = EditorBridge.SpacingValue
                txt_font_size.Text = EditorBridge.SpacingValue
            End If
        End If

        If EditorBridge.TextHeight < EditorBridge.LeaderLength Then
            If MsgBox(EditorBridge.TextHeight & " is below your minimum font size.  Want to use it anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                EditorBridge.TextHeight = EditorBridge.SpacingValue
                txt_font_size.Text = EditorBridge.SpacingValue
            End If
        End If

        ' Rescaling happens only after the height is settled, so the repaint uses the final value.
        EditorBridge.ApplyUnitScale()
        pnl_notes.Invalidate()

        ' Recording the accepted height becomes the fallback for the next edit. ScaleFactor is
        ' height over UnitDivisor, e.g. 0.1 / 0.05 = 2.
        EditorBridge.SpacingValue = EditorBridge.TextHeight
        EditorBridge.ScaleFactor = EditorBridge.TextHeight / EditorBridge.UnitDivisor

    End Sub

    ' Starts an interactive leader in the editor: the first click sets the arrow's origin, mouse
    ' moves show the leader and the second click places it (cmd_OnMouseMove / cmd_OnMouseClk). A
    ' leader with text or a flag callout asks for its text first.
    Sub add_leader()
        If EditorBridge.NoteCount > 0 Then
            EditorBridge.TextValue = InputBox("Text for the leader:", Me.Text)
        End If
        EditorBridge.AngleUnitCode = 0
        ' cmd is a form-level field. Each call replaces it with a freshly registered command and
        ' attaches both mouse handlers to that command.
        cmd = EditorBridge.EditorGui.RegisterCommand("Add Leader")
        AddHandler cmd.OnMouseMove, AddressOf cmd_OnMouseMove
        AddHandler cmd.OnMouseClk, AddressOf cmd_OnMouseClk
    End Sub

    Private Sub OnLeaderNoneClick(sender As Object, e As EventArgs) Handles cmd_add_leader.Click
        EditorBridge.NoteCount = 0
        add_leader()
    End Sub

    Private Sub OnLeaderOneClick(sender As Object, e As EventArgs) Handles cmd_add_leader_with_text.Click
        EditorBridge.NoteCount = 1
        add_leader()
    End Sub

    Private Sub OnLeaderTwoClick(sender As Object, e As EventArgs) Handles cmd_add_leader_with_flag_note_callout.Click
        ' TopMost is off while add_leader shows its InputBox (NoteCount 2 always prompts) and is
        ' set back once it returns.
        Me.TopMost = False
        EditorBridge.NoteCount = 2
        add_leader()
        Me.TopMost = True
    End Sub

    Private Sub OnTerminateClick(sender As Object, e As EventArgs) Handles cmd_terminate_gui_process.Click
        ' Ending the command stops the mouse callbacks; ClearMotionGraphics then removes whatever
        ' temporary drawing they left.
        EditorBridge.EditorGui.TerminateCommand()
        ClearMotionGraphics()
    End Sub

    Private Sub OnColumnWidthLeave(sender As Object, e As EventArgs) Handles txt_note_column_width.TextChanged

        ' Same early exits and erasing as the font-size box, applied to ColumnWidth.
        If txt_note_column_width.Text = "0" Then Exit Sub
        If txt_note_column_width.Text = "" Then Exit Sub

        If EditorBridge.IsBlankOrNumeric(txt_note_column_width) Then

            Dim i As Double = CDbl(txt_note_column_width.Text)
            EditorBridge.ColumnWidth = i

        Else

            txt_note_column_width.Text = ""

        End If

    End Sub

    Private Sub OnRefreshClick(sender As Object, e As EventArgs) Handles txt_note_column_width.Leave

        ' Rescaling and repainting wait until the user leaves the box, not every keystroke.
        EditorBridge.ApplyUnitScale()
        pnl_notes.Invalidate()

    End Sub

    Private Sub OnOpenSecondFormClick(sender As Object, e As EventArgs) Handles cmd_add_note.Click
        Me.TopMost = False
        frm_add_note.Show()
    End Sub

    Private Sub OnPlaceNotesClick(sender As Object, e As EventArgs) Handles cmd_place_notes.Click
        place_notes()
    End Sub

    Private Sub OnPanelFocusClick(sender As Object, e As EventArgs) Handles pnl_notes.MouseEnter
        ' The panel takes focus when the pointer enters; the MouseLeave handler below clears
        ' ActiveControl so the focus is released again.
        Dim i As Boolean = pnl_notes.Focus
    End Sub

    Private Sub OnClearActiveControlClick(sender As Object, e As EventArgs) Handles pnl_notes.MouseLeave
        Me.ActiveControl = Nothing
    End Sub

    Private Sub OnDeleteNotesClick(sender As Object, e As EventArgs) Handles cmd_delete_notes.Click
        delete_notes()
    End Sub

    ''' <summary>
    ''' Both radio buttons run the same evaluation, so switching between them can trigger it once
    ''' for each button whose state changes.
    ''' </summary>
    Private Sub OnFirstRadioChanged(sender As Object, e As EventArgs) Handles rb_pcb_fab.CheckedChanged
        evaluate_radio_buttons()
    End Sub

    Private Sub OnSecondRadioChanged(sender As Object, e As EventArgs) Handles rb_assy.CheckedChanged
        evaluate_radio_buttons()
    End Sub

    Private Sub OnOpenFileClick(sender As Object, e As EventArgs) Handles cmd_setup_file.Click

        ' LayerLabel is treated as a file path and opened with the program associated with it; a
        ' failure to start is caught and reported instead of propagating.
        If IO.File.Exists(EditorBridge.LayerLabel) Then
            Try
                Dim myvar = Process.Start(EditorBridge.LayerLabel)
            Catch ex As Exception
                Dim answer As MsgBoxResult = MsgBox("failed to open: " & EditorBridge.LayerLabel)
            End Try
        Else
            Dim answer As MsgBoxResult = MsgBox("failed to find: " & EditorBridge.LayerLabel & "  You have bad code.  Contact Vallario.")
        End If

    End Sub

    Private Sub OnUserLayerChanged(sender As Object, e As EventArgs) Handles cbo_notes_userlayer.SelectedIndexChanged
        EditorBridge.UserLayerName = cbo_notes_userlayer.Text
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer component container is disposed only on explicit disposal, before the base
        ' form cleans up.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
