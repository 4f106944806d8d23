' Holds a mask's bounding box as minimum and maximum Double coordinates, alongside several further
' Double values.
Option Strict On
Public Class mask_extents
    ' Class to hold mask extents.
    Property minx As Double
    Property miny As Double
    Property maxx As Double
    Property maxy As Double
    Property mx As Double
    Property my As Double
    Property ovs As Double
    Property x As Double
    Property y As Double

End Class
