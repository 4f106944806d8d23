' Lets the user pick one of eleven flag shapes with radio buttons and pushes the choice into the
' shared EditorBridge state used by the main form. On load, the form checks the button that
' matches the current EditorBridge.FlagId. Each later CheckedChanged event goes through
' evaluate_radio_buttons. That method maps the button to an id from 0 to 10, then updates the main
' form's preview image, the current flag, its shape points, and the notes panel. The eval flag
' keeps the initial sync from writing back into that state.
Imports Core

Public Class frm_select_flag
    ''' <summary>
    ''' When False, evaluate_radio_buttons ignores CheckedChanged events; it is only False while
    ''' Load is setting the buttons from stored state.
    ''' </summary>
    Public eval As Boolean
    Private Sub frm_select_flag_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' Setting Checked in check_current_flag_mode_radio_button raises CheckedChanged, so eval
        ' is cleared first to keep that sync from rewriting EditorBridge and repainting the main
        ' form.
        eval = False
        check_current_flag_mode_radio_button()
        eval = True
    End Sub


    ''' <summary>
    ''' Unchecks every RadioButton, then checks the one whose index equals FlagId. For example,
    ''' FlagId 3 checks rb_flag_square_sharp. A FlagId outside 0 to 10 leaves no button checked.
    ''' </summary>
    Public Sub check_current_flag_mode_radio_button()
        ' Only direct children of the form are scanned; radio buttons inside a container control
        ' would not be reset here.
        For Each c As Control In Me.Controls
            If c.GetType Is GetType(RadioButton) Then
                CType(c, System.Windows.Forms.RadioButton).Checked = False
            End If
        Next
        Select Case EditorBridge.FlagId
            Case 0
                rb_flag_hex.Checked = True
            Case 1
                rb_flag_pent.Checked = True
            Case 2
                rb_flag_square_rounded.Checked = True
            Case 3
                rb_flag_square_sharp.Checked = True
            Case 4
                rb_flag_triangle_left_rounded.Checked = True
            Case 5
                rb_flag_triangle_left_sharp.Checked = True
            Case 6
                rb_flag_triangle_right_rounded.Checked = True
            Case 7
                rb_flag_triangle_right_sharp.Checked = True
            Case 8
                rb_flag_triangle_up_rounded.Checked = True
            Case 9
                rb_flag_triangle_up_sharp.Checked = True
            Case 10
                rb_flag_circle.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' The ids here are the inverse of the mapping in check_current_flag_mode_radio_button, so both
    ''' Select blocks must change together. CheckedChanged fires on unchecking as well as checking
    ''' and the Checked state is not tested, so one user switch calls this for both the old and the
    ''' new button.
    ''' </summary>
    Public Sub evaluate_radio_buttons(name As String)
        If eval = True Then
            Select Case name
                Case rb_flag_hex.Name
                    EditorBridge.FlagId = 0
                Case rb_flag_pent.Name
                    EditorBridge.FlagId = 1
                Case rb_flag_square_rounded.Name
                    EditorBridge.FlagId = 2
                Case rb_flag_square_sharp.Name
                    EditorBridge.FlagId = 3
                Case rb_flag_triangle_left_rounded.Name
                    EditorBridge.FlagId = 4
                Case rb_flag_triangle_left_sharp.Name
                    EditorBridge.FlagId = 5
                Case rb_flag_triangle_right_rounded.Name
                    EditorBridge.FlagId = 6
                Case rb_flag_triangle_right_sharp.Name
                    EditorBridge.FlagId = 7
                Case rb_flag_triangle_up_rounded.Name
                    EditorBridge.FlagId = 8
                Case rb_flag_triangle_up_sharp.Name
                    EditorBridge.FlagId = 9
                Case rb_flag_circle.Name
                    EditorBridge.FlagId = 10
            End Select
            ' The refresh below runs even when name matched no case, using the unchanged FlagId.
            My.Forms.Main_Form.pic_box_small_flags.Image = My.Forms.Main_Form.imglist.Images(EditorBridge.FlagId)
            ' FlagsByKey is keyed by the id as text, so id 3 looks up "3". The image list index
            ' and this key must refer to the same shape.
            EditorBridge.CurrentFlag = EditorBridge.FlagsByKey(CStr(EditorBridge.FlagId))
            EditorBridge.ShapePoints = EditorBridge.CurrentFlag.ptary
            ' Invalidate makes the notes panel repaint with the new ShapePoints.
            My.Forms.Main_Form.pnl_notes.Invalidate()
        End If
    End Sub
   
    Private Sub cmd_close_Click(sender As Object, e As EventArgs) Handles cmd_close.Click
        ' TopMost is handed back to the main form so it stays in front once this dialog closes.
        Me.TopMost = False
        My.Forms.Main_Form.TopMost = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Every handler below passes only the sender's Name, which evaluate_radio_buttons matches
    ''' against the control names.
    ''' </summary>
    Private Sub rb_flag_hex_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_hex.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_pent_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_pent.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_square_rounded_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_square_rounded.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_square_sharp_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_square_sharp.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_triangle_left_rounded_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_triangle_left_rounded.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_triangle_left_sharp_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_triangle_left_sharp.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_triangle_right_rounded_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_triangle_right_rounded.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_triangle_right_sharp_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_triangle_right_sharp.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub


    Private Sub rb_flag_triangle_up_rounded_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_triangle_up_rounded.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_triangle_up_sharp_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_triangle_up_sharp.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub

    Private Sub rb_flag_circle_CheckedChanged(sender As Object, e As EventArgs) Handles rb_flag_circle.CheckedChanged
        Dim name As String = CType(sender, RadioButton).Name
        evaluate_radio_buttons(name)
    End Sub


End Class
