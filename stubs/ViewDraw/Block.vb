' Stand-in for a schematic block: one sheet of a design, named by its path.
Namespace ViewDraw
    Public Class Block
        Public Property Name As String
        Public Property SheetNum As String

        Public Function GetName(ByVal type As VdNameType) As String
            Return Name
        End Function
    End Class
End Namespace
