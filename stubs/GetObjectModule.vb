' Stand-in for Visual Basic's GetObject(, "ProgID"), which under Mono throws "Cannot create ActiveX
' component". Unqualified GetObject calls in the parts find this module first. It hands back the one
' running instance for a ProgID (a trailing version number such as ".7" ignored), made the way
' CreateObject makes it on the first call.
Public Module GetObjectModule
    Private ReadOnly running As New Dictionary(Of Type, Object)

    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        Dim progId As String = System.Text.RegularExpressions.Regex.Replace([Class], "\.\d+$", "")
        Dim made As Object = Interaction.CreateObject(progId)
        SyncLock running
            If Not running.ContainsKey(made.GetType()) Then running(made.GetType()) = made
            Return running(made.GetType())
        End SyncLock
    End Function
End Module
