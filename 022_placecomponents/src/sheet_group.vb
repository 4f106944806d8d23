''' <summary>
''' The parts of one schematic sheet, keyed by refdes.
''' </summary>
Public Class sheet_group
    Property sheet_num As String
    Property comp_list As New Dictionary(Of String, PlacedComponent)

    Public Sub New(ByVal sheet_num As String)
        Me.sheet_num = sheet_num
    End Sub
End Class
