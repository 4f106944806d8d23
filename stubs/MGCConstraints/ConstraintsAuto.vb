' Stand-in for the constraint manager's constraints automation object (declared by the parts only).
Namespace MGCConstraints
    Public Class ConstraintsAuto
    End Class
End Namespace
