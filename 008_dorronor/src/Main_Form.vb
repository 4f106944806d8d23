''' <summary>
''' Lets the user produce a machine code or a user data code, paste a license code into the shared
''' text box, and save it. On load it reads the saved license file from a fixed subfolder of local
''' application data and fills the text box with the value that follows "lic_code" and a tab.
''' Applying writes that same one-line format through save_file, so the loader and the writer must
''' keep the same key and separator. The code buttons overwrite the text box, so applying right
''' after one of them saves whatever text it then holds.
''' </summary>
Public Class Main_Form

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
    Public Sub Main_FormLoad(sender As Object, e As EventArgs) Handles Me.Load
        Dim m_appdata_path As String
        Dim m_lic_path As String
        m_appdata_path = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"
        If IO.Directory.Exists(m_appdata_path) = True Then
            m_lic_path = m_appdata_path + "\Obrorix_License.txt"
            Debug.Print("lic_path is " + m_lic_path)
            If IO.File.Exists(m_lic_path) Then
                Dim lic_data As New ArrayList
                Dim lic_code As String
                lic_data = read_file(m_lic_path)
                Debug.Print("file has been read with " + CStr(lic_data.Count) + " lines")
                For i As Integer = 0 To (lic_data.Count - 1)
                    Debug.Print(lic_data(i))
                    ' InStr is 1-based, so a result of 1 means the line starts with the key and a
                    ' tab. Split then takes the field after the first tab, up to any next tab: for
                    ' "lic_code<tab>ABC" the box gets "ABC". A later matching line replaces an
                    ' earlier one.
                    If InStr(lic_data(i), "lic_code" & Chr(9)) = 1 Then
                        lic_code = Split(lic_data(i), Chr(9))(1)
                        txt_license_code.Text = lic_code
                    End If
                Next
            Else
                Debug.Print(m_lic_path + " does not exist.")
            End If
        Else
            Debug.Print(m_appdata_path + " does not exist.")
        End If
    End Sub
    Public Sub apply_license()
        Dim tmp_filepath As String
        Dim animation_path As String
        Const vbTab = Chr(9)
        Select Case txt_license_code.Text
            ' Only an empty field or a single space is refused; other whitespace passes.
            Case " ", ""
                MsgBox("The license code field cannot be blank.  Please past in your license code and try again.")
                Exit Sub
        End Select
        Dim tmp_str As String
        tmp_str = "lic_code" & vbTab & txt_license_code.Text
        Try
            animation_path = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"
            ' The subfolder is created before save_file opens a writer in it. Passing a file name
            ' keeps save_file from showing its dialog, so the empty title is never used.
            If IO.Directory.Exists(animation_path) = False Then
                IO.Directory.CreateDirectory(animation_path)
            End If
            tmp_filepath = animation_path + "\Obrorix_License.txt"
            Debug.Print(tmp_filepath)
            save_file(tmp_str, "", tmp_filepath)
            lbl_status.Text = "License file written to a text file in your local App Data folder: " + tmp_filepath
        Catch
            lbl_status.Text = "Failed to write License file to a text file in your local App Data folder: " + tmp_filepath
        End Try
    End Sub
    Public Sub get_machine_code()
        Dim tmp_machine_code As String = ""
        Dim tmp_license_api_key As String
        tmp_license_api_key = "YOUR_CRYPTOLICENSING_VALIDATION_KEY"
        ' The CryptoLicense object is built from the validation key and is used only to read this
        ' computer's machine code as a string.
        Dim m_license As New LogicNP.CryptoLicensing.CryptoLicense(tmp_license_api_key)
        tmp_machine_code = m_license.GetLocalMachineCodeAsString()
        ' Two carriage return and line feed pairs put a blank line between the label text and the
        ' code.
        txt_license_code.Text = "Machine Code for this computer is: " + Chr(13) + Chr(10) + Chr(13) + Chr(10) + tmp_machine_code
    End Sub
    Public Sub get_username_code(username As String)
        Dim tmp_username_code As String = ""     'variable to store the username code

        Dim hashTool As New System.Security.Cryptography.SHA512CryptoServiceProvider          '.Net object to calculate the sha 512 hash
        Dim hashValue As Byte                'sha hash value
        Dim hashByteArray() As Byte             'stores byte value of the sha hash

        ' An empty name, which comes from the user data button or from a cancelled input box,
        ' falls back to the current Windows account name.
        If username = "" Then
            username = Environment.UserName
        End If

        ' ASCII encoding turns each non-ASCII character into "?", so such names hash as if those
        ' characters were "?".
        hashByteArray = System.Text.Encoding.ASCII.GetBytes(username)       'store the value in a byte array
        hashByteArray = hashTool.ComputeHash(hashByteArray)          'calculate the hash value

        ' Each of the 64 SHA-512 bytes becomes two lowercase hex digits, giving a 128-character
        ' code; for example, byte 10 becomes "0a".
        For Each hashValue In hashByteArray          'loop until every byte is read
            tmp_username_code += hashValue.ToString("x2")    'convert the byte array into a string
        Next
        txt_license_code.Text = "User Data Code for " + username + " is: " + Chr(13) + Chr(10) + Chr(13) + Chr(10) + tmp_username_code
    End Sub
    Private Sub cmd_get_user_data_code_Click(sender As Object, e As EventArgs) Handles cmd_get_user_data_code.Click
        get_username_code("")
    End Sub

    Private Sub cmd_get_machine_code_Click(sender As Object, e As EventArgs) Handles cmd_get_machine_code.Click
        get_machine_code()
    End Sub

    Private Sub cmd_clear_Click(sender As Object, e As EventArgs) Handles cmd_clear.Click
        txt_license_code.Text = ""
    End Sub

    Private Sub cmd_apply_license_Click(sender As Object, e As EventArgs) Handles cmd_apply_license.Click
        apply_license()
    End Sub

    Private Sub cmd_quit_Click(sender As Object, e As EventArgs) Handles cmd_quit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prompts for a user name so that a code can be made for an account other than the current
    ''' one.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim tmp_username As String
        tmp_username = InputBox("Please input the username:")
        get_username_code(tmp_username)
    End Sub
End Class
