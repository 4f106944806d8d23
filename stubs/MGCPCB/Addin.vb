' Stand-in for a host program's add-in entry (the layout and schematic editors list them in Addins):
' its name, whether it shows, and the control object it hosts.
Namespace MGCPCB
    Public Class Addin
        Public Property Name As String
        Public Property Visible As Boolean
        Public Property Control As Object
        Public Property Active As Boolean = True
    End Class
End Namespace
