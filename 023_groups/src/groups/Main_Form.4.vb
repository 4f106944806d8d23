' Keeps named groups of PCB component reference designators in MaskEngineLauncher.SectionMap, a
' dictionary from group name to a list of refdes strings. Groups are created, extended, trimmed or
' removed using the components currently selected in the active document. A group's members can
' also be selected back in the PCB by looking up each refdes. Most operations take the target
' group name from the cbo_select_group text, and each edit ends by calling
' full_list_of_existing_groups. save_groups turns the whole map into text blocks and passes them
' to SaveTextWithDialog, and every step sets lbl_status and calls Application.DoEvents so the
' label repaints.
Imports App.Resources

Namespace groups
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Public Sub save_groups()
        Dim sb As New Text.StringBuilder

        Dim aGroupName, aComponentRefdes As String
        Dim aComponents As List(Of String)

        Me.lbl_status.Text = "Saving groups..."
        Application.DoEvents()

        ' The version header is written only when ScratchText is non-empty; in VB a Nothing string
        ' also compares equal to "", so a null value is skipped as well.
        If Not MaskEngineLauncher.ScratchText = "" Then
            sb.AppendLine("# DriverVersion: " & MaskEngineLauncher.ScratchText)
        End If

        ' Each group becomes one block: a separator row, "Name:", "Refdes:" followed by one refdes
        ' per line, an empty SubroutineStart/SubroutineEnd pair and a blank line. For example,
        ' group PWR holding U1 and C3 gives Name: PWR, Refdes:, U1, C3, SubroutineStart,
        ' SubroutineEnd. Blocks follow the dictionary's enumeration order.
        For Each pair As KeyValuePair(Of String, List(Of String)) In MaskEngineLauncher.SectionMap
            aGroupName = pair.Key
            aComponents = pair.Value
            sb.AppendLine("##########################################################################")
            sb.AppendLine("Name: " & aGroupName)
            sb.AppendLine("Refdes:")
            For Each aComponentRefdes In aComponents
                sb.AppendLine(aComponentRefdes)
            Next
            sb.AppendLine("SubroutineStart")
            sb.AppendLine("SubroutineEnd")
            sb.AppendLine("")
        Next

        MaskEngineLauncher.SaveTextWithDialog(sb.ToString, "", MaskEngineLauncher.PendingText)
        Me.lbl_status.Text = "Groups saved."
        Application.DoEvents()
    End Sub

    Public Sub create_new_group()
        Dim aComponents As List(Of String) = New List(Of String)

        Me.lbl_status.Text = "Creating new group..."
        Application.DoEvents()

        ' The map is created on first use so the first group can be added to it.
        If MaskEngineLauncher.SectionMap Is Nothing Then MaskEngineLauncher.SectionMap = New Dictionary(Of String, List(Of String))

        ' Collects only selected general package components, with "*" matching any refdes; if
        ' nothing is selected, the group is stored with an empty list.
        Dim aSelectedComponents As MGCPCB.Components = MaskEngineLauncher.ActiveDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompGeneral, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        For Each aComp As MGCPCB.Component In aSelectedComponents
            aComponents.Add(aComp.RefDes)
        Next

        Dim aGroupName As String = Me.txt_new_group.Text

        ' A new name adds both the key and a combo entry. An existing name first offers to replace
        ' its list. If that is declined, it offers to append, and declining both leaves the group
        ' unchanged.
        If MaskEngineLauncher.SectionMap.ContainsKey(aGroupName) = False Then
            MaskEngineLauncher.SectionMap.Add(aGroupName, aComponents)
            Me.cbo_select_group.Items.Add(aGroupName)
            Me.cbo_select_group.Enabled = True
        ElseIf MsgBox("Group has already been defined. Do you want to overwrite it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            MaskEngineLauncher.SectionMap(aGroupName) = aComponents
        ElseIf MsgBox("Do you want to append the components to the current group?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The append adds only refdes not already present, so existing {R1,R2} with selection
            ' {R2,R3} becomes {R1,R2,R3}. The list is edited in place, so the reassignment below
            ' stores the same object.
            Dim aExistingGroup As List(Of String) = MaskEngineLauncher.SectionMap(aGroupName)
            For Each aComponentRefdes As String In aComponents
                If aExistingGroup.Contains(aComponentRefdes) = False Then aExistingGroup.Add(aComponentRefdes)
            Next
            MaskEngineLauncher.SectionMap(aGroupName) = aExistingGroup
        End If

        Me.full_list_of_existing_groups()
        Me.lbl_status.Text = "New group created."
        Application.DoEvents()
    End Sub

    Public Sub select_group_components_in_PCB()
        Dim aGroupName As String = Me.cbo_select_group.Text
        Me.lbl_status.Text = "Selecting components in group """ & aGroupName & """"
        Application.DoEvents()
        ' When the combo text does not name an existing group, nothing is selected.
        If MaskEngineLauncher.SectionMap.ContainsKey(aGroupName) = False Then Exit Sub
        Dim aComponents As List(Of String) = MaskEngineLauncher.SectionMap(aGroupName)
        ' A fresh Components collection gathers the group's parts so that setting Selected once
        ' selects them all; each refdes is looked up in the active document.
        Dim aPCBComponents As MGCPCB.Components = MaskEngineLauncher.CadApplication.Utility.NewComponents()
        Dim aPCBComponent As MGCPCB.Component
        For Each aComponentRefdes As String In aComponents
            aPCBComponent = MaskEngineLauncher.ActiveDocument.FindComponent(aComponentRefdes)
            aPCBComponents.Add(aPCBComponent)
        Next
        aPCBComponents.Selected = True
        Me.lbl_status.Text = "Selected components in group """ & aGroupName & """"
        Application.DoEvents()
    End Sub

    Public Sub dissolve_group()
        Dim aGroupName As String = Me.cbo_select_group.Text
        Me.lbl_status.Text = "Dissolving group """ & aGroupName & """"
        Application.DoEvents()
        ' Any answer other than Cancel proceeds. Removal touches only the dictionary and the combo
        ' items, and the refresh and status update run even when the name is not a group.
        If MsgBox("Delete group """ & aGroupName & """?" & vbCrLf & vbCrLf & "This operation does nothing to the components in the PCB." & vbCrLf & "This operation is permanent.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Cancel Then
            If MaskEngineLauncher.SectionMap.ContainsKey(aGroupName) Then
                Dim aSuccess As Boolean = MaskEngineLauncher.SectionMap.Remove(aGroupName)
                Me.cbo_select_group.Items.Remove(aGroupName)
            End If
            Me.full_list_of_existing_groups()
            Me.lbl_status.Text = "Group """ & aGroupName & """ dissolved."
            Application.DoEvents()
        End If
    End Sub

    Public Sub delete_selected_components_from_group()
        Dim aGroupName As String = Me.cbo_select_group.Text
        Me.lbl_status.Text = "Removing components from group """ & aGroupName & """"
        Application.DoEvents()
        Dim aPCBComponents As MGCPCB.Components = MaskEngineLauncher.ActiveDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompGeneral, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        Dim aExistingGroup As List(Of String)
        ' aExistingGroup stays Nothing when the combo text is not a group name, so the loop is
        ' skipped and only the status changes.
        If MaskEngineLauncher.SectionMap.ContainsKey(aGroupName) Then aExistingGroup = MaskEngineLauncher.SectionMap(aGroupName)

        If aExistingGroup IsNot Nothing Then
            For Each aComp As MGCPCB.Component In aPCBComponents
                If aExistingGroup.Contains(aComp.RefDes) Then
                    ' List.Remove drops only the first matching entry for each selected refdes.
                    Dim aSuccess As Boolean = aExistingGroup.Remove(aComp.RefDes)
                End If
            Next
        End If

        Me.full_list_of_existing_groups()
        Me.lbl_status.Text = "Removed components from group """ & aGroupName & """."
        Application.DoEvents()
    End Sub


    Public Sub add_selected_components_to_group()
        Dim aGroupName As String = Me.cbo_select_group.Text
        Me.lbl_status.Text = "Adding components to group """ & aGroupName & """"
        Application.DoEvents()
        Dim aComponents As MGCPCB.Components = MaskEngineLauncher.ActiveDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompGeneral, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")

        Dim aRefdes As String
        ' When the name is not a key, nothing is added, because this path never creates a group.
        ' Selected refdes already in the group are skipped, so no duplicates are added.
        If MaskEngineLauncher.SectionMap.ContainsKey(aGroupName) Then
            Dim aExistingGroup As List(Of String) = MaskEngineLauncher.SectionMap(aGroupName)
            For Each aComp As MGCPCB.Component In aComponents
                aRefdes = aComp.RefDes
                If aExistingGroup.Contains(aRefdes) = False Then aExistingGroup.Add(aRefdes)
            Next
        End If

        Me.full_list_of_existing_groups()
        Me.lbl_status.Text = "Added components to group """ & aGroupName & """."
        Application.DoEvents()
    End Sub

End Class
End Namespace
