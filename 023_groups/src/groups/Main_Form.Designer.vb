Namespace groups
Partial Public Class Main_Form
    ' The controls that the fields above and the job code name, laid out plainly in one column.
    Friend WithEvents lbl_selected_group As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Dim y As Integer = 8
        lbl_status_lbl = New Label() With {.Text = "Status:"}
        lbl_status = New Label()
        lbl_select_group = New Label() With {.Text = "Group:"}
        cbo_select_group = New ComboBox() With {.Enabled = False}
        lbl_new_group = New Label() With {.Text = "New group name:"}
        txt_new_group = New TextBox()
        lbl_add_new_group = New Label() With {.Text = "Create a group from the selected components"}
        cmd_add_new_group = New Button() With {.Text = "Add new group"}
        lbl_select_comps = New Label() With {.Text = "Select the components of the group"}
        cmd_select_comps = New Button() With {.Text = "Select"}
        lbl_dissolve_group = New Label() With {.Text = "Dissolve the group"}
        cmd_dissolve_group = New Button() With {.Text = "Dissolve"}
        lbl_delete_comps_from_group = New Label() With {.Text = "Remove the selected components from the group"}
        cmd_delete_comps_from_group = New Button() With {.Text = "Remove"}
        lbl_add_comps_to_group = New Label() With {.Text = "Add the selected components to the group"}
        cmd_add_comps_to_group = New Button() With {.Text = "Add"}
        lbl_get_group_of_selected_component = New Label() With {.Text = "Group of the selected component"}
        cmd_get_group_of_selected_component = New Button() With {.Text = "Find"}
        lbl_selected_group = New Label()
        lbl_draw_group_outlines = New Label() With {.Text = "Draw the group outlines"}
        cmd_draw_group_outlines = New Button() With {.Text = "Draw"}
        lbl_clear_userlayer_outlines = New Label() With {.Text = "Clear the group outlines"}
        cmd_clear_userlayer_outlines = New Button() With {.Text = "Clear"}
        chk_keep_on_top = New CheckBox() With {.Text = "Keep on top"}
        pb_status = New ProgressBar()
        dlg_folder = New FolderBrowserDialog()
        dlg_open = New OpenFileDialog()
        dlg_save = New SaveFileDialog()
        For Each row As Control() In New Control()() {
                New Control() {lbl_select_group, cbo_select_group}, New Control() {lbl_new_group, txt_new_group},
                New Control() {lbl_add_new_group, cmd_add_new_group}, New Control() {lbl_select_comps, cmd_select_comps},
                New Control() {lbl_dissolve_group, cmd_dissolve_group}, New Control() {lbl_delete_comps_from_group, cmd_delete_comps_from_group},
                New Control() {lbl_add_comps_to_group, cmd_add_comps_to_group}, New Control() {lbl_get_group_of_selected_component, cmd_get_group_of_selected_component},
                New Control() {lbl_selected_group}, New Control() {lbl_draw_group_outlines, cmd_draw_group_outlines},
                New Control() {lbl_clear_userlayer_outlines, cmd_clear_userlayer_outlines}, New Control() {chk_keep_on_top},
                New Control() {lbl_status_lbl, lbl_status}, New Control() {pb_status}}
            row(0).SetBounds(8, y, If(row.Length = 1, 420, 280), 23)
            If row.Length = 2 Then row(1).SetBounds(296, y, 132, 23)
            Controls.AddRange(row)
            y += 30
        Next
        ClientSize = New Size(436, y)
        Text = "Groups"
        AddHandler Load, AddressOf Main_FormLoad
        AddHandler FormClosing, AddressOf SaveUserStateOnClosing
        AddHandler chk_keep_on_top.CheckedChanged, AddressOf OnKeepOnTopChanged
    End Sub
End Class
End Namespace
