' Stand-in for CellEditorAddinLib Partition object.
Namespace CellEditorAddinLib
    Public Class Partition
        Public Property Name As String
        Public ReadOnly AllCells As New List(Of Cell)
        Public Function Cells(Optional ByVal type As ECellDBCellType = ECellDBCellType.ecelldbCellTypeAll, Optional ByVal group As ECellDBPackageGroup = ECellDBPackageGroup.ecelldbPackageGroupAll, Optional ByVal pattern As String = "*") As Cells
            Return New Cells(AllCells.Where(Function(c) c.Name Like pattern))
        End Function
    End Class
End Namespace
