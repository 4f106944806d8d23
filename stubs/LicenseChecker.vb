' Stand-in for the licence library's licence reader that 023 builds from a licence line and a key
' (LicenseChecker). It always refuses: no licence is decoded, so no secret, status, limit or expiry
' date comes out of it and the licence check stays in force.
Public Class LicenseChecker
    Public ReadOnly Property Secret As String = ""
    Public ReadOnly Property Status As LicenseStatus = LicenseStatus.guid_no_match
    Public ReadOnly Property Expiration As Date

    Public Function CheckLimit(ByVal limit As Integer) As Boolean
        Return False
    End Function

    Public Sub New(ByVal license As String, ByVal key As String)
    End Sub
End Class
