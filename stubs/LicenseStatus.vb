' Stand-in for the licence library's LicenseStatus enumeration (plain sequential values; only the
' members the parts name).
Public Enum LicenseStatus
    guid_no_match = 0
    RecordMatch = 1
    success = 2
    expired = 3
End Enum
