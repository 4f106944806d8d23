' Stand-in for the CAD program's Padstacks collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Padstacks
        Inherits DesignObjects(Of Padstack)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Padstack))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
