' Stand-in for the licence library that reads a user's licence key (LicenseInfo). It always refuses:
' no key is decoded, so no token, match or expiry date comes out of it and the licence check stays in
' force.
Public Class LicenseInfo
    Public ReadOnly Property token1 As String = ""
    Public ReadOnly Property status_code As LicenseStatus = LicenseStatus.guid_no_match
    Public ReadOnly Property record_match As Boolean() = New Boolean(1) {}
    Public ReadOnly Property expdate As Date
    Public ReadOnly Property license_key As String = ""
    Public ReadOnly Property result As LicenseStatus = LicenseStatus.guid_no_match
    Public ReadOnly Property end_date As Date

    Public Function check_feature(ByVal feature As Integer) As Boolean
        Return False
    End Function

    Public Sub New(ByVal licenseKey As String, ByVal appName As String)
    End Sub
End Class
