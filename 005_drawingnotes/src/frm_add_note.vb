''' <summary>
''' Collects a name and text for a new note; on button click it checks the name, stores a NoteEntry
''' under that name in the shared Core.EditorBridge.NotesByKey, refreshes the main form's note
''' display and closes, while the form stays topmost until an add is attempted.
''' </summary>
Public Class frm_add_note
    Public options As New List(Of NoteOption)

    Private Sub frm_add_note_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.TopMost = True


    End Sub

    Public Sub add_note()
        Me.TopMost = False
        Dim tmp_note As New NoteEntry
        tmp_note.options = Nothing
        ' An empty name stops the add and leaves the form open for correction.
        If txt_note_name.Text = "" Then
            MsgBox("Note name can not be blank")
            Exit Sub
        End If
        If txt_note_name.Text = vbNullString Then
            MsgBox("Note name can not be blank")
            Exit Sub
        End If
        tmp_note.name = txt_note_name.Text
        tmp_note.text = txt_note_text.Text
        tmp_note.default_text = txt_note_text.Text
        tmp_note.flag = True
        ' The number comes from the count before this note is added, so with 3 stored notes the
        ' new one gets 4.
        tmp_note.number = Core.EditorBridge.NotesByKey.Count + 1
        tmp_note.used = True
        ' If Add raises ArgumentException, the name is reported as taken, the note is discarded,
        ' nothing is refreshed and the form stays open.
        Try
            Core.EditorBridge.NotesByKey.Add(tmp_note.name, tmp_note)
        Catch ex As ArgumentException
            MsgBox("A note with that name already exists")
            Exit Sub
        End Try
        ' The main form re-lists notes only after a successful add.
        My.Forms.Main_Form.display_notes()
        Me.Close()
    End Sub

    Private Sub cmd_add_the_note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_add_the_note.Click
        add_note()
    End Sub
End Class
