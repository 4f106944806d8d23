' Declares the main window's controls as WithEvents fields, builds the form in the constructor,
' and releases the component container when the form is disposed. Each control field holds Nothing
' until something assigns it, so it cannot be used before InitializeComponent runs.
Namespace groups
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds non-visual components; it stays Nothing unless assigned, which is why Dispose checks
    ''' it first.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these controls, and reassigning a
    ''' field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents lbl_status_lbl As System.Windows.Forms.Label
    Friend WithEvents lbl_status As System.Windows.Forms.Label
    Friend WithEvents cbo_select_group As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_select_group As System.Windows.Forms.Label
    Friend WithEvents txt_new_group As System.Windows.Forms.TextBox
    Friend WithEvents lbl_new_group As System.Windows.Forms.Label
    Friend WithEvents cmd_add_new_group As System.Windows.Forms.Button
    Friend WithEvents lbl_add_new_group As System.Windows.Forms.Label
    Friend WithEvents lbl_select_comps As System.Windows.Forms.Label
    Friend WithEvents cmd_select_comps As System.Windows.Forms.Button
    Friend WithEvents lbl_dissolve_group As System.Windows.Forms.Label
    Friend WithEvents cmd_dissolve_group As System.Windows.Forms.Button
    Friend WithEvents lbl_delete_comps_from_group As System.Windows.Forms.Label
    Friend WithEvents cmd_delete_comps_from_group As System.Windows.Forms.Button
    Friend WithEvents lbl_add_comps_to_group As System.Windows.Forms.Label
    Friend WithEvents cmd_add_comps_to_group As System.Windows.Forms.Button
    Friend WithEvents chk_keep_on_top As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_get_group_of_selected_component As System.Windows.Forms.Label
    Friend WithEvents cmd_get_group_of_selected_component As System.Windows.Forms.Button
    Friend WithEvents lbl_draw_group_outlines As System.Windows.Forms.Label
    Friend WithEvents cmd_draw_group_outlines As System.Windows.Forms.Button

    Friend WithEvents cmd_clear_userlayer_outlines As System.Windows.Forms.Button
    Friend WithEvents lbl_clear_userlayer_outlines As System.Windows.Forms.Label
    Friend WithEvents pb_status As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' InitializeComponent runs first so any later constructor code finds the controls already
    ''' created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not during finalization.
        If disposing Then
            If _components IsNot Nothing Then
                _components.Dispose()
            End If
        End If
        ' The base call always runs, so the form still releases its handle and child controls.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
