''' <summary>
''' A fixed segment point; round_corner declares one and sets nothing on it.
''' </summary>
Public Class fixed_seg_pt
End Class
