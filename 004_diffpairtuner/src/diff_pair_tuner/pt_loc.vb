' Holds a point's x and y coordinates as settable Double properties.
Namespace diff_pair_tuner
    Public Class pt_loc
        Public Property x As Double
        Public Property y As Double

        Public Sub New()

        End Sub

    End Class
End Namespace
