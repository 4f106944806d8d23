''' <summary>
''' Holds two values, ptary1 and ptary2, declared without types.
''' </summary>
Public Class points_set

    Public Property ptary1
    Public Property ptary2


End Class
