' Stand-in for LogicNP.CryptoLicensing LicenseStatus enumeration (plain sequential values; only the members the parts name).
Namespace LogicNP.CryptoLicensing
    Public Enum LicenseStatus
        Expired = 0
        Valid = 1
        InvalidSignature = 2
    End Enum
End Namespace
