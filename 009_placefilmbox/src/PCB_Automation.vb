Imports System.Threading
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

Public Class pt2
    Public Property x As Double
    Public Property y As Double
End Class

Public Class text_item
    Public Property x As Double
    Public Property y As Double
    Public Property f As Double
    Public Property name As String
End Class

Module Automation_Module

    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public gui As MGCPCB.Gui

    Public set_filename As Integer
    Public proceed As Boolean
    Public prog_id As Integer

    Public mglaunch_path As String
    Public pcbdiagnostics_path As String
    Public pcb_path As String
    Public setup_path As String
    Public report_path As String
    Public design_info_path As String

    Public design_cells As New List(Of String)

    Public xlapp As Excel.Application
    Public xlbook As Excel._Workbook
    Public xlbooks As Excel.Workbooks
    Public xlsheets As Excel.Sheets
    Public xlsheet As Excel.Worksheet

    Public design_info_data As New Dictionary(Of String, String)

    Public header_list As List(Of String)
    Public header_row As Integer

    Public version_set_path As String
    Public local_app_data As String

    Public old_timeout As Integer
    Public timeout As Integer
    Public plus_x As Double
    Public plus_y As Double
    Public minus_x As Double
    Public minus_y As Double
    Public cell_x As Double
    Public cell_y As Double
    Public cx As Double
    Public cy As Double
    Public cent_x As Double
    Public cent_y As Double

    Public film_box_text_items As New Dictionary(Of String, text_item)
    Public film_box_cellname As String

    Public film_box_data_units As Integer
    Public film_box_text_size As Double
    Public film_box_gap As Double
    Public film_box_text_font As String

    Public app_mode As Integer


#Region "     MGCPCB Automation Routines"


    ''' <summary>
    ''' Attach order is FablinkXE then ExpeditionPCB, each first by its unversioned ProgID and
    ''' then by the versioned one. app_mode ends as 1 for FablinkXE and 0 for ExpeditionPCB. A
    ''' document that fails licensing is set to Nothing so the next attempt still runs.
    ''' </summary>
    Sub MGCPCB_Connect()

        'This routine should be called at startup

        Dim error_code As Short

        ' Must run first, because the versioned ProgIDs below are built from prog_id.
        get_id_and_mglaunch()

        Try
            ' With no path, GetObject only attaches to a running instance and throws when
            ' there is none. The empty Catch turns that into "try the next ProgID".
            app = GetObject(, "MGCPCB.FablinkXEApplication")
            doc = app.ActiveDocument
            error_code = licenseDoc(doc)
            If error_code <> 1 Then doc = Nothing
        Catch ex As Exception
        End Try

        If doc Is Nothing Then
            Try
                app = GetObject(, "MGCPCB.FablinkXEApplication." & prog_id.ToString)
                doc = app.ActiveDocument
                error_code = licenseDoc(doc)
                If error_code <> 1 Then doc = Nothing
            Catch ex As Exception
            End Try
        End If

        If doc IsNot Nothing Then
            app_mode = 1
        Else

            If doc Is Nothing Then
                Try
                    app = GetObject(, "MGCPCB.ExpeditionPCBApplication")
                    doc = app.ActiveDocument
                    error_code = licenseDoc(doc)
                    If error_code <> 1 Then doc = Nothing
                Catch ex As Exception
                End Try

                If doc Is Nothing Then
                    Try
                        app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
                        doc = app.ActiveDocument
                        error_code = licenseDoc(doc)
                        If error_code <> 1 Then doc = Nothing
                    Catch ex As Exception
                    End Try
                End If
            End If

            If doc IsNot Nothing Then app_mode = 0

        End If


        ' proceed is the single flag callers check. pcb_path is only updated when a licensed
        ' document was found.
        If doc Is Nothing Then
            proceed = False
        Else
            proceed = True
            pcb_path = doc.FullName
            Debug.Print("pcb_path: " & pcb_path)
        End If

    End Sub


    ''' <summary>
    ''' Unlike MGCPCB_Connect, CreateObject starts a new instance rather than attaching to a
    ''' running one. The unversioned ProgID is tried before the versioned one.
    ''' </summary>
    Sub Start_PCB(path As String)

        'This routine should be called at startup

        Dim error_code As Short

        Try
            app = CreateObject("MGCPCB.ExpeditionPCBApplication")
        Catch ex As Exception
        End Try

        If app Is Nothing Then
            Try
                app = CreateObject("MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
            Catch ex As Exception
            End Try
        End If

        If app Is Nothing Then
            proceed = False
            Exit Sub
        End If

        doc = app.OpenDocument(path)
        error_code = licenseDoc(doc)
        If error_code <> 1 Then doc = Nothing

        If doc Is Nothing Then
            proceed = False
        Else
            proceed = True
            ' gui is only assigned when the document opened and licensed.
            gui = app.Gui
        End If

    End Sub


    Sub MGCPCB_Disconnect()

        'This routine should be called before program terminates

        doc = Nothing
        app = Nothing

    End Sub


    ''' <summary>
    ''' Reads the settings file as "key&lt;TAB&gt;value" lines. Lines without a tab are skipped,
    ''' and a later line with the same key overrides an earlier one. If either value is missing,
    ''' both are re-read from the registry.
    ''' </summary>
    Sub get_id_and_mglaunch()

        Dim k As Integer
        Dim a() As String
        Dim lst As New ArrayList

        version_set_path = ""
        prog_id = -1
        mglaunch_path = ""

        local_app_data = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"
        If IO.Directory.Exists(local_app_data) Then version_set_path = local_app_data & "\Selected_Version.txt"

        If version_set_path <> "" Then

            If IO.File.Exists(version_set_path) Then
                lst = read_file(version_set_path)
                For k = 0 To lst.Count - 1
                    If InStr(lst(k), vbTab) > 0 Then
                        a = Split(lst(k), vbTab)
                        ' A non-numeric id is read as -1, so the registry is asked instead.
                        If a(0) = "id" Then
                            If Not Integer.TryParse(a(1), prog_id) Then prog_id = -1
                        End If
                        If a(0) = "mglaunch_path" Then mglaunch_path = a(1)
                    End If
                Next k
            End If

        End If


        If prog_id = -1 Or mglaunch_path = "" Then
            Debug.Print("get_id_and_mglaunch failed.  Calling get_ver and get_mglaunch instead.")
            get_ver()
            get_mglaunch()
        Else
            Debug.Print("get_id_and_mglaunch success.")
        End If

    End Sub


    Sub get_ver()

        ' Get latest version of program.
        Dim key As RegistryKey
        Dim mesg As String
        Dim a() As String

        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)

        If key Is Nothing Then
            mesg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            mesg += "tools have not been installed properly." & vbCrLf & vbCrLf
            mesg += "Try to correct that then start over. "
            MsgBox(mesg)
            proceed = False
        Else
            ' The CurVer default value ends in the version after its last dot. InStrRev is
            ' 1-based, so as a 0-based Substring start it lands just past the dot. For
            ' example, "A.B.7" gives InStrRev 4 and Substring(4) = "7". A value with no dot
            ' gives 0 and keeps the whole string.
            mesg = key.GetValue("")
            mesg = mesg.Substring(InStrRev(mesg, "."))
            prog_id = mesg
            key.Close()
        End If


    End Sub


    Sub get_mglaunch()

        Dim key As RegistryKey
        Dim mesg As String
        Dim a() As String

        'HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe
        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)

        If key Is Nothing Then
            mesg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            mesg += "tools have not been installed properly." & vbCrLf & vbCrLf
            mesg += "Try to correct that then start over. "
            MsgBox(mesg)
            proceed = False
        Else
            mglaunch_path = key.GetValue("")
            key.Close()
        End If


    End Sub


    ''' <summary>
    ''' Returns 1 on success, 0 for a Nothing document (no message box), -1 for any other error,
    ''' -2 if the licensing server cannot be created, and -3 if the token is rejected. Callers
    ''' treat anything but 1 as failure.
    ''' </summary>
    Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short

        ' Method MGCPCBAutomationLicensing.Application.GetToken
        '   takes:  an int (being the docKey of the ECAD Automation doc)
        '   returns: an int (license token)

        Dim error_msg As String
        Dim serverObj As Object
        Dim docKeyVal As Integer
        Dim tokenVal As Integer
        Dim hResult As Integer

        ' Each On Error GoTo below switches which label handles the next step's error, so the
        ' return code tells which step failed.
        On Error GoTo ErrHandler

        If docObj Is Nothing Then
            licenseDoc = 0
            Exit Function
        End If

        ' NOTE: The Validate method should only be called once.
        '       This method should be called before the
        '          ECAD Automation program displays any modal windows.
        '          This is to prevent another Automation client
        '          from using the ECAD Automation program and try
        '          to validate against it.

        docKeyVal = docObj.Validate(0)


        ' Create the license server object
        On Error GoTo ErrCreate
        serverObj = CreateObject("MGCPCBAutomationLicensing.Application")

        If serverObj Is Nothing Then GoTo ErrCreate


        ' Get the token
        On Error GoTo ErrHandler
        ' The key from Validate(0) is exchanged for a token, and the token is then passed back
        ' to Validate on the same document.
        tokenVal = serverObj.GetToken(docKeyVal)

        ' Validate the document with the license token
        On Error GoTo ErrValidate
        hResult = docObj.Validate(tokenVal)

        ' Done
        On Error GoTo ErrHandler
        licenseDoc = 1
        Exit Function

ErrHandler:
        error_msg = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo ErrOut

ErrCreate:
        error_msg = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo ErrOut

ErrValidate:
        error_msg = "** Error ** Failed to validate document object"
        error_msg += vbNewLine & "    License token : " & Trim(Str(tokenVal))
        error_msg += vbNewLine & "    Document key  : " & Trim(Str(docKeyVal))
        licenseDoc = -3
        GoTo ErrOut

ErrOut:

        ' The message box is shown for codes -1, -2 and -3 only.
        Dim buttons% = MsgBoxStyle.Critical

        MsgBox(error_msg, buttons, "Retrieving license for document")

        Exit Function

    End Function


    ''' <summary>
    ''' A missing App Paths key clears proceed, the same as in get_ver and get_mglaunch.
    ''' </summary>
    Sub get_pcbdiagnostics_path()

        Dim mesg As String
        Dim key As RegistryKey

        'HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\pcbdiagnostics.exe

        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\pcbdiagnostics.exe", False)

        If key Is Nothing Then
            mesg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            mesg += "tools have not been installed properly." & vbCrLf & vbCrLf
            mesg += "Try to correct that then start over. "
            MsgBox(mesg)
            proceed = False
        Else
            pcbdiagnostics_path = key.GetValue("")
            Debug.Print("pcbdiagnostics_path: " & pcbdiagnostics_path)
            key.Close()
        End If

    End Sub


#End Region


#Region "     File routines"


    ''' <summary>
    ''' Returns one element per line, in file order. An empty file gives an empty list.
    ''' </summary>
    Function read_file(file As String) As ArrayList
        ' Reads the contents of a text file into an array.
        ' Return: Array consisting of the text file, where
        '         each array element is a line of text in the file

        Dim tmp As String
        Dim lst As New ArrayList

        lst.Clear()

        Using reader As IO.StreamReader = New IO.StreamReader(file)

            Do While reader.Peek() <> -1
                tmp = reader.ReadLine()
                lst.Add(tmp)
            Loop

        End Using

        Return lst

    End Function


    Function read_user_select_file(title As String, file As String) As ArrayList
        ' Reads the contents of a text file (specified in File) into an array.
        ' If no file is specified, then a dialog will appear
        ' to allow user to assign one
        ' Return: Array consisting of the text file, where
        '         each array element is a line of text in the file

        Dim tmp As String
        Dim lst As New ArrayList

        ' An empty file argument is the only case that shows the open dialog.
        If file = "" Then
            With Main_Form.dlg_open
                .Title = title
                file = ""
                If .ShowDialog() = DialogResult.OK Then
                    file = .FileName
                End If
            End With
        End If

        ' Cancelling returns Count 0. A file that was read always gives at least Count 1,
        ' because of the placeholder at index 0.
        If file = "" Then
            ' If user doesn't select file, then return an empty list
            Return lst
        End If


        lst.Clear()

        ' Add empty entry to list to match list ID with array index
        lst.Add("")

        Using reader As IO.StreamReader = New IO.StreamReader(file)

            ' Copy contents of text file into list
            Do While reader.Peek() <> -1
                tmp = reader.ReadLine()
                lst.Add(tmp)
            Loop

        End Using

        Return lst

    End Function


    ''' <summary>
    ''' Returns False only when the save dialog is cancelled. A filename that was passed in is
    ''' written without a prompt.
    ''' </summary>
    Function save_file(tmp As String, title As String, filename As String) As Boolean
        ' If filename is empty, then user dialog is shown
        ' and filename is then returned
        ' File is also saved
        ' If user cancels dialog, then return value is False, otherwise True

        Dim res As Integer

        If filename = "" Then

            With Main_Form.dlg_save
                .Title = title
                .Filename = ""
                .DefaultExt = ".txt"
                .Filter = "Text Files (*.txt)|*.txt"
                If .ShowDialog() = DialogResult.OK Then
                    filename = .FileName
                End If
            End With

            If filename = "" Then Return False

        End If

        ' Any existing file is removed first, so the text replaces the old contents
        ' completely.
        If IO.File.Exists(filename) Then
            IO.File.Delete(filename)
        End If

        Using writer As IO.StreamWriter = New IO.StreamWriter(filename, False)

            writer.Write(tmp)

            writer.Close()

        End Using

        ' Cleared after every successful write.
        set_filename = 0
        Return True

    End Function


#End Region


    Function verify_numeric_input(c As Control) As Boolean
        ' Verifies that the control's contents is numeric
        ' Input: c = Control to verify
        ' Return: flag indicating whether it is numeric

        Dim flag As Boolean

        flag = True

        ' "." and "" pass, so a value that is still being typed (empty or just a decimal
        ' point) is not rejected before its digits are entered.
        If c.Text = "." Then Return flag
        If c.Text = "" Then Return flag
        If Not IsNumeric(c.Text) Then flag = False

        Return flag

    End Function


    ''' <summary>
    ''' A missing file also returns True. False means only that the file exists and could be
    ''' opened with an exclusive read/write lock.
    ''' </summary>
    Public Function file_in_use(path As String) As Boolean
        ' 1/8/2022 - added to verify file doesn't exist
        ' before changes are saved to it
        If Not IO.File.Exists(path) Then Return True

        Try
            Dim nfn As Short = CShort(FreeFile())
            ' LockReadWrite fails while another process holds the file open, and the Catch
            ' reports that failure as in use.
            FileOpen(nfn, path, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
            FileClose(nfn)
        Catch ex As Exception
            Return True
        End Try

        Return False

    End Function


End Module
