''' <summary>
''' One layout part for the group-by-schematic-sheet job: its refdes, its schematic and layout
''' components, its outline area, pin count, schematic location and (merged) sheet key.
''' </summary>
Public Class PlacedComponent
    Property refdes As String
    Property scomp As ViewDraw.Component
    Property lcomp As MGCPCB.Component
    Property area As Double
    Property number_of_pins As Integer
    Property SchematicLocation As pt_loc
    Property sheet_number As String

    Public Sub New(ByVal refdes As String)
        Me.refdes = refdes
    End Sub
End Class
