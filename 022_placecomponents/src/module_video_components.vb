''' <summary>
''' Component record with a reference designator fixed at construction, a position, a rotation,
''' min/max bounds and a string-keyed dictionary of pins, each pin holding its own x and y.
''' </summary>
Public Class v_comp
    Private fitness_val As Double

    ''' <summary>
    ''' Starts empty for each instance; Add throws on a repeated key, while the indexer overwrites.
    ''' </summary>
    Public Property pins As Dictionary(Of String, v_pin) = New Dictionary(Of String, v_pin)
    Public Property minx As Double
    Public Property miny As Double
    Public Property maxx As Double
    Public Property maxy As Double
    Public ReadOnly Property refdes As String
    Public Property x As Double
    Public Property y As Double
    Public Property Rotation As Integer

    Public Sub New(refdes As String)
        Me.refdes = refdes
    End Sub
End Class

Public Class v_pin
    Private num_val As String
    Public Property x As Double
    Public Property y As Double

    Public Sub New(pin_num As String)
        Me.num_val = pin_num
    End Sub
End Class
