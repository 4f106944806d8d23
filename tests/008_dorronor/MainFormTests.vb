Imports dorronor

Public Class MainFormTests
    Private Shared ReadOnly dataHome As String = IO.Path.Combine(IO.Path.GetTempPath(), "dorronor_tests")

    Shared Sub New()
        ' LocalApplicationData follows XDG_DATA_HOME under Mono: keep the licence file in a folder of our own.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", dataHome)
    End Sub

    Private Shared ReadOnly Property LicenceFile As String
        Get
            Return IO.Path.Combine(dataHome, "ObroRix", "Obrorix_License.txt")
        End Get
    End Property

    Private Shared Function Shown() As Main_Form
        Dim f As New Main_Form()
        f.Show()
        Return f
    End Function

    Private Shared Function Code(f As Main_Form) As String
        Return f.Controls("txt_license_code").Text
    End Function

    Private Shared Sub Click(f As Main_Form, name As String)
        CType(f.Controls(name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub UserDataCodeIsTheSha512OfTheCurrentUser()
        Using f = Shown()
            Click(f, "cmd_get_user_data_code")
            Dim hash = Security.Cryptography.SHA512.Create().ComputeHash(Text.Encoding.ASCII.GetBytes(Environment.UserName))
            Dim hex = String.Concat(hash.Select(Function(b) b.ToString("x2")))
            Assert.Equal("User Data Code for " & Environment.UserName & " is: " & vbCrLf & vbCrLf & hex, Code(f))
        End Using
    End Sub

    <Fact>
    Public Sub TypedUserNameGivesItsOwnCode()
        Using f = Shown()
            f.get_username_code("abc")
            Assert.EndsWith(vbCrLf & "ddaf35a193617abacc417349ae20413112e6fa4e89a97ea20a9eeee64b55d39a2192992a274fc1a836ba3c23a3feebbd454d4423643ce80e2a9ac94fa54ca49f", Code(f))
            Assert.StartsWith("User Data Code for abc is: ", Code(f))
        End Using
    End Sub

    <Fact>
    Public Sub MachineCodeIsShown()
        Using f = Shown()
            Click(f, "cmd_get_machine_code")
            Dim shown As String = Code(f)
            Assert.StartsWith("Machine Code for this computer is: " & vbCrLf & vbCrLf, shown)
            Assert.Equal(New LogicNP.CryptoLicensing.CryptoLicense("x").GetLocalMachineCodeAsString(), shown.Substring(shown.LastIndexOf(vbLf) + 1))
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheBox()
        Using f = Shown()
            f.Controls("txt_license_code").Text = "something"
            Click(f, "cmd_clear")
            Assert.Equal("", Code(f))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyWritesTheLicenceFileThatLoadReadsBack()
        If IO.File.Exists(LicenceFile) Then IO.File.Delete(LicenceFile)
        Using f = Shown(), refusal As New Timer With {.Interval = 50}
            ' A blank code is refused with a message (closed here) and nothing is written.
            AddHandler refusal.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList().ForEach(Sub(x) x.Close())
            refusal.Start()
            f.Controls("txt_license_code").Text = " "
            Click(f, "cmd_apply_license")
            Assert.False(IO.File.Exists(LicenceFile))
            f.Controls("txt_license_code").Text = "KEY-123"
            Click(f, "cmd_apply_license")
            Assert.Equal("lic_code" & vbTab & "KEY-123", IO.File.ReadAllText(LicenceFile))
            Assert.Contains(LicenceFile.Replace("/", ""), f.Controls("lbl_status").Text.Replace("\", "").Replace("/", ""))
        End Using
        IO.File.WriteAllLines(LicenceFile, {"other" & vbTab & "x", "lic_code" & vbTab & "KEY-456"})
        Using f = Shown()
            Assert.Equal("KEY-456", Code(f))
        End Using
    End Sub

    <Fact>
    Public Sub QuitClosesTheWindow()
        Dim f = Shown()
        Click(f, "cmd_quit")
        Assert.True(f.IsDisposed)
    End Sub
End Class
