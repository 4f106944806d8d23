' Stand-in for CellEditorAddinLib Cells object.
Namespace CellEditorAddinLib
    Public Class Cells
        Inherits List(Of Cell)
        Public Sub New(ByVal items As IEnumerable(Of Cell))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
