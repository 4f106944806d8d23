''' <summary>
''' Where two lines meet (pt) and how (status), as infinite_line_intersection reports it.
''' </summary>
Public Class line_intersection
    Public Property pt As Point2D
    Public Property status As String
End Class
