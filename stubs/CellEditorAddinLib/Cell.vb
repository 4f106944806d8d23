' Stand-in for CellEditorAddinLib Cell object.
Namespace CellEditorAddinLib
    Public Class Cell
        Public Property Name As String
    End Class
End Namespace
