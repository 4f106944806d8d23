' Stand-in for a schematic component: refdes, the sheet (block) it sits on, its location and connections.
Namespace ViewDraw
    Public Class Component
        Public Property Refdes As String
        Public Property Parent As Block
        Public Property Location As New IVdPoint()
        Public ReadOnly Property Connections As New List(Of Connection)

        Public Function GetLocation() As IVdPoint
            Return Location
        End Function

        Public Function GetConnections() As Object
            Return Connections
        End Function
    End Class
End Namespace
