' Stand-in for the CAD program's LayerObjects collection: a 1-based list of layers a caller fills with Add.
Namespace MGCPCB
    Public Class LayerObjects
        Inherits DesignObjects(Of LayerObject)

        Public Sub Add(ByVal item As LayerObject)
            List.Add(item)
        End Sub
    End Class
End Namespace
