' Stand-in for Visual Basic's GetObject(, "ProgID"), which under Mono throws "Cannot create ActiveX
' component". Unqualified GetObject calls in the parts find this module first. It hands back the one
' running instance of the class a ProgID names (a trailing version number such as ".7" ignored), made
' the way CreateObject makes it on the first call; a running instance of a subclass also serves, so
' MGCPCB.Application finds the running ExpeditionPCBApplication, but not the other way round.
Public Module GetObjectModule
    Private ReadOnly running As New List(Of Object)

    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        Dim progId As String = System.Text.RegularExpressions.Regex.Replace([Class], "\.\d+$", "")
        Dim made As Object = Interaction.CreateObject(progId)
        SyncLock running
            For Each instance In running
                If made.GetType().IsInstanceOfType(instance) Then Return instance
            Next
            running.Add(made)
            Return made
        End SyncLock
    End Function
End Module
