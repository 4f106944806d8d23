''' <summary>
''' One part of the copy-placement job: cell, rotation, position, pin count, its net signature
''' and its offset from the anchor part.
''' </summary>
Public Class match_comp
    Property refdes As String
    Property PartNumber As String
    Property Rotation As Double
    Property x As Double
    Property y As Double
    Property num_pins As Integer
    Property net_string As String
    Property net_strings As ArrayList
    Property DeltaX As Double
    Property DeltaY As Double

    Public Sub New(ByVal refdes As String)
        Me.refdes = refdes
    End Sub
End Class
