''' <summary>
''' Both properties are untyped, so they hold Object.
''' </summary>
Public Class points_set
    'points array 1 will include all points on one (the same) side and rotation
    'x, y, rotation - need to access these values
    Public Property ptary1
    'points array 2 will include all points on one (the same) side but have different rotation (90/180/270)
    'x, y only
    Public Property ptary2
End Class
