''' <summary>
''' Where two lines meet (pt) and how (status), as line_intersection_with_line reports it.
''' </summary>
Public Class line_intersection
    Public Property pt As pt2
    Public Property status As String
End Class
