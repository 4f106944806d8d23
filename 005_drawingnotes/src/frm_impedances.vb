' Groups each trace of the active board that reaches a minimum length by width, pair spacing and
' the dielectric height and permittivity on each side, and lists differential and single-ended
' groups in two tick-box grids. load_traces fills shared EditorBridge state (rule areas, stack
' thicknesses in LeaderXValues, dielectric constants in LeaderYValues) and builds
' EditorBridge.ImpedancesByKey, which load_grids turns into sorted rows. EditorBridge.NoteRowCount
' holds the output unit code, and routines that read geometry switch the document's CurrentUnit to
' it and restore it afterwards. Ticked rows can be deleted or passed to combine forms, and
' update_notes writes one line per row into EditorBridge.ImpedanceKey.
Imports Core

Public Class frm_impedances

    ''' <summary>
    ''' The unit setup runs first so NoteRowCount and the minimum length hold values before any
    ''' trace load. Both height adjusters exit at once while their grids have no rows.
    ''' </summary>
    Private Sub frm_impedances_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_unit_combobox()
        ' Rows are added one by one with Rows.Add later, which a data-bound grid does not accept,
        ' so the grid is left unbound.
        dgv_differential_impedances.DataSource = Nothing
        ' EditOnEnter puts a cell into edit mode as soon as it gets focus, so the tick boxes in
        ' column 0 respond without an extra click.
        dgv_differential_impedances.EditMode = DataGridViewEditMode.EditOnEnter
        dgv_differential_impedances.ReadOnly = False
        adjust_dgv_differential_impedances_height()
        adjust_dgv_single_ended_impedances_height()
    End Sub

    ''' <summary>
    ''' Fills the unit list and copies the document's current unit into EditorBridge.NoteRowCount,
    ''' making it the starting output unit. The default minimum trace length is the same length in
    ''' every unit: 100 mils = 0.1 in = 2.54 mm = 2540 µm.
    ''' </summary>
    Sub load_unit_combobox()
        Dim index, i1 As Integer
        index = cbo_output_unit.Items.Add("Mils")
        i1 = cbo_output_unit.Items.Add("Inches")
        cbo_output_unit.Items.Add("Millimeters")
        cbo_output_unit.Items.Add("Microns")
        EditorBridge.NoteRowCount = CInt(EditorBridge.ActiveDocument.CurrentUnit)

        ' A document unit outside these four cases leaves both the list text and the minimum
        ' length unchanged.
        Select Case EditorBridge.ActiveDocument.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                cbo_output_unit.SelectedText = "Mils"
                txt_min_trace_length.Text = 100
            Case MGCPCB.EPcbUnit.epcbUnitInch
                cbo_output_unit.SelectedText = "Inches"
                txt_min_trace_length.Text = 0.1
            Case MGCPCB.EPcbUnit.epcbUnitMM
                cbo_output_unit.SelectedText = "Millimeters"
                txt_min_trace_length.Text = 2.54
            Case MGCPCB.EPcbUnit.epcbUnitUM
                cbo_output_unit.SelectedText = "Microns"
                txt_min_trace_length.Text = 2540
        End Select

    End Sub

    ''' <summary>
    ''' Reads all traces in the output unit and merges them into EditorBridge.ImpedancesByKey. Each
    ''' trace at least the minimum length adds one to its group's count and adds its layer and net
    ''' class if they are new, while the first trace of a group supplies the group's
    ''' TargetImpedance.
    ''' </summary>
    Sub load_traces()
        lbl_status.Text = "Loading Traces..."
        ' DoEvents lets the status label repaint before the long loop, and the loop yields again
        ' after every trace.
        Application.DoEvents()
        dgv_differential_impedances.Rows.Clear()
        dgv_single_ended_impedances.Rows.Clear()

        Dim original_unit As Integer
        ' The unit is switched so that widths, thicknesses and rule values arrive in the output
        ' unit, and it is put back at the end. load_rule_areas and load_layer_thicknesses do their
        ' own switch and restore, which leaves the output unit in place here.
        original_unit = EditorBridge.ActiveDocument.CurrentUnit
        EditorBridge.ActiveDocument.CurrentUnit = EditorBridge.NoteRowCount
        Dim sw As New Stopwatch()
        sw.Start()
        load_rule_areas()
        load_layer_thicknesses()
        ' Groups are rebuilt from nothing on every load, so a repeated load does not add to the
        ' old counts.
        EditorBridge.ImpedancesByKey.Clear()

        Dim traces As MGCPCB.Traces = EditorBridge.ActiveDocument.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        pb_status.Value = 0
        ' The maximum is the count of all traces, and the bar steps for short traces too, so it
        ' reaches its end exactly when the loop does.
        pb_status.Maximum = traces.Count
        pb_status.Minimum = 0
        pb_status.Step = 1


        Dim trace As MGCPCB.Trace
        Dim impedance_name, g2_name, net_class, scheme_spacing, full_scheme As String
        Dim trace_width, trace_spacing, min_length, thickness, trace_impedance As Double
        Dim layers As List(Of Integer)
        Dim net_classes As List(Of String)
        Dim my_impedance As impedance
        Dim isDifferential As Boolean
        Dim h1_value, h2_value, h1er, h2er As Double

        ' When the text is not numeric, min_length keeps its default of 0 and every trace passes
        ' the length test.
        If IsNumeric(txt_min_trace_length.Text) Then
            min_length = CDbl(txt_min_trace_length.Text)
        End If


        For Each trace In traces
            If trace.Geometry.LineLength >= min_length Then

                'get all the e info we need
                trace_width = trace.Geometry.LineWidth
                Dim layer As Integer = trace.Layer
                ' The indexing assumes signal layer n sits at stack position 2n, with index 0 of
                ' LeaderXValues as a placeholder. Layer 3, for example, reads its thickness from
                ' index 6, and its neighbours at 5 and 7 give h1 and h2.
                thickness = EditorBridge.LeaderXValues(layer * 2)
                net_class = trace.Net.NetClass.Name
                h1_value = get_h1_value(layer)
                h1er = get_h1er_value(layer)
                h2_value = get_h2_value(layer)
                h2er = get_h2er_value(layer)
                ' Zo is rounded to one decimal before it can become a group's target impedance.
                trace_impedance = Math.Round(trace.Zo, 1)

                ' Rounding per unit makes nearly equal values build the same key: mils keep 1
                ' decimal, inches 4, millimetres 2 and microns 0. A width of 4.96 mils becomes 5
                ' and joins the width-5 groups.
                Select Case EditorBridge.NoteRowCount
                    Case MGCPCB.EPcbUnit.epcbUnitMils
                        trace_width = Math.Round(trace_width, 1)
                        thickness = Math.Round(thickness, 1)
                        h1_value = Math.Round(h1_value, 1)
                        h2_value = Math.Round(h2_value, 1)

                    Case MGCPCB.EPcbUnit.epcbUnitInch
                        trace_width = Math.Round(trace_width, 4)
                        thickness = Math.Round(thickness, 4)
                        h1_value = Math.Round(h1_value, 4)
                        h2_value = Math.Round(h2_value, 4)

                    Case MGCPCB.EPcbUnit.epcbUnitMM
                        trace_width = Math.Round(trace_width, 2)
                        thickness = Math.Round(thickness, 2)
                        h1_value = Math.Round(h1_value, 2)
                        h2_value = Math.Round(h2_value, 2)
                    Case MGCPCB.EPcbUnit.epcbUnitUM
                        trace_width = Math.Round(trace_width, 0)
                        thickness = Math.Round(thickness, 0)
                        h1_value = Math.Round(h1_value, 0)
                        h2_value = Math.Round(h2_value, 0)
                End Select


                ' Nets in a differential pair take their spacing from the net-class rule for the
                ' rule area under the trace ends. get_trace_spacing returns "value_scheme", so
                ' "6.5_Undefined" gives a spacing of 6.5 and the scheme "Undefined".
                If Not trace.Net.DiffPair Is Nothing Then
                    isDifferential = True
                    scheme_spacing = get_trace_spacing(trace)
                    Dim arrA() As String
                    arrA = Split(scheme_spacing, "_")
                    scheme_spacing = arrA(1)
                    trace_spacing = CDbl(arrA(0))

                    Select Case EditorBridge.NoteRowCount
                        Case MGCPCB.EPcbUnit.epcbUnitMils
                            trace_spacing = Math.Round(trace_spacing, 1)
                        Case MGCPCB.EPcbUnit.epcbUnitInch
                            trace_spacing = Math.Round(trace_spacing, 4)
                        Case MGCPCB.EPcbUnit.epcbUnitMM
                            trace_spacing = Math.Round(trace_spacing, 2)
                        Case MGCPCB.EPcbUnit.epcbUnitUM
                            trace_spacing = Math.Round(trace_spacing, 0)
                    End Select

                    ' Key fields are tab-separated behind a leading "_". The mirrored key swaps
                    ' the h1 and h2 pairs, so width 5, spacing 7, h1 4/3.8 and h2 6/4.2 give
                    ' "_5⇥7⇥4⇥3.8⇥6⇥4.2" and the mirror "_5⇥7⇥6⇥4.2⇥4⇥3.8".
                    impedance_name = "_" & trace_width & vbTab & trace_spacing & vbTab & h1_value & vbTab & h1er & vbTab & h2_value & vbTab & h2er
                    g2_name = "_" & trace_width & vbTab & trace_spacing & vbTab & h2_value & vbTab & h2er & vbTab & h1_value & vbTab & h1er
                    ' A new group is stored under full_scheme, and the same string becomes its
                    ' Name.
                    full_scheme = impedance_name
                Else
                    isDifferential = False
                    ' Single-ended keys leave out the spacing, so they have one field fewer than
                    ' differential keys.
                    impedance_name = "_" & trace_width & vbTab & h1_value & vbTab & h1er & vbTab & h2_value & vbTab & h2er
                    g2_name = "_" & trace_width & vbTab & h2_value & vbTab & h2er & vbTab & h1_value & vbTab & h1er
                    full_scheme = impedance_name
                End If

                ' The direct key is tried first and the mirrored key second. A trace whose
                ' dielectrics above and below are swapped therefore joins the existing group
                ' instead of starting a second one.
                If EditorBridge.ImpedancesByKey.ContainsKey(impedance_name) Then
                    layers = EditorBridge.ImpedancesByKey.Item(impedance_name).layers
                    If Not layers.Contains(layer) Then
                        layers.Add(layer)
                        ' The layer list is kept ascending, so load_grids joins it in order, for
                        ' example as "2-5".
                        layers.Sort()
                        EditorBridge.ImpedancesByKey.Item(impedance_name).layers = layers
                    End If
                    net_classes = EditorBridge.ImpedancesByKey.Item(impedance_name).net_class_names
                    If Not net_classes.Contains(net_class) Then
                        net_classes.Add(net_class)
                        EditorBridge.ImpedancesByKey.Item(impedance_name).net_class_names = net_classes
                    End If
                    ' count is the number of traces merged into the group, including the first
                    ' one.
                    EditorBridge.ImpedancesByKey.Item(impedance_name).count = EditorBridge.ImpedancesByKey.Item(impedance_name).count + 1
                ElseIf EditorBridge.ImpedancesByKey.ContainsKey(g2_name) Then
                    layers = EditorBridge.ImpedancesByKey.Item(g2_name).layers
                    If Not layers.Contains(layer) Then
                        layers.Add(layer)
                        layers.Sort()
                        EditorBridge.ImpedancesByKey.Item(g2_name).layers = layers
                    End If
                    net_classes = EditorBridge.ImpedancesByKey.Item(g2_name).net_class_names
                    If Not net_classes.Contains(net_class) Then
                        net_classes.Add(net_class)
                        EditorBridge.ImpedancesByKey.Item(g2_name).net_class_names = net_classes
                    End If
                    EditorBridge.ImpedancesByKey.Item(g2_name).count = EditorBridge.ImpedancesByKey.Item(g2_name).count + 1
                Else
                    ' A new group takes every geometry value from this trace, so the first trace
                    ' in load order fixes the group's stored values.
                    my_impedance = New impedance
                    layers = New List(Of Integer)
                    layers.Add(trace.Layer)
                    my_impedance.layers = layers
                    my_impedance.IsDifferential = isDifferential
                    net_classes = New List(Of String)
                    net_classes.Add(net_class)
                    my_impedance.net_class_names = net_classes
                    my_impedance.Name = full_scheme
                    my_impedance.TraceSpacing = trace_spacing
                    my_impedance.scheme = scheme_spacing
                    my_impedance.TraceWidth = trace_width
                    my_impedance.Height1 = h1_value
                    my_impedance.Height2 = h2_value
                    my_impedance.CopperThickness = thickness
                    my_impedance.Permittivity1 = h1er
                    my_impedance.Permittivity2 = h2er
                    my_impedance.count = 1
                    ' Later traces with the same key never change TargetImpedance, even when their
                    ' Zo differs.
                    my_impedance.TargetImpedance = trace_impedance
                    EditorBridge.ImpedancesByKey.Add(full_scheme, my_impedance)
                End If

            End If

            pb_status.PerformStep()
            Application.DoEvents()
        Next

        ' The bar is reset so a finished load shows an empty bar.
        pb_status.Value = 0
        sw.Stop()
        Dim ts As TimeSpan = sw.Elapsed
        ' Restoring here keeps the document's unit as it was before the load.
        EditorBridge.ActiveDocument.CurrentUnit = original_unit

    End Sub

    ''' <summary>
    ''' Splits the groups into the two grids. Each row is an unticked box, the group's values, its
    ''' layers and impedance, then the same text with tabs removed as a row id.
    ''' </summary>
    Sub load_grids()
        ' Groups are split by IsDifferential into separate dictionaries so that each grid gets its
        ' own sorted row list.
        Dim my_impedance As impedance
        Dim dif_traces As New Dictionary(Of String, impedance)
        Dim se_traces As New Dictionary(Of String, impedance)
        Dim layers As List(Of Integer)
        Dim net_classes As List(Of String)
        Dim net_classes_string, layers_string, row_tag As String
        Dim i As Integer
        Dim parts() As String
        Dim im2 As New ArrayList

        For Each i1 As KeyValuePair(Of String, impedance) In EditorBridge.ImpedancesByKey
            my_impedance = i1.Value
            If my_impedance.IsDifferential Then
                dif_traces.Add(i1.Key, i1.Value)
            Else
                se_traces.Add(i1.Key, i1.Value)
            End If
        Next


        im2.Clear()
        For Each i1 As KeyValuePair(Of String, impedance) In dif_traces
            my_impedance = i1.Value
            net_classes = my_impedance.net_class_names
            ' Every group is created with one net class and one layer, so item 0 always exists.
            ' The names are joined with "-".
            net_classes_string = net_classes.Item(0)
            For i = 1 To net_classes.Count - 1
                net_classes_string = net_classes_string & "-" & net_classes(i)
            Next
            layers = my_impedance.layers
            ' Layers are joined with "-", so {2, 5} becomes "2-5".
            layers_string = layers(0)
            For i = 1 To layers.Count - 1
                layers_string = layers_string & "-" & layers(i)
            Next

            ' Inserting a tab after the leading "_" makes it a field of its own, and parts(0) then
            ' turns from "_" into "False" for the tick box. A differential row is: tick, width,
            ' spacing, h1, h1er, h2, h2er, layers, impedance, tag. The tag is s without tabs, for
            ' example "_5743.864.22-5100" for the key above with layers "2-5" and impedance 100.
            Dim s As String = i1.Key.Insert(1, vbTab) & vbTab & layers_string & vbTab & my_impedance.TargetImpedance
            row_tag = s.Replace(vbTab, "")
            parts = Split(s & vbTab & row_tag, vbTab)
            parts(0) = CStr(False)
            Dim x As Integer = im2.Add(parts)
        Next

        ' QuickSortRows runs over the whole index range 0 to Count-1. With no rows, that range is
        ' 0 to -1.
        EditorBridge.QuickSortRows(im2, 1, 0, im2.Count - 1, 1)

        For Each parts In im2
            Dim rowNum As Integer = dgv_differential_impedances.Rows.Add(parts)
        Next

        im2.Clear()
        For Each i1 As KeyValuePair(Of String, impedance) In se_traces
            my_impedance = i1.Value
            net_classes = my_impedance.net_class_names
            net_classes_string = net_classes.Item(0)
            For i = 1 To net_classes.Count - 1
                net_classes_string = net_classes_string & "-" & net_classes(i)
            Next
            layers = my_impedance.layers
            layers_string = layers(0)
            For i = 1 To layers.Count - 1
                layers_string = layers_string & "-" & layers(i)
            Next
            ' Single-ended rows have no spacing field, so the layers fall in column 6, the
            ' impedance in 7 and the tag in 8. These are the columns that delete_combined_se_rows
            ' and update_notes read.
            Dim s As String = i1.Key.Insert(1, vbTab) & vbTab & layers_string & vbTab & my_impedance.TargetImpedance
            row_tag = s.Replace(vbTab, "")
            parts = Split(s & vbTab & row_tag, vbTab)
            parts(0) = CStr(False)
            Dim x As Integer = im2.Add(parts)
        Next

        EditorBridge.QuickSortRows(im2, 1, 0, im2.Count - 1, 1)

        For Each parts In im2
            Dim rowNum As Integer = dgv_single_ended_impedances.Rows.Add(parts)
        Next

        ' The differential grid is adjusted first because the single-ended grid's position is
        ' computed from it.
        adjust_dgv_differential_impedances_height()
        adjust_dgv_single_ended_impedances_height()
        lbl_status.Text = "Traces Loaded"
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Deletes the ticked rows of both grids after one yes/no prompt per grid. Answering No for the
    ''' differential grid exits before the single-ended grid is checked.
    ''' </summary>
    Sub delete_selected_rows()
        Dim my_row As DataGridViewRow
        Dim selected_rows As New List(Of Integer)
        Dim result As Integer
        Dim num_rows_deleted As Integer
        Dim i As Integer
        selected_rows.Clear()

        'get indexes of selected rows
        For Each my_row In Me.dgv_differential_impedances.Rows
            If my_row.Cells.Item(0).Value = True Then 'if the check box is selected
                ' Row indexes are collected in ascending order, which the reverse loop below
                ' depends on.
                selected_rows.Add(my_row.Index)
            End If
        Next

        Select Case selected_rows.Count
            Case Is = 0
            Case Is = 1
                result = MsgBox("Are you sure you want to delete the selected row?", MsgBoxStyle.YesNo)
                If result = vbNo Then Exit Sub
            Case Else
                result = MsgBox("Are you sure you want to delete the " & selected_rows.Count & " selected rows?", MsgBoxStyle.YesNo)
                If result = vbNo Then Exit Sub
        End Select


        'Go in reverse order and delete said rows
        If selected_rows.Count <> 0 Then
            ' Removing from the highest index down keeps the remaining lower indexes valid.
            ' Removing upwards would shift the later rows after the first removal.
            For i = selected_rows.Count - 1 To 0 Step -1
                Me.dgv_differential_impedances.Rows.RemoveAt(selected_rows(i))
            Next
            ' The total counts both grids and feeds the status text.
            num_rows_deleted = num_rows_deleted + selected_rows.Count
        End If

        selected_rows.Clear()

        'get indexes of selected rows
        For Each my_row In Me.dgv_single_ended_impedances.Rows
            If my_row.Cells.Item(0).Value = True Then 'if the check box is selected
                selected_rows.Add(my_row.Index)
            End If
        Next

        Select Case selected_rows.Count
            Case Is = 0
            Case Is = 1
                result = MsgBox("Are you sure you want to delete the selected row?", MsgBoxStyle.YesNo)
                If result = vbNo Then Exit Sub
            Case Else
                result = MsgBox("Are you sure you want to delete the " & selected_rows.Count & " selected rows?", MsgBoxStyle.YesNo)
                If result = vbNo Then Exit Sub
        End Select


        'Go in reverse order and delete said rows
        If selected_rows.Count <> 0 Then
            For i = selected_rows.Count - 1 To 0 Step -1
                Me.dgv_single_ended_impedances.Rows.RemoveAt(selected_rows(i))
            Next
            num_rows_deleted = num_rows_deleted + selected_rows.Count
        End If

        ' Layout and status change only when at least one row was removed.
        If num_rows_deleted <> 0 Then
            adjust_dgv_differential_impedances_height()
            adjust_dgv_single_ended_impedances_height()
            lbl_status.Text = CStr(num_rows_deleted) & " rows deleted."
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Hands the checked rows of each grid to a combine form: EditorBridge.NoteRows with
    ''' frm_choose_differential_impedance, and EditorBridge.FlagRows with frm_choose_single_ended_impedance. A single checked
    ''' row only gets a message.
    ''' </summary>
    Sub combine_selected_rows()
        Dim my_row As DataGridViewRow
        Dim selected_rows As New List(Of DataGridViewRow)
        Dim total_rows As New List(Of DataGridViewRow)
        Dim selected_row_indexes As New List(Of Integer)
        Dim row_width, row_spacing, width2, spacing2 As Double
        Dim boolean_same_width As Boolean
        Dim boolean_same_spacing As Boolean

        selected_rows.Clear()

        'get indexes of selected rows
        For Each my_row In Me.dgv_differential_impedances.Rows
            If my_row.Cells(0).Value = True Then
                selected_rows.Add(my_row)
                selected_row_indexes.Add(my_row.Index)
            End If
        Next

        Select Case selected_rows.Count
            Case Is = 0
            Case Is = 1
                Dim result = MsgBox("Select multiple rows to combine.")
            Case Else
                boolean_same_width = True
                boolean_same_spacing = True
                ' total_rows is the same list as selected_rows, so every pair of rows is compared,
                ' each row against itself included. Widths 5, 5 and 6 clear boolean_same_width.
                total_rows = selected_rows
                For Each my_row In selected_rows
                    row_width = CDbl(my_row.Cells(1).Value)
                    row_spacing = CDbl(my_row.Cells(2).Value)
                    For Each row2 In total_rows
                        width2 = CDbl(row2.Cells(1).Value)
                        spacing2 = CDbl(row2.Cells(2).Value)
                        If width2 <> row_width Then
                            boolean_same_width = False
                        End If
                        If spacing2 <> row_spacing Then
                            boolean_same_spacing = False
                        End If
                    Next
                Next
                ' Without a prompt, the rows go on only when both width and spacing match. OrElse
                ' shows the question only when they differ, and only No stops. Declining here does
                ' not stop the single-ended part below.
                If Not (boolean_same_width = False Or boolean_same_spacing = False) OrElse MsgBox("The width and/or spacing differ among the selected rows. Are you sure you want to combine these rows?", MsgBoxStyle.YesNo) <> MsgBoxResult.No Then
                    ' NoteRows holds this list and the grid's own row objects, so unticking below
                    ' also unticks the rows handed over.
                    EditorBridge.NoteRows = selected_rows
                    For Each my_row In Me.dgv_differential_impedances.Rows
                        If my_row.Cells(0).Value = True Then
                            my_row.Cells(0).Value = False
                        End If
                    Next
                    frm_choose_differential_impedance.Show()
                End If
        End Select



        ' A new list is created instead of calling Clear because NoteRows still refers to the
        ' previous list, and Clear would empty it.
        selected_rows = New List(Of DataGridViewRow)
        'get selected rows
        For Each my_row In Me.dgv_single_ended_impedances.Rows
            If my_row.Cells(0).Value = True Then
                selected_rows.Add(my_row)
            End If
        Next

        Select Case selected_rows.Count
            Case Is = 0
            Case Is = 1
                Dim result = MsgBox("Select multiple rows to combine.")
            Case Else
                boolean_same_width = True
                total_rows = selected_rows
                For Each my_row In selected_rows
                    row_width = CDbl(my_row.Cells(1).Value)
                    For Each row2 In total_rows
                        width2 = CDbl(row2.Cells(1).Value)
                        If width2 <> row_width Then
                            boolean_same_width = False
                        End If
                    Next
                Next
                ' Only the width is compared, because single-ended rows have no spacing column.
                If boolean_same_width OrElse MsgBox("The width differs among the selected rows. Are you sure you want to combine these rows?", MsgBoxStyle.YesNo) <> MsgBoxResult.No Then
                    EditorBridge.FlagRows = selected_rows
                    For Each my_row In Me.dgv_single_ended_impedances.Rows
                        If my_row.Cells(0).Value = True Then
                            my_row.Cells(0).Value = False
                        End If
                    Next
                    frm_choose_single_ended_impedance.Show()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Removes from the differential grid each row whose tag in column 9 matches a row in NoteRows,
    ''' walking bottom-up so lower indexes stay valid. It then copies the layers text in column 7 of
    ''' EditorBridge.SelectedNoteRow to any remaining row with the same tag.
    ''' </summary>
    Sub delete_combined_dp_rows()
        Dim ro, r1 As DataGridViewRow
        For i = dgv_differential_impedances.Rows.Count - 1 To 0 Step -1
            ro = dgv_differential_impedances.Rows(i)
            For Each r1 In EditorBridge.NoteRows
                If ro.Cells(9).Value = r1.Cells(9).Value Then
                    dgv_differential_impedances.Rows.RemoveAt(i)
                End If
            Next
        Next

        For Each ro In dgv_differential_impedances.Rows
            If ro.Cells(9).Value = EditorBridge.SelectedNoteRow.Cells(9).Value Then
                ro.Cells(7).Value = EditorBridge.SelectedNoteRow.Cells(7).Value
            End If
        Next

        adjust_dgv_differential_impedances_height()
        adjust_dgv_single_ended_impedances_height()

        ' The count reported is the number of rows handed to the combine form, not the number
        ' removed here.
        lbl_status.Text = CStr(EditorBridge.NoteRows.Count) & " rows combined."
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Single-ended counterpart of delete_combined_dp_rows. The tag is in column 8 and the layers
    ''' in column 6, and it uses FlagRows and FlagRow.
    ''' </summary>
    Sub delete_combined_se_rows()
        Dim ro, r1 As DataGridViewRow
        For i = dgv_single_ended_impedances.Rows.Count - 1 To 0 Step -1
            ro = dgv_single_ended_impedances.Rows(i)
            For Each r1 In EditorBridge.FlagRows
                If ro.Cells(8).Value = r1.Cells(8).Value Then
                    dgv_single_ended_impedances.Rows.RemoveAt(i)
                End If
            Next
        Next
        For Each ro In dgv_single_ended_impedances.Rows
            If ro.Cells(8).Value = EditorBridge.FlagRow.Cells(8).Value Then
                ro.Cells(6).Value = EditorBridge.FlagRow.Cells(6).Value
            End If
        Next

        adjust_dgv_differential_impedances_height()
        adjust_dgv_single_ended_impedances_height()

        lbl_status.Text = CStr(EditorBridge.FlagRows.Count) & " rows combined."
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Takes a snapshot of every rule area's geometry, layer, name (stored as scheme) and unique
    ''' id, read in the output unit. The method does its own switch and restore, so it behaves the
    ''' same whether or not a caller already switched units.
    ''' </summary>
    Sub load_rule_areas()
        Dim original_unit As Integer
        original_unit = EditorBridge.ActiveDocument.CurrentUnit

        EditorBridge.ActiveDocument.CurrentUnit = EditorBridge.NoteRowCount
        Dim rule_areas As MGCPCB.RuleAreas
        rule_areas = EditorBridge.ActiveDocument.RuleAreas(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        Dim pcb_rule_area As MGCPCB.RuleArea
        Dim my_rule_area As rule_area

        ' Clearing first keeps repeated loads from listing an area twice.
        EditorBridge.RuleAreas.Clear()

        For Each pcb_rule_area In rule_areas
            my_rule_area = New rule_area
            my_rule_area.geom = pcb_rule_area.Geometry
            my_rule_area.layer = pcb_rule_area.Layer
            my_rule_area.scheme = pcb_rule_area.Name
            my_rule_area.uid = pcb_rule_area.UniqueId
            EditorBridge.RuleAreas.Add(my_rule_area)
        Next

        EditorBridge.ActiveDocument.CurrentUnit = original_unit

    End Sub

    ''' <summary>
    ''' Fills two lists indexed by stack position, with a 0 placeholder at index 0 so that index i
    ''' matches the 1-based layer_objects(i). LeaderXValues gets the thickness of every stack
    ''' object, and LeaderYValues gets the dielectric constant of non-signal objects and 0 for
    ''' signal layers.
    ''' </summary>
    Sub load_layer_thicknesses()
        Dim original_unit As Integer
        Dim layer_objects As MGCPCB.LayerObjects
        Dim layer_object As MGCPCB.LayerObject
        Dim i As Integer

        original_unit = EditorBridge.ActiveDocument.CurrentUnit
        EditorBridge.ActiveDocument.CurrentUnit = EditorBridge.NoteRowCount

        layer_objects = EditorBridge.ActiveDocument.LayerStack(True)
        EditorBridge.LeaderXValues.Clear()
        EditorBridge.LeaderXValues.Add(0)
        EditorBridge.LeaderYValues.Clear()
        EditorBridge.LeaderYValues.Add(0)

        ' Both lists grow by exactly one entry per object, so they stay the same length and
        ' aligned.
        For i = 1 To layer_objects.Count
            layer_object = layer_objects(i)
            EditorBridge.LeaderXValues.Add(layer_object.LayerProperties.Thickness)
            If Not layer_object.Type = MGCPCB.EPcbLayerType.epcbLayerTypeSignal Then
                EditorBridge.LeaderYValues.Add(layer_object.LayerProperties.DielectricConstant)
            Else
                EditorBridge.LeaderYValues.Add(0)
            End If
        Next

        EditorBridge.ActiveDocument.CurrentUnit = original_unit

    End Sub

    ''' <summary>
    ''' Sums the thickness of every stack object strictly between two signal layers, using the 2n
    ''' position layout. Layers 1 and 3 map to positions 2 and 6, so positions 3, 4 and 5 are added,
    ''' including layer 2's own thickness.
    ''' </summary>
    Sub get_distance_between_layers()
        Dim start_layer, end_layer, layer, original_unit As Integer

        'first get the rule areas and layer stack up info
        load_rule_areas()
        load_layer_thicknesses()

        original_unit = EditorBridge.ActiveDocument.CurrentUnit
        EditorBridge.ActiveDocument.CurrentUnit = EditorBridge.NoteRowCount
        ' If either text is not numeric, nothing is computed and only the unit switch and restore
        ' take place.
        If IsNumeric(txt_start_layer.Text) Then
            If IsNumeric(text_end_layer.Text) Then

                start_layer = CInt(txt_start_layer.Text)
                end_layer = CInt(text_end_layer.Text)
                start_layer = start_layer * 2
                end_layer = end_layer * 2

                ' Swapping the ends makes the order the layers are entered in irrelevant.
                If start_layer > end_layer Then
                    layer = start_layer
                    start_layer = end_layer
                    end_layer = layer
                End If

                'some checking
                If start_layer < 2 Or end_layer > (EditorBridge.LeaderXValues.Count - 2) Then
                    EditorBridge.ActiveDocument.CurrentUnit = original_unit
                    MsgBox("Out of bounds")
                    Exit Sub
                End If

                Dim d As Double = 0.0

                For layer = start_layer + 1 To end_layer - 1
                    d = d + EditorBridge.LeaderXValues(layer)
                Next
            End If
        End If
        EditorBridge.ActiveDocument.CurrentUnit = original_unit
    End Sub

    ''' <summary>
    ''' Builds one note line per row of both grids, labelled with the output unit's name, and stores
    ''' the text in EditorBridge.ImpedanceKey.
    ''' </summary>
    Sub update_notes()
        Dim notes_text As New System.Text.StringBuilder
        Dim my_row As DataGridViewRow
        notes_text.Length = 0
        Dim unit As String
        Dim line_text As String
        ' The unit label follows NoteRowCount, the same unit the grids' values were loaded in.
        Select Case EditorBridge.NoteRowCount
            Case MGCPCB.EPcbUnit.epcbUnitMils
                unit = "Mils"
            Case MGCPCB.EPcbUnit.epcbUnitInch
                unit = "Inches"
            Case MGCPCB.EPcbUnit.epcbUnitMM
                unit = "Millimeters"
            Case MGCPCB.EPcbUnit.epcbUnitUM
                unit = "Microns"
        End Select
        For Each my_row In dgv_differential_impedances.Rows

            line_text = ""
            If InStr(my_row.Cells.Item(7).Value, "Dp") > 0 Then
                ' A differential line is width, spacing, layers text and impedance. For example:
                ' "5-Mils_7-Mils_2-5=100 ohms".
                line_text = line_text & my_row.Cells.Item(1).Value & "-" & unit & "_" & my_row.Cells.Item(2).Value & "-" & unit & "_" & my_row.Cells.Item(7).Value & "=" & my_row.Cells.Item(8).Value & " ohms"
            Else
                line_text = line_text & my_row.Cells.Item(1).Value & "-" & unit & "_" & my_row.Cells.Item(2).Value & "-" & unit & "_" & my_row.Cells.Item(7).Value & "=" & my_row.Cells.Item(8).Value & " ohms"
            End If
            notes_text.AppendLine(line_text)
        Next

        For Each my_row In dgv_single_ended_impedances.Rows

            line_text = ""
            If InStr(my_row.Cells.Item(6).Value, "Dp") > 0 Then
                ' A single-ended line has no spacing. For example: "5-Mils_2-5=50 ohms".
                line_text = line_text & my_row.Cells.Item(1).Value & "-" & unit & "_" & my_row.Cells.Item(6).Value & "=" & my_row.Cells.Item(7).Value & " ohms"
            Else
                line_text = line_text & my_row.Cells.Item(1).Value & "-" & unit & "_" & my_row.Cells.Item(6).Value & "=" & my_row.Cells.Item(7).Value & " ohms"
            End If
            notes_text.AppendLine(line_text)
        Next

        ' The text is stored before the two Main_Form calls that follow.
        EditorBridge.ImpedanceKey = notes_text.ToString

        My.Forms.Main_Form.load_database_info()
        My.Forms.Main_Form.display_notes()


    End Sub

    ''' <summary>
    ''' Reads the row height from row 0. An empty grid throws there, and the method exits, leaving
    ''' the layout unchanged. The height (rows + 1) × rh + 3 leaves room for the header at one row's
    ''' height, so 4 rows of 22 give 113.
    ''' </summary>
    Sub adjust_dgv_differential_impedances_height()
        Dim rh As Integer
        Try
            rh = dgv_differential_impedances.Rows(0).Height
        Catch ex As Exception
            Exit Sub
        End Try

        dgv_differential_impedances.Height = (dgv_differential_impedances.Rows.Count + 1) * rh + 3
        ' The single-ended label and grid are placed below the new height, 20 px and then 5 px
        ' apart.
        lbl_single_ended_impedances.Top = dgv_differential_impedances.Top + dgv_differential_impedances.Height + 20
        dgv_single_ended_impedances.Top = lbl_single_ended_impedances.Top + lbl_single_ended_impedances.Height + 5
    End Sub

    ''' <summary>
    ''' Sizes the single-ended grid the same way, then places the status labels, progress bar and
    ''' update button beneath it. The form is resized to end 18 px below the bar, plus the menu and
    ''' tool caption heights.
    ''' </summary>
    Sub adjust_dgv_single_ended_impedances_height()
        Dim rh As Integer
        Try
            rh = dgv_single_ended_impedances.Rows(0).Height
        Catch ex As Exception
            Exit Sub
        End Try


        dgv_single_ended_impedances.Height = (dgv_single_ended_impedances.Rows.Count + 1) * rh + 3
        lbl_status_label.Top = dgv_single_ended_impedances.Top + dgv_single_ended_impedances.Height + 10
        lbl_status.Top = dgv_single_ended_impedances.Top + dgv_single_ended_impedances.Height + 10
        pb_status.Top = lbl_status_label.Top + lbl_status_label.Height + 2
        cmd_update_notes.Top = pb_status.Top
        Me.Height = pb_status.Top + pb_status.Height + 18 + SystemInformation.MenuHeight + SystemInformation.ToolWindowCaptionHeight
    End Sub

    ''' <summary>
    ''' h1 is the thickness at stack position 2n-1, just before the layer. Layer 1 has no such entry
    ''' counted and gets 0.
    ''' </summary>
    Function get_h1_value(ByVal layer As Integer) As Double
        If layer = 1 Then
            get_h1_value = 0
        Else
            get_h1_value = EditorBridge.LeaderXValues((layer * 2) - 1)
        End If
    End Function

    ''' <summary>
    ''' The permittivity is read from the same position as h1. Signal objects were stored as 0
    ''' there.
    ''' </summary>
    Function get_h1er_value(ByVal layer As Integer) As Double
        If layer = 1 Then
            get_h1er_value = 0
        Else
            get_h1er_value = EditorBridge.LeaderYValues((layer * 2) - 1)
        End If
    End Function

    ''' <summary>
    ''' h2 is the thickness at stack position 2n+1, just after the layer. The last layer
    ''' (LayerCount) gets 0.
    ''' </summary>
    Function get_h2_value(ByVal layer As Integer) As Double
        If layer = EditorBridge.ActiveDocument.LayerCount Then
            get_h2_value = 0
        Else
            get_h2_value = EditorBridge.LeaderXValues((layer * 2) + 1)
        End If
    End Function

    ''' <summary>
    ''' The permittivity is read from the same position as h2, and it is 0 for the last layer.
    ''' </summary>
    Function get_h2er_value(ByVal layer As Integer) As Double
        If layer = EditorBridge.ActiveDocument.LayerCount Then
            get_h2er_value = 0
        Else
            get_h2er_value = EditorBridge.LeaderYValues((layer * 2) + 1)
        End If
    End Function


    ''' <summary>
    ''' Finds the rule-area scheme at the trace's first and last points and returns the net-class
    ''' rule value for it, rounded to 2 decimals, as "value_scheme".
    ''' </summary>
    Function get_trace_spacing(ByVal trace As MGCPCB.Trace) As String
        Dim x1, y1, x2, y2 As Double
        Dim coords As Object
        Dim area_scheme As String
        coords = trace.Geometry.Coords(MGCPCB.EPcbUnit.epcbUnitCurrent)
        ' Coords is a two-row array: row 0 holds x, row 1 holds y, and each column is a point.
        ' Column 0 and the last column are the trace ends.
        x1 = coords(0, 0)
        y1 = coords(1, 0)
        x2 = coords(0, UBound(coords, 2))
        y2 = coords(1, UBound(coords, 2))
        Dim geom As MGCPCB.Geometry
        Dim my_rule_area As rule_area
        area_scheme = "Undefined"
        ' Every area is checked, and one containing either end sets the scheme. Later areas in the
        ' list override earlier ones, and an area's layer is not compared with the trace's layer.
        ' With no match, "Undefined" is kept.
        For Each my_rule_area In EditorBridge.RuleAreas
            geom = my_rule_area.geom
            If geom.IsPointInside(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                area_scheme = my_rule_area.scheme
            End If
            If geom.IsPointInside(x2, y2, MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                area_scheme = my_rule_area.scheme
            End If
        Next

        area_scheme = CStr(Math.Round(trace.Net.NetClass.RuleValue(trace.Layer, area_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent), 2)) & "_" & area_scheme
        get_trace_spacing = area_scheme
    End Function

    ''' <summary>
    ''' Converts between the four units, then rounds to the target unit's precision: mils 0
    ''' decimals, inches 3, millimetres 2, microns 0. An unlisted unit pair returns 0.
    ''' </summary>
    Function convert_units(ByVal old_unit As Integer, ByVal new_unit As Integer, ByVal value As Double) As Double
        Select Case old_unit

            Case MGCPCB.EPcbUnit.epcbUnitMils
                Select Case new_unit
                    Case MGCPCB.EPcbUnit.epcbUnitMils
                        convert_units = value
                    Case MGCPCB.EPcbUnit.epcbUnitInch
                        convert_units = value / 1000
                    Case MGCPCB.EPcbUnit.epcbUnitMM
                        ' 100 mils × 0.0254 = 2.54 mm, and 2.54 stays 2.54 after rounding to 2
                        ' decimals.
                        convert_units = value * 0.0254
                    Case MGCPCB.EPcbUnit.epcbUnitUM
                        convert_units = value * 25.4
                End Select

            Case MGCPCB.EPcbUnit.epcbUnitInch
                Select Case new_unit
                    Case MGCPCB.EPcbUnit.epcbUnitMils
                        convert_units = value * 1000
                    Case MGCPCB.EPcbUnit.epcbUnitInch
                        convert_units = value
                    Case MGCPCB.EPcbUnit.epcbUnitMM
                        convert_units = value * 25.4
                    Case MGCPCB.EPcbUnit.epcbUnitUM
                        convert_units = value * 25400
                End Select


            Case MGCPCB.EPcbUnit.epcbUnitMM
                Select Case new_unit
                    Case MGCPCB.EPcbUnit.epcbUnitMils
                        ' 1 mm gives 39.37 mils, which rounds to 39 below.
                        convert_units = value * 39.3700787401575
                    Case MGCPCB.EPcbUnit.epcbUnitInch
                        convert_units = value * 0.0393700787401575
                    Case MGCPCB.EPcbUnit.epcbUnitMM
                        convert_units = value
                    Case MGCPCB.EPcbUnit.epcbUnitUM
                        convert_units = value * 1000
                End Select

            Case MGCPCB.EPcbUnit.epcbUnitUM
                Select Case new_unit
                    Case MGCPCB.EPcbUnit.epcbUnitMils
                        convert_units = value * 0.0393700787401575
                    Case MGCPCB.EPcbUnit.epcbUnitInch
                        convert_units = value * 3.93700787401575E-05
                    Case MGCPCB.EPcbUnit.epcbUnitMM
                        convert_units = value / 1000
                    Case MGCPCB.EPcbUnit.epcbUnitUM
                        convert_units = value
                End Select
        End Select

        Select Case new_unit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                convert_units = Math.Round(convert_units, 0)
            Case MGCPCB.EPcbUnit.epcbUnitInch
                convert_units = Math.Round(convert_units, 3)
            Case MGCPCB.EPcbUnit.epcbUnitMM
                convert_units = Math.Round(convert_units, 2)
            Case MGCPCB.EPcbUnit.epcbUnitUM
                convert_units = Math.Round(convert_units, 0)
        End Select

    End Function

    Private Sub cmd_get_distance_between_layers_Click(sender As Object, e As EventArgs) Handles cmd_get_distance_between_layers.Click
        get_distance_between_layers()
    End Sub

    Private Sub cbo_output_unit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_output_unit.SelectedIndexChanged
        ' The old unit is captured before NoteRowCount is overwritten, so the minimum length is
        ' converted from the old unit to the new one. Going from Mils to Millimeters turns 100
        ' into 2.54.
        Dim unit As Integer = EditorBridge.NoteRowCount
        Select Case cbo_output_unit.Text
            Case "Mils"
                EditorBridge.NoteRowCount = MGCPCB.EPcbUnit.epcbUnitMils
            Case "Inches"
                EditorBridge.NoteRowCount = MGCPCB.EPcbUnit.epcbUnitInch
            Case "Millimeters"
                EditorBridge.NoteRowCount = MGCPCB.EPcbUnit.epcbUnitMM
            Case "Microns"
                EditorBridge.NoteRowCount = MGCPCB.EPcbUnit.epcbUnitUM
        End Select
        If IsNumeric(txt_min_trace_length.Text) Then
            txt_min_trace_length.Text = convert_units(unit, EditorBridge.NoteRowCount, txt_min_trace_length.Text)
        End If
    End Sub

    Private Sub cmd_load_traces_Click(sender As Object, e As EventArgs) Handles cmd_load_traces.Click
        ' load_traces must run first, because load_grids builds its rows from the groups it
        ' creates.
        load_traces()
        load_grids()
    End Sub

    Private Sub cmd_combine_selected_rows_Click(sender As Object, e As EventArgs) Handles cmd_combine_selected_rows.Click
        combine_selected_rows()
    End Sub

    Private Sub cmd_delete_selected_rows_Click(sender As Object, e As EventArgs) Handles cmd_delete_selected_rows.Click
        delete_selected_rows()
    End Sub

    Private Sub cmd_update_notes_Click(sender As Object, e As EventArgs) Handles cmd_update_notes.Click
        update_notes()
    End Sub
End Class
