''' <summary>
''' Component record: reference, x/y position and an initially empty pin list.
''' </summary>
Public Class comp
    Public Property x As Double
    Public Property y As Double
    Public Property ref As String
    Public Property pins As New List(Of MGCPCB.Pin)
End Class
