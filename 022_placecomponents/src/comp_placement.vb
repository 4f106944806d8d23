''' <summary>
''' Final-placement record named by the module's placement fields; nothing reads it yet.
''' </summary>
Public Class comp_placement
End Class
