' Stand-in for CellEditorAddinLib CellDB object.
Namespace CellEditorAddinLib
    Public Class CellDB
        Public ReadOnly AllPartitions As New List(Of Partition)
        Public Function Partitions(Optional ByVal pattern As String = "*") As Partitions
            Return New Partitions(AllPartitions.Where(Function(p) p.Name Like pattern))
        End Function
    End Class
End Namespace
