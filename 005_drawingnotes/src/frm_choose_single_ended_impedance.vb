''' <summary>
''' Lets the user pick one single-ended impedance row to keep and merges the column-6 values of all
''' the other listed rows into it. On load, the grid is filled from Core.EditorBridge.FlagRows with
''' every checkbox cleared, and it is sized to fit. The button runs combine_rows, which sets
''' EditorBridge.FlagRow to the checked row and refills FlagRows with the unchecked rows. It then
''' writes the merged list into FlagRow, calls frm_impedances.delete_combined_se_rows and closes.
''' </summary>
Public Class frm_choose_single_ended_impedance

    Private Sub frm_choose_single_ended_impedance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim dgvr As DataGridViewRow
        Dim tmp(9) As String

        For Each dgvr In Core.EditorBridge.FlagRows
            ' Nine slots, indices 0 to 8, match the nine cells copied; cell 0 is then forced to
            ' False so no row starts checked.
            ReDim tmp(8)
            For i = 0 To 8
                tmp(i) = dgvr.Cells(i).Value
            Next

            tmp(0) = False
            dgv_single_ended_impedances_2.Rows.Add(tmp)
        Next

        adjust_dgv_single_ended_impedances_height()

        frm_impedances.TopMost = False
        Me.TopMost = True
    End Sub

    Public Sub combine_rows()

        Dim new_entry As String
        Dim my_array() As String
        Dim a As New List(Of Integer)
        Dim check_zone As New List(Of Integer)
        Dim i As Integer = 0

        For Each dr As DataGridViewRow In dgv_single_ended_impedances_2.Rows
            If dr.Cells(0).Value = True Then
                i = i + 1
            End If
        Next

        If i > 1 Then
            'If more than one row is selected, Give an error and do nothing.
            MsgBox("Only Select 1 row to keep." & Environment.NewLine & _
                   "If you wish to combine multiple single ended rows" & Environment.NewLine & _
                   "The row to keep should be the row you wish to update")

            For Each dr As DataGridViewRow In dgv_single_ended_impedances_2.Rows
                If dr.Cells(0).Value = True Then
                    dr.Cells(0).Value = False
                End If
            Next
            Exit Sub
        End If

        ' With nothing checked, nothing changes and the form stays open.
        If i = 0 Then
            Exit Sub
        End If

        For Each dr As DataGridViewRow In dgv_single_ended_impedances_2.Rows
            If dr.Cells(0).Value = True Then
                new_entry = dr.Cells(6).Value
                Core.EditorBridge.FlagRow = dr
            End If
        Next

        Core.EditorBridge.FlagRows.Clear()

        ' Each unchecked row's column-6 text is appended and the row is stored in FlagRows.
        For Each dr As DataGridViewRow In dgv_single_ended_impedances_2.Rows
            If dr.Cells(0).Value = False Then
                new_entry = new_entry & "," & dr.Cells(6).Value
                Core.EditorBridge.FlagRows.Add(dr)
            End If
        Next


        ' Spaces are dropped and hyphens act as separators. For example, "3, 1-2" plus "2" gives
        ' "3,1,2,2", which deduplicates to 3,1,2 and joins sorted as "1,2,3". Sorting is by
        ' string, so "10" comes before "2".
        new_entry = new_entry.Replace(" ", "").Replace("-", ",")
        my_array = Split(new_entry, ",")

        For i = 0 To UBound(my_array)
            If Not a.Contains(my_array(i)) Then
                a.Add(my_array(i))
            End If

        Next

        a.Sort()

        new_entry = a(0)

        For i = 1 To a.Count - 1
            new_entry = new_entry & "," & a(i)
        Next

        Core.EditorBridge.FlagRow.Cells(6).Value = new_entry
        ' Reverses the TopMost swap made on load.
        frm_impedances.TopMost = True
        frm_impedances.delete_combined_se_rows()

        Me.Close()

    End Sub


    Public Sub adjust_dgv_single_ended_impedances_height()
        Dim check_zone As New List(Of Integer)
        Dim gap As Integer
        ' The grid needs at least one row; the extra row in the height allows for the header.
        gap = dgv_single_ended_impedances_2.Rows(0).Height

        dgv_single_ended_impedances_2.Height = (dgv_single_ended_impedances_2.Rows.Count + 1) * gap + 3

        cmd_keep_selected.Top = dgv_single_ended_impedances_2.Top + dgv_single_ended_impedances_2.Height + 5
        Me.Height = cmd_keep_selected.Top + cmd_keep_selected.Height + 10 + SystemInformation.MenuHeight + SystemInformation.ToolWindowCaptionHeight
    End Sub

    Private Sub cmd_keep_selected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_keep_selected.Click
        combine_rows()
    End Sub
End Class
