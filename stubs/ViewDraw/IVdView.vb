' Stand-in for the schematic view interface.
Namespace ViewDraw
    Public Interface IVdView
    End Interface
End Namespace
