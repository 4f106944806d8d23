Imports MGCPCB
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports Core

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents cmd As MGCPCB.Command
    Public cells_good As Boolean
    Private _components As System.ComponentModel.IContainer
    Public dlg_save As System.Windows.Forms.SaveFileDialog
    Public dlg_open As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmd_write_flag_notes As System.Windows.Forms.Button
    Friend WithEvents cmd_choose_flag As System.Windows.Forms.Button
    Friend WithEvents pic_box_small_flags As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_flag_this_text As System.Windows.Forms.Button
    Friend WithEvents cmd_place_notes As System.Windows.Forms.Button
    Public WithEvents lbl_compiled_notes As System.Windows.Forms.Label
    Friend WithEvents cbo_select_font As System.Windows.Forms.ComboBox
    Friend WithEvents txt_font_size As System.Windows.Forms.TextBox
    Friend WithEvents pnl_notes As System.Windows.Forms.Panel
    Friend WithEvents imglist_blanks As System.Windows.Forms.ImageList
    Friend WithEvents pnl_notes_container As System.Windows.Forms.Panel
    Friend WithEvents cmd_add_leader As System.Windows.Forms.Button
    Friend WithEvents lbl_add_leader As System.Windows.Forms.Label
    Friend WithEvents lbl_add_leader_with_text As System.Windows.Forms.Label
    Friend WithEvents cmd_add_leader_with_text As System.Windows.Forms.Button
    Friend WithEvents lbl_add_leader_with_flag_note_callout As System.Windows.Forms.Label
    Friend WithEvents cmd_add_leader_with_flag_note_callout As System.Windows.Forms.Button
    Friend WithEvents cmd_terminate_gui_process As System.Windows.Forms.Button
    Friend WithEvents txt_note_column_width As System.Windows.Forms.TextBox
    Friend WithEvents cmd_add_note As System.Windows.Forms.Button
    Friend WithEvents cmd_delete_notes As System.Windows.Forms.Button
    Friend WithEvents rb_pcb_fab As System.Windows.Forms.RadioButton
    Friend WithEvents rb_assy As System.Windows.Forms.RadioButton
    Friend WithEvents cmd_setup_file As System.Windows.Forms.Button
    Friend WithEvents cbo_notes_userlayer As System.Windows.Forms.ComboBox

    Public Sub New()
        InitializeComponents()
    End Sub

    '---------------------------
    ' *** standard functions ***
    '---------------------------
    ' MainFormLoad - Executes as the form loads, checks license, reads database information, sets up data structures to handle layer functions
    ' MainFormShown - Executes after main form loads

    '--- *** executed when form loads *** ---
    Private Sub MainFormLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' --- *** get license information from machine to determine if program is fully licensed *** ---
        If get_license() = False Then
            '   if user not approved, closes app
            Me.Close()
            ' Close alone inside Load would not stop the steps below, so the app is exited and
            ' the sub left at once.
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If
        ' --- *** user approved *** ---
        ' assign various classes and reads data needed before app can work properly
        EditorBridge.ColumnIndex = Me.Width
        EditorBridge.IsAvailable = True
        EditorBridge.LoadSettings()
        EditorBridge.ConnectToEditor()
        EditorBridge.ConnectToEditorByVersion()
        If EditorBridge.DocumentAttached = False Then
            '   check for correct version on application, kick out user if incorrect
            Dim msg_result As MsgBoxResult = MsgBox(StringTable.GetString(7540) + StringTable.GetString(7706) + StringTable.GetString(7866), MsgBoxStyle.OkOnly)
            End        ' exit immediately
        End If
        load_database_info()        ' read in database information on all layers currently defined if necessary
        ' initialize the active classes for reading the database
        EditorBridge.EditorGui = EditorBridge.EditorApp.Gui
        ' With no open design, the editor connection is released before the form closes.
        If EditorBridge.ActiveDocument Is Nothing Then
            EditorBridge.ReleaseEditor()
            Me.Close()
            Exit Sub
        End If
        ' read the values in as they currently exists
        read_setup()
        ' load the flag data given the current application directiory
        read_flag_data()
        ' show the notes as they exists in the database
        display_notes()
        ' set the label for the setup notes
        Me.lbl_setup_notes.Text = StringTable.GetString(7889)
        ' One code picks both the flag entry (by its string form) and the small image (by
        ' index). The image list order must therefore line up with the flag keys.
        EditorBridge.FlagId = EditorBridge.DrawingUnitCode
        EditorBridge.CurrentFlag = EditorBridge.FlagsByKey(CStr(EditorBridge.DrawingUnitCode))
        ' The shape points come from the current flag, so they must be set after CurrentFlag
        ' is chosen.
        EditorBridge.ShapePoints = EditorBridge.CurrentFlag.ptary
        ' load flags based on the current image selection from the program
        pic_box_small_flags.Image = imglist.Images(EditorBridge.DrawingUnitCode)
        EditorBridge.PopulateFontList()
        '   set the current text font size
        txt_font_size.Text = CStr(EditorBridge.TextHeight)
        ' Note spacing starts equal to the text height.
        EditorBridge.SpacingValue = EditorBridge.TextHeight
        EditorBridge.PopulateUserLayerList()
        '   set the units
        Dim re = set_units()
        '   set form variables for the last of the notes frame size
        EditorBridge.RowIndex = pnl_notes_container.Width
        ' set up the width of the notes for re-sizing
        pnl_notes.Width = pnl_notes_container.Width - SystemInformation.VerticalScrollBarWidth - 2
        ' set default value for border style to None
        pnl_notes.BorderStyle = BorderStyle.None
        ' set the default value for file creation radio button to pcb fabrication
        rb_pcb_fab.Checked = True
        ' read_setup has already run above, so this style choice only affects later reads.
        EditorBridge.NoteIndex = 0
        cmd_setup_file.Visible = True
    End Sub

    ' *** executes when form is shown *** ***
    Private Sub MainFormShown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
    End Sub

    ' *** verify user name *** ***
    ' check_username - Checks to ensure that the user is authorized
    Public Function check_username() As Boolean
        Dim this_user As String = System.Environment.UserName
        ' The user name is upper-cased and matched anywhere within it. If neither entry
        ' matches, the function falls through and returns False.
        If InStr(UCase(this_user), StringTable.GetString(7972)) > 0 Then
            Return True
        ElseIf InStr(UCase(this_user), StringTable.GetString(7987)) > 0 Then
            Return True
        End If
    End Function

    ' *** determine if software is currently licensed *** ***
    Public Function get_license() As Boolean
        Dim app_string As String = StringTable.GetString(8000)
        Dim license_file_name As String
        Dim user_name As String
        ' --- *** initialize license dictionary, determine if license needs to be loaded *** ***
        Dim encoder1 As New SHA512CryptoServiceProvider
        Dim ObjCol As New ArrayList()
        Dim key As String = ""
        Dim app_dir As String
        ' The licence folder is per user, under the local application data folder.
        app_dir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + StringTable.GetString(345)
        If System.IO.Directory.Exists(app_dir) Then
            license_file_name = app_dir + StringTable.GetString(9058)
            If System.IO.File.Exists(license_file_name) Then
                ' --- *** determine existence of license file *** ***
                ObjCol = EditorBridge.ReadLines(license_file_name)
                For j As Integer = 0 To ObjCol.Count - 1
                    If InStr(CStr(ObjCol.Item(j)), StringTable.GetString(9101)) = 1 Then
                        ' The key is the text after the first separator. If several lines
                        ' start with the key prefix, the last one read wins.
                        key = Split(CStr(ObjCol.Item(j)), StringTable.GetString(407))(1)
                    End If
                Next
            End If
        End If
        ' The key stays empty if the folder, the file or the key line is missing, or if
        ' nothing follows the separator. All of these are refused the same way.
        If key = "" Then
            Dim msg_result As MsgBoxResult = MsgBox(StringTable.GetString(9120), MsgBoxStyle.OkOnly)
            Return False
        End If

        Dim lic As New LicenseInfo(key, app_string)
        ' A LicenseInfo with an empty key counts as having no licence.
        If lic.license_key <> "" Then
            ' --- *** user has software license *** ***
            Dim license_key As String = lic.license_key
            user_name = System.Environment.UserName
            ' --- *** verify authorized user *** --- ***
            Dim hashedBytes As Byte()
            ' This starts as Nothing. The first += treats it as an empty string.
            Dim hashed_text As String
            ' SHA-512 always gives 64 bytes. Each byte is formatted and joined in order, so
            ' the key is tied to this one Windows user name.
            hashedBytes = encoder1.ComputeHash(System.Text.Encoding.ASCII.GetBytes(user_name))
            ' Convert encoded bytes back to a 'readable' string
            For Each b As Byte In hashedBytes
                hashed_text += b.ToString(StringTable.GetString(9324))
            Next b
            ' The hashed user name must equal the licence key text exactly, or the user is
            ' refused before the licence status is looked at.
            If hashed_text = license_key Then
                ' --- *** authorized user *** ***
            Else
                Dim msg_result As DialogResult = MessageBox.Show(Me, StringTable.GetString(9329), StringTable.GetString(9402), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Else
            Dim msg_result As DialogResult = MessageBox.Show(Me, StringTable.GetString(9435), StringTable.GetString(9402), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' --- *** continue with software licence checks *** ***
        Select Case lic.result
            Case LicenseStatus.success
                If Not lic.check_feature(1) Then
                    Dim msg_result As DialogResult = MessageBox.Show(Me, StringTable.GetString(9598), StringTable.GetString(9402), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                Else
                    ' On success the window title gets the user name and the licence end date.
                    Me.Text = Me.Text + StringTable.GetString(9685) + user_name + StringTable.GetString(9722) + lic.end_date.ToString(StringTable.GetString(9743))
                    Return True
                End If
            Case LicenseStatus.expired
                ' --- *** case the software license has expired *** ***
                Dim msg_result As DialogResult = MessageBox.Show(Me, StringTable.GetString(9494), StringTable.GetString(9402), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Case Else
                MessageBox.Show(Me, StringTable.GetString(9545), StringTable.GetString(9402), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
        End Select
    End Function

    '*** read the setup file used in APD environments ***
    ' the setup file can have two styles for the notes.  they can be built from a block of text, which makes the lines
    ' one note row, or the notes can be used as a single note without line breaks
    Public Sub read_setup()
        Dim object_col As ArrayList = New ArrayList()
        Dim each_line As Integer
        Dim current_note As ArrayList = New ArrayList
        'load in this text file and read it in
        'look for the note start marker
        ' create new note, assign to defined note
        ' fill in text, line breaks as needed
        ' end of note
        EditorBridge.ScratchText = System.Windows.Forms.Application.StartupPath + StringTable.GetString(9764)
        ' The setup file path is built in steps. Each piece is appended to the one before,
        ' starting from the program's startup folder.
        EditorBridge.ReportText = EditorBridge.ScratchText + StringTable.GetString(9767)
        EditorBridge.LayerLabel = EditorBridge.ReportText + StringTable.GetString(9792)
        object_col = EditorBridge.ReadLines("", EditorBridge.LayerLabel)
        'determine the type of setup to read
        If EditorBridge.NoteIndex = 0 Then
            For each_line = 0 To object_col.Count - 1
                'note marker exists to tell program to read in a note statement real time
                If InStr(CStr(object_col.Item(each_line)), StringTable.GetString(9839)) = 1 Then
                    ' The same list is cleared and refilled for each note, so
                    ' process_setup_info is called only once a whole note has been gathered.
                    current_note.Clear()
                    ' Gather lines until the end marker. The end-marker line itself is not
                    ' added, and the For loop's Next then steps past it, so lines already
                    ' taken into a note are never scanned again.
                    While each_line < object_col.Count AndAlso InStr(CStr(object_col.Item(each_line)), StringTable.GetString(9862)) <> 1
                        Dim msg_result As Integer = current_note.Add(object_col.Item(each_line))
                        each_line = each_line + 1
                    End While
                    process_setup_info(current_note)
                End If
            Next
        ElseIf EditorBridge.NoteIndex = 1 Then
            For each_line = 0 To object_col.Count - 1
                'note marker exists to tell program to read in a note statement real time
                If InStr(CStr(object_col.Item(each_line)), StringTable.GetString(9887)) = 1 Then
                    current_note.Clear()
                    While each_line < object_col.Count AndAlso InStr(CStr(object_col.Item(each_line)), StringTable.GetString(9912)) <> 1
                        current_note.Add(object_col.Item(each_line))
                        each_line = each_line + 1
                    End While
                    process_setup_info(current_note)
                End If
            Next
        End If
        ' Unit scaling is applied once, after every note in the setup file has been processed.
        EditorBridge.ApplyUnitScale()
        ' set the units of the print, allocate various variables to hold the text displacement in the notes for
        ' reading and writing data to the database later
        Dim re = set_units()
        ' display the compiled notes label
        Me.lbl_compiled_notes.Text = StringTable.GetString(9939)
    End Sub
End Class
