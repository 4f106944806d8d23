' Stand-in for the CAD program's document: one in-memory design. Validate(0) hands out a key;
' Validate(token) accepts no token, so the parts' licence checks stay in force.
Namespace MGCPCB
    Public Class Document
        Private ReadOnly key As Integer = New System.Random().Next(1, Integer.MaxValue)

        Public Property IsValid As Boolean = True

        Public Function Validate(ByVal token As Integer) As Integer
            If token = 0 Then Return key
            Throw New System.Runtime.InteropServices.COMException("The licence token is not accepted.")
        End Function
    End Class
End Namespace
