' Lets the user pick one of the shared note rows to keep and fold the others into it. Load copies
' each row of EditorBridge.NoteRows into this dialog's grid with the tick column cleared, then
' sizes the grid and brings this form above frm_impedances. The button runs combine_rows. It
' merges the column 7 layer lists, makes the ticked grid row EditorBridge.SelectedNoteRow and
' refills NoteRows with the unticked grid rows. It then calls
' frm_impedances.delete_combined_dp_rows and closes.
Imports Core
Public Class frm_choose_differential_impedance
    Private Sub frm_choose_differential_impedance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim newrow As DataGridViewRow
        Dim newrowstring(9) As String
        For Each newrow In EditorBridge.NoteRows
            ' A fresh array per row keeps each added grid row's values separate from the next
            ' row's.
            newrowstring = New String(9) {}
            For j = 0 To 9
                newrowstring(j) = newrow.Cells(j).Value
            Next
            ' Column 0 is the tick box, so every copied row starts unticked whatever the source
            ' held.
            newrowstring(0) = False
            Dim rw As Integer = dgv_differential_impedances_2.Rows.Add(newrowstring)
        Next
        adjust_dgv_differential_impedances_height()
        My.Forms.frm_impedances.TopMost = False
        Me.TopMost = True
    End Sub
    Public Sub combine_rows()
        Dim newrow As DataGridViewRow
        Dim newrow_string As String
        '
        Dim tmp_list As New List(Of Integer)
        Dim tmp_cleanup_list As New List(Of Integer)
        Dim tmp_char_array() As String
        '
        Dim checked_rows_count As Integer = 0
        For Each newrow In dgv_differential_impedances_2.Rows
            If newrow.Cells(0).Value = True Then
                checked_rows_count += 1
            End If
        Next
        ' Anything other than exactly one tick clears all ticks and leaves the dialog open.
        If checked_rows_count <> 1 Then
            Dim result = MsgBox("ONLY ONE NET CAN KEEP" & vbNewLine & "CLEARING SELECTIONS", MsgBoxStyle.OkOnly)
            For Each newrow In dgv_differential_impedances_2.Rows
                If newrow.Cells(0).Value = True Then
                    newrow.Cells(0).Value = False
                End If
            Next
        Else
            For Each newrow In dgv_differential_impedances_2.Rows
                If newrow.Cells(0).Value = True Then
                    newrow_string = newrow.Cells(7).Value
                    ' The kept row is this dialog's grid row, so its column 7 is what gets
                    ' rewritten below.
                    EditorBridge.SelectedNoteRow = newrow
                End If
            Next
            ' NoteRows is rebuilt from the unticked rows of this grid, not from the rows it held
            ' before.
            EditorBridge.NoteRows.Clear()
            For Each newrow In dgv_differential_impedances_2.Rows
                If newrow.Cells(0).Value = False Then
                    newrow_string &= "," & newrow.Cells(7).Value
                    EditorBridge.NoteRows.Add(newrow)
                End If
            Next
            ' Layer lists ("2-5" as loaded, "1,3" once combined) are merged without duplicates and
            ' sorted as numbers, e.g. "1,3" and "3-2" give "1,2,3".
            newrow_string = newrow_string.Replace(vbCrLf, "").Replace("-", ",")
            tmp_char_array = Split(newrow_string, ",")
            For i = 0 To UBound(tmp_char_array)
                If Not tmp_list.Contains(tmp_char_array(i)) Then
                    tmp_list.Add(tmp_char_array(i))
                End If
            Next
            tmp_list.Sort()
            ' Split always returns at least one element, so tmp_list is never empty here.
            newrow_string = tmp_list(0)
            For i = 1 To tmp_list.Count - 1
                newrow_string &= "," & tmp_list(i)
            Next
            EditorBridge.SelectedNoteRow.Cells(7).Value = newrow_string
            My.Forms.frm_impedances.TopMost = True
            My.Forms.frm_impedances.delete_combined_dp_rows()
            Me.Close()
        End If
    End Sub
    Public Sub adjust_dgv_differential_impedances_height()
        Dim rowheights As New List(Of Integer)
        ' Every row is taken to be as tall as the first; Rows(0) needs at least one row.
        Dim rowheight As Integer = dgv_differential_impedances_2.Rows(0).Height
        ' The extra row allows for the header, e.g. 4 rows of 22 px give 5 * 22 + 3 = 113.
        dgv_differential_impedances_2.Height = (dgv_differential_impedances_2.Rows.Count + 1) * rowheight + 3
        cmd_keep_selected.Top = dgv_differential_impedances_2.Top + dgv_differential_impedances_2.Height + 5
        Me.Height = cmd_keep_selected.Top + cmd_keep_selected.Height + 10 + SystemInformation.MenuHeight + SystemInformation.ToolWindowCaptionHeight
    End Sub
    Private Sub cmd_keep_selected_Click(sender As Object, e As EventArgs) Handles cmd_keep_selected.Click
        combine_rows()
    End Sub
End Class
