Imports App.Resources

Namespace groups
Partial Public Class Main_Form
    ' Each button runs the job its name names.
    Private Sub cmd_add_new_group_Click(sender As Object, e As EventArgs) Handles cmd_add_new_group.Click
        create_new_group()
    End Sub

    Private Sub cmd_select_comps_Click(sender As Object, e As EventArgs) Handles cmd_select_comps.Click
        select_group_components_in_PCB()
    End Sub

    Private Sub cmd_dissolve_group_Click(sender As Object, e As EventArgs) Handles cmd_dissolve_group.Click
        dissolve_group()
    End Sub

    Private Sub cmd_delete_comps_from_group_Click(sender As Object, e As EventArgs) Handles cmd_delete_comps_from_group.Click
        delete_selected_components_from_group()
    End Sub

    Private Sub cmd_add_comps_to_group_Click(sender As Object, e As EventArgs) Handles cmd_add_comps_to_group.Click
        add_selected_components_to_group()
    End Sub

    Private Sub cmd_get_group_of_selected_component_Click(sender As Object, e As EventArgs) Handles cmd_get_group_of_selected_component.Click
        find_group_of_selected_component()
    End Sub

    ' The draw releases the mask engine when it ends, so the engine is connected before each draw.
    Private Sub cmd_draw_group_outlines_Click(sender As Object, e As EventArgs) Handles cmd_draw_group_outlines.Click
        ConnectMaskEngine(sender, e)
        draw_group_outlines()
    End Sub

    Private Sub cmd_clear_userlayer_outlines_Click(sender As Object, e As EventArgs) Handles cmd_clear_userlayer_outlines.Click
        clear_group_outlines()
    End Sub

    ' Refills the group list from the groups held, keeping the group in view.
    Public Sub full_list_of_existing_groups()
        Dim aGroupName As String = cbo_select_group.Text
        cbo_select_group.Items.Clear()
        For Each aName As String In MaskEngineLauncher.SectionMap.Keys
            cbo_select_group.Items.Add(aName)
        Next
        cbo_select_group.Enabled = cbo_select_group.Items.Count > 0
        If MaskEngineLauncher.SectionMap.ContainsKey(aGroupName) Then cbo_select_group.Text = aGroupName
    End Sub

    Public Sub update_status_bar(ByVal bar As Label, ByVal text As String)
        bar.Text = text
    End Sub

    ' The user layer that the group outlines are drawn on.
    Public Function get_active_document() As MGCPCB.UserLayer
        Return MaskEngineLauncher.ActiveDocument.SetupParameter.PutUserLayer("Group Outlines")
    End Function

    ' Leaves only a band of the given width inside the mask's edges, in the same mask.
    Public Function get_mask_outline(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal width As Double) As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim inner As MASKENGINEAUTOMATIONCONTROLLERLib.Mask = MaskEngineLauncher.MaskEngineInstance.Masks.Add()
        inner.Shapes.AddByMask(msk)
        inner.Oversize(-width, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, CType(MaskEngineLauncher.ActiveDocument.CurrentUnit, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit))
        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, inner)
        Return msk
    End Function

    Const Comment_for_outline_userlayer As String = "The group outlines are drawn on a userlayer." & vbCrLf & "Do you want a new userlayer for them ?"

    ' Appends the line to the log file beside the design.
    Public Sub write_to_logfile(ByVal text As String)
        Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(MaskEngineLauncher.ActiveDocument.Path & "groups_log.txt", True)
            sw.WriteLine(text)
        End Using
    End Sub

    Public Function strip_layername_from_userlayer(ByVal ul As MGCPCB.UserLayer) As String
        Return ul.Name
    End Function

    ' The name of the sub or function that calls it.
    Public Function CurrentSubOrFuncName(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal name As String = "") As String
        Return name
    End Function
End Class
End Namespace
