' Exception type that carries only a message, for tuner errors.
Imports MGCPCB

Namespace DiffPairTuner

Friend Class TunerException
    Inherits System.Exception

    Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
End Namespace
