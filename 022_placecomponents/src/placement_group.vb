''' <summary>
''' Placement-group record named by the module's placement fields; nothing reads it yet.
''' </summary>
Public Class placement_group
End Class
