' Gates the form on a license check at load, then connects to the PCB automation session when the
' form is shown and sets up the shared state the rest of the form uses. MainFormLoad reads a key
' from a tab-separated file under the local application data folder and validates it with
' CryptoLicense; any failure closes the form. MainForm_Shown clears or keeps the shared proceed
' flag through two setup calls and closes on the first failure. Once connected, it fills default
' UI values and module-level settings such as the sort, alignment and reporting flags.
Imports System.IO
Imports LogicNP.CryptoLicensing

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private WithEvents lbl_p2p_continue As Label
    Private WithEvents cmd_select_components_for_net_connection_swap As Button
    Private WithEvents cmd_continue_ordering_component_groups As Button
    Private WithEvents lbl_swap_component_groups As Label
    Private WithEvents cmd_swap_component_groups As Button
    Private WithEvents cmd_align_condense_component_groups As Button
    Private WithEvents lbl_align_condense_component_groups As Label
    Private WithEvents lbl_status_label As Label
    Public WithEvents cmd_status As Button
    Private WithEvents lbl_report_pin_pitch_data As Label
    Private WithEvents cmd_report_pin_pitch_data As Button
    Private WithEvents lbl_report_comp_locations As Label
    Private WithEvents cmd_report_comp_locations As Button

    Public WithEvents cmd As MGCPCB.Command

    Public net_lines As New Dictionary(Of String, Line)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The license check runs here, before MainForm_Shown attempts any connection.
    ''' </summary>
    Public Sub MainFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim ok_to_go As Boolean = get_license()

        If ok_to_go Then
            'Proceed with the rest of the program.
        Else
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Reset to True so that each check below reacts only to a failure signalled through
        ' proceed by get_id_and_mglaunch or MGCPCB_Connect.
        proceed = True

        get_id_and_mglaunch()

        Debug.Print(vbCrLf & "prog_id is: " & prog_id)
        Debug.Print(vbCrLf & "mglaunch_path is: " & vbCrLf & mglaunch_path & vbCrLf)


        If Not proceed Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            Me.Close()
            Exit Sub
        End If

        MGCPCB_Connect()

        If Not proceed Then
            MsgBox("Unable to connect to the EXpedition session.")
            Me.Close()
            Exit Sub
        End If

        pcbapp.UnlockServer(True)

        ' The document path is joined directly to "Config\", so it is expected to end with a
        ' separator: "C:\job\" gives "C:\job\Config\saved_comp_groups.txt". It is set before
        ' read_saved_comp_groups is called.
        saved_comp_groups_path = PcbDocument.Path & "Config\saved_comp_groups.txt"
        get_board_extents()
        Me.txt_jarowinkler_coefficient.Text = "0.8"
        load_userlayers()
        ' The checkbox and sort_grps are set together so the UI and the flag start out agreeing;
        ' the same holds for rb_vertical and align_direction = 1.
        Me.chk_sort.Checked = False
        sort_grps = False
        Me.rb_vertical.Checked = True
        align_direction = 1
        load_clearance_combobox()
        load_nearest_angle_combobox()
        read_saved_comp_groups()
        tagmotion = 1

        save_pin_swap_reports = False

        update_sch_and_forward_annotate_immediately = False

        Me.cmd_status.BackColor = Color.DarkGreen

    End Sub

'Licensing
    Public Function get_license() As Boolean
        'This pub key MUST MATCH the pub key in the ObroRix Licensing Tool.  
        Dim pubkey As String
        pubkey = "YOUR_LICENSE_PUBLIC_KEY"

        Dim License As CryptoLicense
        Dim License_folder As String
        Dim license_path As String
        Dim License_key As String
        License_key = ""
        ' The license file is looked for per user, under the local application data folder.
        License_folder = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"

        If Directory.Exists(License_folder) Then
            license_path = License_folder & "\Obrorix_License.txt"
            If File.Exists(license_path) Then
                Dim temparray As New ArrayList
                temparray = read_file(license_path)
                For i = 0 To temparray.Count - 1
                    Debug.Print(temparray.Item(i))
                    ' InStr returning 1 means the line starts with "lic_code" and a tab;
                    ' "lic_code<TAB>ABC" yields "ABC". A later matching line overwrites an earlier
                    ' one, so the last one wins.
                    If InStr(temparray.Item(i), "lic_code" & vbTab) = 1 Then
                        Dim parsed() As String
                        parsed = Split(temparray.Item(i), vbTab)
                        License_key = parsed(1)
                    End If
                Next
            End If
        End If

        ' Still empty if the folder or file is missing, no line matched, or the matching line had
        ' nothing after the tab.
        If License_key = "" Then
            MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.")
            Return False
        End If

        License = New CryptoLicense(License_key, pubkey)

        ' Only Valid falls through to the feature check; Expired and every other status return
        ' False.
        Select Case License.Status
            Case LogicNP.CryptoLicensing.LicenseStatus.Valid
                ' Run your product here.
            Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                MessageBox.Show(Me, "Your license has expired.", "Licensing Error:", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                License = Nothing
                Return False
            Case Else
                MessageBox.Show(Me, "License validation failed.", "Licensing Error:", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                License = Nothing
                Return False
        End Select

        ' A valid license must also report feature 2 as present; otherwise the check fails.
        If License.IsFeaturePresentEx(2) = False Then
            MessageBox.Show(Me, "Your license does not include this feature.", "Licensing Error:", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            License = Nothing
            Return False
        End If
        Return True
    End Function

End Class
