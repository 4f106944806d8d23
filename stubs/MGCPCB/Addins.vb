' Stand-in for a host program's add-in list. Each host starts with the Variant Manager loaded,
' whose control hands on its variant application.
Namespace MGCPCB
    Public Class Addins
        Inherits List(Of Addin)

        Public Sub New()
            Add(New Addin() With {.Name = "Variant Manager", .Control = New MGCVARIANTGUI.AddinControl()})
        End Sub

        Public Function Item(ByVal name As String) As Addin
            Return Find(Function(a) a.Name = name)
        End Function
    End Class
End Namespace
