' Stand-in for LogicNP.CryptoLicensing CryptoLicense object.
Namespace LogicNP.CryptoLicensing
    Public Class CryptoLicense
        ' A licence code checked against a public validation key. The stand-in accepts no code:
        ' its status is never Valid and it holds no feature.
        Public Property LicenseCode As String
        Public Property ValidationKey As String

        Public Sub New(ByVal licenseCode As String, ByVal validationKey As String)
            Me.LicenseCode = licenseCode
            Me.ValidationKey = validationKey
        End Sub

        ' A licence object that holds only the validation key, to read this computer's machine code.
        Public Sub New(ByVal validationKey As String)
            Me.ValidationKey = validationKey
        End Sub

        ' A code for this computer, made from its name, processor count and operating system.
        Public Function GetLocalMachineCodeAsString() As String
            Dim machine As String = System.Environment.MachineName & "|" & System.Environment.ProcessorCount & "|" & System.Environment.OSVersion.VersionString
            Using sha As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create()
                Return Convert.ToBase64String(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(machine)))
            End Using
        End Function

        Public ReadOnly Property Status As LicenseStatus
            Get
                Return LicenseStatus.InvalidSignature
            End Get
        End Property

        ' A refused code carries no user data and no expiry date.
        Public ReadOnly Property UserData As String = ""
        Public ReadOnly Property DateExpires As Date

        Public Function IsFeaturePresentEx(ByVal feature As Integer) As Boolean
            Return False
        End Function
    End Class
End Namespace
