' Stand-in for CellEditorAddinLib CellEditorDlg object.
Namespace CellEditorAddinLib
    Public Class CellEditorDlg
        Public ReadOnly Property ActiveDatabase As New CellDB()
        Public Sub SaveActiveDatabase()
        End Sub
        Public Sub Quit()
        End Sub
    End Class
End Namespace
