' Stand-in for CellEditorAddinLib Partitions object.
Namespace CellEditorAddinLib
    Public Class Partitions
        Inherits List(Of Partition)
        Public Sub New(ByVal items As IEnumerable(Of Partition))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
