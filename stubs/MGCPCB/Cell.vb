' Stand-in for the CAD program's Cell object.
Namespace MGCPCB
    Public Class Cell
        Public Property Name As String
        Friend Doc As Document
        ' The placed components of this cell.
        Public ReadOnly Property Components As Components
            Get
                Return New Components(Doc.Objects.OfType(Of Component)().Where(Function(c) c.CellName = Name))
            End Get
        End Property
    End Class
End Namespace
