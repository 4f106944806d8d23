' Event handlers for the main form that turn button, list and checkbox actions into shared form
' state (side, one_comp, comp_selected, terminate and option flags) and then call placement, lock,
' zoom and layer routines on the open PCB document. Single-part placement first records the list's
' refdes, finds the component, switches layers only when the board side changes, then hands off to
' the assembly or silk starter chosen by txt_type. Stroke-width correction edits silkscreen refdes
' text for selected or all components inside one document transaction. txt_rect is a plain value
' holder whose only behaviour is swapping its x and y.
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delegate signatures taking a String or Int32, matching callbacks that set a list item,
    ''' progress bar value or status text; a matching method can be passed to Control.Invoke.
    ''' </summary>
    Delegate Sub set_list_item_value(ByVal str As String)
    Delegate Sub set_pb_value(ByVal n As Int32)
    Delegate Sub set_status_value(ByVal str As String)
    Private Sub cmd_try_placing_selected_part_Click(sender As Object, e As EventArgs) Handles cmd_try_placing_selected_part.Click
        one_comp = True
        'The error_list box has only a single (and obvious) disgnator selected.  Fix (1) that single refdes only
        Dim ref As String
        Dim lstv As ListViewItem
        ' The loop leaves ref holding the text of the last selected item; with nothing selected,
        ' ref stays Nothing.
        For Each lstv In lst_need_to_fix.SelectedItems
            ref = lstv.Text
        Next
        Dim refc As String
        refc = parse_refdes_text(ref)
        If Not reflist_to_move.Contains(refc) Then
            reflist_to_move.Add(refc)
        End If
        ' The move list and its checklist display are updated before the component lookup below.
        check_ref_type_in_chklst_move(refc)
        modify_reflist_to_show()
        Dim T As Component
        T = doc.FindComponent(ref)
        If T Is Nothing Then
            MsgBox("Select a Reference Designator from the error list first, then try again.")
            Exit Sub
        End If
        ' Top side maps to 1 and any other side to 2; setup_layers runs only when this differs
        ' from the side used last time, and old_side then remembers it.
        If T.Side = EPcbSide.epcbSideTop Then
            side = 1
        Else
            side = 2
        End If
        If side <> old_side Then
            setup_layers()
            old_side = side
        End If
        T.Selected = True
        one_comp_ref = T.RefDes
        Debug.Print("in cmd_try_placing_selected_part_Click, refdes is " & T.RefDes)
        Dim sel_items As Components
        ' Component query filtered by the stored refdes; the count is only printed for debugging.
        sel_items = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, one_comp_ref)
        Debug.Print("there are " & sel_items.Count & " selected components in cmd_try_placing_selected_part_Click")
        terminate = False
        comp_selected = 1
        ' txt_type 1 starts assembly refdes placement and 2 starts silk refdes placement; any
        ' other value starts nothing.
        Select Case txt_type
            Case 1 ' assy refdes
                place_assy_refdes_starter() ' starter for Assy
            Case 2 ' silk refdes
                place_silk_refdes_starter() ' thread starter for silk
        End Select
    End Sub
    Private Sub lst_need_to_fix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_need_to_fix.SelectedIndexChanged
        Dim ref As String
        Dim lstv As ListViewItem
        For Each lstv In lst_need_to_fix.SelectedItems
            ref = lstv.Text
        Next
        ' In VB, a Nothing string compares equal to "", so an empty selection falls back to the
        ' last active refdes instead of zooming to nothing.
        If ref = "" Then
            ref = active_ref
        Else
            active_ref = ref
        End If
        zoom_to_part(ref)
    End Sub
    Private Sub chklist_net_classes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chklist_net_classes.SelectedIndexChanged
        modify_netclasses_to_avoid()
    End Sub
    Private Sub cmd_select_comps_from_designators_Click(sender As Object, e As EventArgs) Handles cmd_select_comps_from_designators.Click
        ' Collects the owning component of every selected fabrication text so that selecting text
        ' objects selects their parts.
        Dim refdes_list As Components = app.Utility.NewComponents
        Dim fabtexts As FabricationLayerTexts
        fabtexts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom)
        For Each txt As FabricationLayerText In fabtexts
            refdes_list.Add(txt.Component)
        Next
        refdes_list.Selected = True
        refdes_list = Nothing
        Dim selected_refdes As Components = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, "*")
        Debug.Print("There are " & selected_refdes.Count & " selected components")
    End Sub
    Private Sub chk_ignore_if_good_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ignore_if_good.CheckedChanged
        ' This and the next checkbox handlers copy the checked state into module flags that
        ' placement code reads later.
        If chk_ignore_if_good.Checked = True Then
            ignore_if_good = True
        Else
            ignore_if_good = False
        End If
    End Sub
    Private Sub chk_lock_when_placed_CheckedChanged(sender As Object, e As EventArgs) Handles chk_lock_when_placed.CheckedChanged
        If chk_lock_when_placed.Checked = True Then
            lock_when_placed = True
        Else
            lock_when_placed = False
        End If
    End Sub
    Private Sub cmd_lock_selected_Click(sender As Object, e As EventArgs) Handles cmd_lock_selected.Click
        lock_selected()
    End Sub
    Private Sub cmd_unlock_all_Click(sender As Object, e As EventArgs) Handles cmd_unlock_all.Click
        unlock_all()
    End Sub
    Private Sub cmd_unlock_selected_Click(sender As Object, e As EventArgs) Handles cmd_unlock_selected.Click
        unlock_selected()
    End Sub
    Private Sub chk_on_failure_use_defaults_CheckedChanged(sender As Object, e As EventArgs) Handles chk_on_failure_use_defaults.CheckedChanged
        If chk_on_failure_use_defaults.Checked = True Then
            on_failure_use_defaults = True
        Else
            on_failure_use_defaults = False
        End If
    End Sub
    ''' <summary>
    ''' Same fallback logic as the SelectedIndexChanged handler, so clicking an already selected row
    ''' still zooms to it.
    ''' </summary>
    Private Sub lst_need_to_fix_Click(sender As Object, e As EventArgs) Handles lst_need_to_fix.Click
        Dim ref As String
        Dim lstv As ListViewItem
        For Each lstv In lst_need_to_fix.SelectedItems
            ref = lstv.Text
        Next
        If ref = "" Then
            ref = active_ref
        Else
            active_ref = ref
        End If
        zoom_to_part(ref)
    End Sub
    Private Sub cmd_correct_stroke_width_Click(sender As Object, e As EventArgs) Handles cmd_correct_stroke_width.Click

        Dim silk_text_width As Double
        ' Because the unit is forced to millimetres first, the MM branch is the one taken and
        ' silk_text_width becomes 0.00254.
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMM
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                silk_text_width = 0.1
            Case EPcbUnit.epcbUnitInch
                silk_text_width = 0.0001
            Case EPcbUnit.epcbUnitMM
                silk_text_width = 0.00254
            Case EPcbUnit.epcbUnitUM
                silk_text_width = 2.54
        End Select
        Dim min_desireable_stroke_width As Double = silk_text_width / 10.0#
        Dim selected_refdes As Components
        Dim failed_list As New System.Text.StringBuilder
        If rb_silk_selected_refdes.Checked Then
            'this only works on selected silk refdes
            selected_refdes = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, "*")
        Else
            'this works for all corresponding silk refdes
            selected_refdes = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, "*")
        End If
        Dim layer_height As Double
        Dim new_layer_height As Double
        ' One progress step per component, so the bar reaches Maximum after the last component.
        pb_status.Maximum = selected_refdes.Count
        pb_status.Minimum = 0
        pb_status.Step = 1
        lbl_status.Text = "correcting Stroke Width . . . "
        ' If the transaction cannot start, no text is changed and only the progress bar and status
        ' label are reset.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            Try
            For Each T As Component In selected_refdes
                Dim fabtexts As FabricationLayerTexts
                fabtexts = T.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each Row As FabricationLayerText In fabtexts
                    ' Only silkscreen text whose string equals the component's own refdes is
                    ' adjusted; other labels are left alone.
                    If Row.Type <> EPcbFabricationType.epcbFabSilkscreen Then Continue For
                    If Row.TextString <> T.RefDes Then Continue For
                    'same refdes on silk layer
                    If Row.Format.Height(EPcbUnit.epcbUnitCurrent) < silk_text_width * 2 Then
                        Row.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = 0.001
                        Continue For
                    End If
                    layer_height = Row.Format.Height(EPcbUnit.epcbUnitCurrent)
                    ' The textbox string is converted implicitly to a number, for example height
                    ' 1.5 with factor 0.1 gives stroke 0.15.
                    new_layer_height = layer_height * txt_stroke_factor.Text
                    Row.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = new_layer_height
                    Row.Format.Font = lst_silk_fonts.Text
                    ' Upside-down text is turned to 0 degrees and its refdes is recorded for the
                    ' clipboard list.
                    If Row.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 180 Then
                        Row.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
                        failed_list.AppendLine(T.RefDes)
                    End If
                    ' Top-side text at 270 becomes 90 and bottom-side text at 90 becomes 270; each
                    ' change is also recorded.
                    If T.Side = EPcbSide.epcbSideTop Then
                        If Row.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 270 Then
                            Row.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 90
                            failed_list.AppendLine(T.RefDes)
                        End If
                    Else 'bottom side
                        If Row.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 90 Then
                            Row.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 270
                            failed_list.AppendLine(T.RefDes)
                        End If
                    End If
                Next
                pb_status.PerformStep()
            Next
            Catch
                doc.TransactionEnd(False)
                Throw
            End Try
            doc.TransactionEnd(True)
        End If
        pb_status.Value = 0
        ' Length is converted to Boolean, so any nonzero length copies the newline-separated
        ' refdes list to the clipboard.
        If failed_list.Length Then
            Clipboard.SetText(failed_list.ToString)
        End If
        If rb_silk_selected_refdes.Checked = True Then
            lbl_status.Text = "Done correcting Stroke Width on selected components. "
        Else
            lbl_status.Text = "Done correcting Stroke Width on all components. "
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Saves the open PCB document.
        doc.save()
    End Sub
    Private Sub cmd_place_tp_refdes_only_Click(sender As Object, e As EventArgs) Handles cmd_place_tp_refdes_only.Click
        terminate = False
        one_comp = False
        ' comp_selected 0 means all components and 1 means only selected ones, following the radio
        ' button.
        If rb_silk_all_refdes.Checked Then
            comp_selected = 0
        Else
            comp_selected = 1
        End If
        ' The stopwatch is reset before starting so it times only this run of test point silk
        ' placement.
        sw.Reset()
        sw.Start()
        place_tp_silk_refdes_starter()
    End Sub
End Class
''' <summary>
''' Holds seven Double values exposed through simple properties, with no checks on the values
''' stored.
''' </summary>
Public Class txt_rect
    Private _x As Double
    Private _y As Double
    Private _cx As Double
    Private _cy As Double
    Private _o As Double
    Private _ratio As Double
    Private _h As Double

    Public Property cx() As Double
        Get
            Return _cx
        End Get
        Set(ByVal value As Double)
            _cx = value
        End Set
    End Property
    Public Property cy() As Double
        Get
            Return _cy
        End Get
        Set(ByVal value As Double)
            _cy = value
        End Set
    End Property
    Public Property x() As Double
        Get
            Return _x
        End Get
        Set(ByVal value As Double)
            _x = value
        End Set
    End Property
    Public Property y() As Double
        Get
            Return _y
        End Get
        Set(ByVal value As Double)
            _y = value
        End Set
    End Property
    Public Property o() As Double
        Get
            Return _o
        End Get
        Set(ByVal value As Double)
            _o = value
        End Set
    End Property
    Public Property ratio() As Double
        Get
            Return _ratio
        End Get
        Set(ByVal value As Double)
            _ratio = value
        End Set
    End Property
    Public Property h() As Double
        Get
            Return _h
        End Get
        Set(ByVal value As Double)
            _h = value
        End Set
    End Property

    ''' <summary>
    ''' Swaps _x and _y, for example x 3 and y 5 become x 5 and y 3, while cx, cy, o, ratio and h
    ''' stay unchanged.
    ''' </summary>
    Public Sub rotate_90()
        Dim tempx As Double
        tempx = _x
        _x = _y
        _y = tempx
    End Sub
End Class
