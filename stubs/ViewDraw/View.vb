' Stand-in for a schematic view.
Namespace ViewDraw
    Public Class View
        Implements IVdView
    End Class
End Namespace
