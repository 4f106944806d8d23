' Each label click on the form runs one action: opening a file, completing the coversheet, copying
' schemes, setting layer colors, or showing the variant sync form.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub lbl_open_a_file_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_open_a_file.Click

        ' Resets filename and new_file before open_a_file runs, so the call starts with an empty
        ' name and new_file False.
        If filename <> "" Then
            filename = ""
        End If

        new_file = False

        open_a_file()

    End Sub


    Private Sub lbl_complete_coversheet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbl_complete_coversheet.Click

        complete_coversheet()

    End Sub

    Private Sub lbl_copy_schemes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbl_copy_schemes.Click
        copy_schemes()
    End Sub

    Private Sub lbl_net_colors_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbl_net_colors.Click
        set_layer_colors()
    End Sub

    Private Sub lbl_sync_variants_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_sync_variants.Click
        ' When standalone_file is True the click does nothing.
        If (standalone_file = False) Then
            frm_sync_variants.Show()
        End If
    End Sub

End Class
