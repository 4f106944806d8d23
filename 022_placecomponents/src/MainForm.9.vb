' Runs PCB editing commands on the document's currently selected package components and connects
' the form's buttons, checkboxes and combo boxes to the routines that do the work. Group
' maintenance edits the shared saved_comp_groups list: it drops groups that contain a selected
' reference designator, or it refreshes groups whose name matches one and then persists the whole
' list with save_comp_groups. Straightening rounds every selected component's orientation inside
' one transaction, so the rotations are committed or rolled back together. Pin list export writes
' tab-separated pin and net lines. Comparison reads two such files, normalizes the net names, and
' saves two reports of the nets that appear in only one file.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports System.Text
Imports System.IO
Imports System.Collections
Imports System.Math
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Public Delegate Sub set_status_value(ByVal str As String)
    
    ''' <summary>
    ''' Collects the names of every saved group whose Refs include any selected reference
    ''' designator, then removes those groups in a second pass. Removing inside the For Each over
    ''' saved_comp_groups would break that enumeration. A group matched by several selected parts is
    ''' named more than once, which does no harm. Because removal matches by name, any other group
    ''' with the same GroupName is removed too.
    ''' </summary>
    Public Sub delete_component_groups()
        Dim selected_components As MGCPCB.Components
        Dim curr_comp As MGCPCB.Component
        Dim currgroup As comp_group
        Dim refs As List(Of String)
        Dim groupnames_to_delete As New List(Of String)
        ' Takes only selected components of package cells, of any component type, with a wildcard
        ' name filter.
        selected_components = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        For Each curr_comp In selected_components
            Dim currref As String = curr_comp.RefDes
            For Each currgroup In saved_comp_groups
                refs = currgroup.Refs
                For Each ref As String In refs
                    If ref = currref Then
                        groupnames_to_delete.Add(currgroup.GroupName)
                    End If
                Next
            Next
        Next
        ' Walks backward so that RemoveAt does not shift entries still to be checked. With three
        ' groups and indices 0 and 1 marked, it removes 1 and then 0, and index 2 is never
        ' touched. A forward walk would skip the entry that slides into the removed slot.
        For j As Integer = saved_comp_groups.Count - 1 To 0 Step -1
            If groupnames_to_delete.Contains(saved_comp_groups(j).GroupName) Then
                saved_comp_groups.RemoveAt(j)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes only groups whose GroupName equals a selected component's RefDes, by calling
    ''' set_values on each one. It then saves the full group list, even when nothing matched.
    ''' </summary>
    Public Sub update_component_group_location()
        Dim currcomp As MGCPCB.Component
        Dim currgroup As comp_group
        Dim selected_components As MGCPCB.Components
        Dim listofgroups As New List(Of comp_group)
        Dim firstref As String
        Dim comps_with_driver_coords As New Dictionary(Of String, Double())
        Dim driver_center_coords(1) As Double
        Dim list_of_center_coords As New List(Of Double())
        Dim listofrefs_to_reset As New List(Of String)
        lbl_status.Text = "Updating component group locations . . ."
        selected_components = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        For Each currcomp In selected_components
            firstref = currcomp.RefDes
            For Each currgroup In saved_comp_groups
                If currgroup.GroupName = firstref Then
                    currgroup.set_values()
                End If
            Next
        Next
        save_comp_groups()
        lbl_status.Text = "Done updating component group locations"
    End Sub
    Public Sub straighten_components()
        Dim selected_components As MGCPCB.Components
        Dim currcomp As MGCPCB.Component
        Dim curr_angle As Double
        Dim nearest_angle As Integer
        ' Under Option Strict Off the combo text is converted implicitly to Integer with CInt
        ' rules, so "22.5" becomes 22 through round-half-to-even. Text that is not numeric throws
        ' instead. In that case the step falls back to 45, and the box is updated so the user sees
        ' the step that was used.
        Try
            nearest_angle = cbo_nearest_angle.Text
        Catch ex As Exception
            nearest_angle = 45
            cbo_nearest_angle.Text = 45
        End Try
        Try
            ' Design rule checking is off for this edit. If the transaction cannot start, no
            ' component is touched.
            If PcbDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                selected_components = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
                For Each currcomp In selected_components
                    curr_angle = currcomp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                    ' The orientation in degrees is passed through round_to with the chosen step,
                    ' and the result is written back as the new orientation.
                    curr_angle = round_to(curr_angle, nearest_angle)
                    currcomp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = curr_angle
                Next
                ' Commits every rotation in one transaction.
                PcbDocument.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' An exception on any component rolls back the orientations already changed in this
            ' pass.
            PcbDocument.TransactionEnd(False)
        End Try
    End Sub
    ''' <summary>
    ''' Builds one line per pin of the component the user names: the pin name, a tab, and the net
    ''' name. A pin with no net gets an empty net field. This tab layout is the same one
    ''' compare_pin_lists reads.
    ''' </summary>
    Public Sub export_pin_list()
        Dim ref_des_To_Do As String
        Dim currcomp As MGCPCB.Component
        Dim currpin As MGCPCB.Pin
        Dim pins As MGCPCB.Pins
        Dim new_SB As New System.Text.StringBuilder
        ref_des_To_Do = InputBox("What Component do you want to make a pin list for (the reference designator)")
        currcomp = PcbDocument.FindComponent(ref_des_To_Do)
        Dim pin_name As String
        Dim net_name As String
        new_SB.Length = 0
        If currcomp IsNot Nothing Then
            pins = currcomp.Pins()
            For Each currpin In pins
                pin_name = currpin.Name
                If currpin.Net IsNot Nothing Then net_name = currpin.Net.Name Else net_name = ""
                new_SB.AppendLine(pin_name & vbTab & net_name)
            Next
        Else
            ' Nothing is written when the lookup fails.
            MsgBox(ref_des_To_Do & " is not a valid reference designator in this design.  Please try again.")
            Exit Sub
        End If
        save_file(new_SB.ToString(), "Save the pin list file:", "")
    End Sub
    ''' <summary>
    ''' Compares the net names in two pin list files, each made of tab-separated pin and net lines.
    ''' It reports the nets in the first file that are missing from the second, with their PCB pins
    ''' where the net exists. A separate report lists the nets in the second file that are missing
    ''' from the first.
    ''' </summary>
    Public Sub compare_pin_lists()
        Dim lines_to_read As ArrayList
        Dim lines_to_read_pcb As ArrayList
        Dim i As Integer
        Dim fromdict As New Dictionary(Of String, String)
        Dim todict As New Dictionary(Of String, String)
        Dim fromlist As New List(Of String)
        Dim tolist As New List(Of String)
        Dim nets_in_pcb As New List(Of String)
        Dim pcb_net_names As New Dictionary(Of String, String)
        Dim pins_list As New List(Of String)
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim pinfrom As String
        Dim pinto As String
        Dim nettotest As String
        Dim split_chars() As String
        Dim pin_str As String
        Dim new_SB As New System.Text.StringBuilder
        Dim new_SB2 As New System.Text.StringBuilder
        lines_to_read = read_user_select_file("Select the first pin list file:", "")
        lines_to_read_pcb = read_user_select_file("Select the second pin list file:", "")
        Dim i_ctr As Integer
        nets_in_pcb.Clear()
        fromlist.Clear()
        fromdict.Clear()
        tolist.Clear()
        todict.Clear()
        ' Only lines that contain a tab are used. Splitting on the tab therefore always gives at
        ' least two fields, so index 1 is always present, and any field after the second is
        ' ignored. Spaces are removed and letters uppercased, so "Net 1" and "NET1" count as the
        ' same net. For a pin that appears twice, the dictionary keeps the first net it saw.
        For i = 0 To lines_to_read.Count - 1
            If InStr(lines_to_read(i), Chr(9)) > 0 Then
                split_chars = Split(lines_to_read(i), Chr(9))
                pinfrom = UCase(split_chars(0).Replace(" ", ""))
                pinto = UCase(split_chars(1).Replace(" ", ""))
                If Not fromdict.ContainsKey(pinfrom) Then fromdict.Add(pinfrom, pinto)
                If Not fromlist.Contains(pinto) Then fromlist.Add(pinto)
            End If
        Next
        For i = 0 To lines_to_read_pcb.Count - 1
            If InStr(lines_to_read_pcb(i), Chr(9)) > 0 Then
                split_chars = Split(lines_to_read_pcb(i), Chr(9))
                pinfrom = UCase(split_chars(0).Replace(" ", ""))
                pinto = UCase(split_chars(1).Replace(" ", ""))
                If Not todict.ContainsKey(pinfrom) Then todict.Add(pinfrom, pinto)
                If Not tolist.Contains(pinto) Then tolist.Add(pinto)
            End If
        Next
        ' Maps each normalized PCB net name back to the actual name, so that FindNet below gets
        ' the exact spelling. When two PCB nets normalize to the same key, the first one wins.
        nets = PcbDocument.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll)
        For Each net In nets
            nettotest = UCase(net.Name.Replace(" ", ""))
            If Not nets_in_pcb.Contains(nettotest) Then nets_in_pcb.Add(nettotest)
            If Not pcb_net_names.ContainsKey(nettotest) Then pcb_net_names.Add(nettotest, net.Name)
        Next
        new_SB.Length = 0
        new_SB2.Length = 0
        ' Each net that is in the first file but not in the second is written out. If the design
        ' also has that net, a second line lists its pins as RefDes-PinName joined by commas. For
        ' example, pins 3 on U1 and 1 on R5 give "U1-3, R5-1".
        For Each nettotest In fromlist
            If Not tolist.Contains(nettotest) Then
                new_SB.AppendLine(nettotest)
                If nets_in_pcb.Contains(nettotest) Then
                    net = PcbDocument.FindNet(pcb_net_names(nettotest))
                    pins = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
                    pins_list.Clear()
                    For Each pin In pins
                        pins_list.Add(pin.Component.RefDes & "-" & pin.Name)
                    Next
                    ' A net with no pins produces an empty pin string instead of an index error.
                    If pins_list.Count > 0 Then pin_str = pins_list(0) Else pin_str = ""
                    For i_ctr = 1 To pins_list.Count - 1
                        pin_str = pin_str & ", " & pins_list(i_ctr)
                    Next
                    new_SB.AppendLine(nettotest & " is in PCB, with the following pins: " & pin_str)
                End If
            End If
        Next
        ' The reverse check gives only net names, with no PCB pin lookup.
        For Each nettotest In tolist
            If Not fromlist.Contains(nettotest) Then
                new_SB2.AppendLine(nettotest)
            End If
        Next
        ' Opens two save prompts one after the other, the first report and then the second.
        save_file(new_SB.ToString(), "Save the report of nets in the first file not found in the second file:", "")
        save_file(new_SB2.ToString(), "Save the report of nets in the second file not found in the first file:", "")
    End Sub
    Private Sub cmd_align_condense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_align_condense.Click
        Call align_and_condense_components()
    End Sub

    Private Sub cmd_align_condense_component_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_align_condense_component_groups.Click
        do_the_group_align_and_condense()
    End Sub


    ''' <summary>
    ''' Clears the motion graphics, ends the PCB GUI command in progress, and resets mouse_ctr so
    ''' the next interactive selection counts from zero. This handler has no Handles clause in this
    ''' file.
    ''' </summary>
    Private Sub cmd_done_selecting_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ClearMotionGraphics()
        PcbGui.TerminateCommand()
        mouse_ctr = 0
    End Sub


    ''' <summary>
    ''' Keeps the two sort checkboxes mutually exclusive. Unchecking the other box raises its own
    ''' CheckedChanged, so evaluate_sort_checkboxes runs twice in that case.
    ''' </summary>
    Private Sub chk_sort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_sort.CheckedChanged
        If chk_sort.Checked Then
            chk_sort_by_current_location.Checked = False
        End If
        evaluate_sort_checkboxes()
    End Sub

    Private Sub chk_sort_by_current_location_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_sort_by_current_location.CheckedChanged
        If chk_sort_by_current_location.Checked Then
            chk_sort.Checked = False
        End If
        evaluate_sort_checkboxes()
    End Sub

    ''' <summary>
    ''' Clearance is re-read both when a list item is chosen and when focus leaves the box, so typed
    ''' values are applied as well.
    ''' </summary>
    Private Sub cbo_grp_clearance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_grp_clearance.SelectedIndexChanged
        update_clearance()
    End Sub

    ''' <summary>
    ''' Both direction radio buttons share one evaluation. Switching between them raises both
    ''' events.
    ''' </summary>
    Private Sub rb_horizontal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_horizontal.CheckedChanged
        evaluate_direction_radio_buttons()
    End Sub

    Private Sub rb_vertical_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_vertical.CheckedChanged
        evaluate_direction_radio_buttons()
    End Sub

    Private Sub cmd_swap_component_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_swap_component_groups.Click
        swap_groups()
    End Sub

    Private Sub cbo_grp_clearance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_grp_clearance.Leave
        update_clearance()
    End Sub

    Private Sub cmd_order_comps_by_fromtos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_order_comps_by_fromtos.Click
        order_comps_by_net_connections()
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to cmd_select_component_groups.
    ''' </summary>
    Private Sub cmd_order_groups_by_net_connection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_select_component_groups.Click
        select_component_groups_starter()
    End Sub

    Private Sub cmd_continue_ordering_component_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_continue_ordering_component_groups.Click
        Call pin_to_pin_continue_ordering_groups_after_pins_are_selected()
    End Sub

    Private Sub cmd_select_components_for_net_connection_swap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_select_components_for_net_connection_swap.Click
        get_components_for_swapping_component_groups_by_net_connection()
    End Sub

    Private Sub cmd_clear_all_component_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_clear_all_component_groups.Click
        clear_all_component_groups()
    End Sub

    Private Sub cmd_highlight_all_component_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_highlight_all_component_groups.Click
        highlight_all_component_groups()
    End Sub

    Private Sub cmd_delete_component_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_delete_component_groups.Click
        delete_component_groups()
    End Sub

    Private Sub cmd_straighten_comps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_straighten_comps.Click
        straighten_components()
    End Sub

    Private Sub lbl_straighten_comps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_straighten_comps.Click

    End Sub

    Private Sub lbl_angle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_angle.Click

    End Sub

    Private Sub cmd_report_pin_pitch_data_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_report_pin_pitch_data.Click
        report_pin_pitch_data()
    End Sub

    Private Sub cmd_report_comp_locations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_report_comp_locations.Click
        report_component_locations()
    End Sub

    Private Sub cbo_nearest_angle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_nearest_angle.SelectedIndexChanged

    End Sub


    Private Sub cmd_t2p_continue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_t2p_continue.Click
        trace_to_pin_continue_ordering_groups_after_pins_are_selected()
    End Sub

    Private Sub cmd_update_selected_group_location_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_update_selected_group_location.Click
        update_component_group_location()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause in this file.
    ''' </summary>
    Private Sub chk_align_on_largest_component_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        evaluate_sort_checkboxes()
    End Sub

    ''' <summary>
    ''' Copies the checkbox state into the select_parts_on_active_side_only flag each time the box
    ''' changes.
    ''' </summary>
    Private Sub chk_parts_on_active_side_only_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_parts_on_active_side_only.CheckedChanged
        If chk_parts_on_active_side_only.Checked Then
            select_parts_on_active_side_only = True
        Else
            select_parts_on_active_side_only = False
        End If
    End Sub
End Class
