' Stand-in for a schematic component pin: number, location, attributes and the symbol pin beneath it.
Namespace ViewDraw
    Public Class ComponentPin
        Public Property Number As String = ""
        Public Property Location As New IVdPoint()
        Public ReadOnly Property Attributes As New List(Of Attribute)
        Public Property Pin As ComponentPin

        Public Function GetLocation() As IVdPoint
            Return Location
        End Function
    End Class
End Namespace
