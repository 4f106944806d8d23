' Attaches to a running PCB design application over COM, licenses its active document for
' automation, and offers text-file read and save helpers. MGCPCB_Connect first calls
' get_id_and_mglaunch, which fills prog_id and mglaunch_path from a tab-separated settings file
' under local application data, or else from registry keys via get_ver and get_mglaunch. It then
' tries the unversioned ProgID and, if that gives no licensed document, the one suffixed with
' prog_id. The module fields are shared state: doc is also used by the drawing helpers in
' mod_public_items, and proceed is only ever set to False here.
Imports Microsoft.Win32
Module Automation_Module

    ''' <summary>
    ''' doc is kept only after licenseDoc returns 1; a failed licensing attempt sets it back to
    ''' Nothing.
    ''' </summary>
    Public app As MGCPCB.Application, doc As MGCPCB.Document, gui As MGCPCB.Gui
    Public pcb_running As Boolean, bin_path As String, setup_path As String, datasheet_path As String
    Public proceed As Boolean, prog_id As Integer, mglaunch_path As String, version_set_path As String, local_app_data As String

    ''' <summary>
    ''' Success sets pcb_running to True and failure sets proceed to False; neither flag is reset
    ''' otherwise, so callers must initialise proceed themselves.
    ''' </summary>
    Public Sub MGCPCB_Connect()
        get_id_and_mglaunch()
        Dim err As Short

        ' Exceptions, such as no running instance, are swallowed so the versioned ProgID still
        ' gets tried.
        Try
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication")
            doc = app.ActiveDocument
            ' licenseDoc returns 1 only on success; its error codes are negative, and 0 comes back
            ' when ActiveDocument is Nothing.
            err = licenseDoc(doc)
            If err <> 1 Then doc = Nothing
        Catch ex As Exception
        End Try
        If doc Is Nothing Then
            Try
                ' For example, prog_id 5 makes the ProgID end in ".5".
                app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
                doc = app.ActiveDocument
                err = licenseDoc(doc)

                If err <> 1 Then doc = Nothing
            Catch ex As Exception
            End Try
        End If
        If doc Is Nothing Then
            proceed = False
        Else
            pcb_running = True
        End If
    End Sub

    Public Sub MGCPCB_Disconnect()
        doc = Nothing
        app = Nothing
    End Sub

    ''' <summary>
    ''' The settings file holds one key&lt;TAB&gt;value pair per line; only the keys id and
    ''' mglaunch_path are used, and a later line overrides an earlier one. If either value is still
    ''' missing, both registry lookups run and overwrite what the file gave wherever their keys
    ''' exist.
    ''' </summary>
    Public Sub get_id_and_mglaunch()
        Dim keys As New ArrayList
        Dim line() As String
        Dim i As Integer

        ' Reset first so values from an earlier call cannot satisfy the check below.
        version_set_path = "" : prog_id = -1 : mglaunch_path = ""
        local_app_data = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"

        ' If the folder is missing, version_set_path stays empty and the file read is skipped.
        If IO.Directory.Exists(local_app_data) Then
            version_set_path = local_app_data & "\Selected_Version.txt"
        End If

        If version_set_path <> "" Then
            If IO.File.Exists(version_set_path) Then
                keys = read_file(version_set_path)
                For i = 0 To keys.Count - 1
                    ' Lines without a tab are ignored; "id<TAB>5" splits into line(0) "id" and
                    ' line(1) "5".
                    If InStr(keys(i), vbTab) > 0 Then
                        line = Split(keys(i), vbTab)
                        ' A non-numeric id field is read as -1, so the registry is asked instead.
                        If line(0) = "id" Then
                            If Not Integer.TryParse(line(1), prog_id) Then prog_id = -1
                        End If
                        If line(0) = "mglaunch_path" Then mglaunch_path = line(1)
                    End If
                Next
            End If
        End If
        If prog_id = -1 Or mglaunch_path = "" Then
            Debug.Print("get_id_and_mglaunch failed.  Calling get_ver and get_mglaunch instead.")
            get_ver() : get_mglaunch()
        Else
            Debug.Print("get_id_and_mglaunch success.")
        End If
    End Sub


    ''' <summary>
    ''' The CurVer default value is a ProgID ending in a version number; InStrRev gives the 1-based
    ''' position of its last dot, which as a 0-based Substring start lands just past it, so "A.B.5"
    ''' yields "5" and prog_id 5.
    ''' </summary>
    Public Sub get_ver()
        Dim key As RegistryKey
        Dim tmp As String

        ' When the key is absent, the user is told, proceed becomes False and prog_id keeps its
        ' previous value.
        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer")

        If key Is Nothing Then
            tmp = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            tmp = tmp & "tools have not been installed properly." & vbCrLf & vbCrLf
            tmp = tmp & "Try to correct that then start over. "
            MsgBox(tmp)
            proceed = False
            Exit Sub
        End If

        tmp = key.GetValue("")
        tmp = tmp.Substring(InStrRev(tmp, "."))
        prog_id = CInt(tmp)

        key.Close()

    End Sub

    ''' <summary>
    ''' The App Paths default value is the full path of the launcher executable; if the key is
    ''' absent, mglaunch_path keeps its previous value.
    ''' </summary>
    Public Sub get_mglaunch()
        Dim key As RegistryKey
        Dim tmp As String

        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe")

        If key Is Nothing Then
            tmp = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            tmp = tmp & "tools have not been installed properly." & vbCrLf & vbCrLf
            tmp = tmp & "Try to correct that then start over. "
            MsgBox(tmp)
            proceed = False
            Exit Sub
        End If

        mglaunch_path = key.GetValue("")
        key.Close()

    End Sub
    ''' <summary>
    ''' Runs the licensing handshake: Validate(0) yields a document key, the licensing server's
    ''' GetToken turns it into a token, and Validate(token) unlocks the document. Returns 1 on
    ''' success, -1 on a general error, -2 if the licensing object cannot be created, -3 if final
    ''' validation fails and 0 for a Nothing document; each negative result first shows a message
    ''' box.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short

        On Error GoTo errHandler

        Dim msgTxt As String, msgBoxStyle As Integer

        If docObj Is Nothing Then Exit Function

        Dim docKey As Int32
        docKey = docObj.Validate(0)

        'Get the license key for the MGCPCB automation tool from the document
        'object, this will assign the license token to the document.
        On Error GoTo errCreateLicenseMgr

        Dim objLicensingMgr As Object
        ' Any error while creating the licensing object jumps to errCreateLicenseMgr, giving -2.
        objLicensingMgr = CreateObject("MGCPCBAutomationLicensing.Application")
        If objLicensingMgr Is Nothing Then GoTo errCreateLicenseMgr

        ' From here a failing GetToken falls to errHandler and returns -1.
        On Error GoTo errHandler
        Dim licKey As Int32
        licKey = objLicensingMgr.GetToken(docKey)

        'Now validate the document object using the license token obtained above,
        'this will allow all future operations on the document object to succeed.
        Dim stat As Int32
        ' A failing final Validate reports both the token and the document key and returns -3.
        On Error GoTo errValidateDoc
        stat = docObj.Validate(licKey)

        On Error GoTo errHandler
        licenseDoc = 1  'return success
        GoTo ExitOk

errHandler:
        msgTxt = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo complete

errCreateLicenseMgr:
        msgTxt = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo complete

errValidateDoc:
        msgTxt = "** Error ** Failed to validate document object"
        msgTxt = msgTxt & vbCrLf & "    License token : " & Trim(Str(licKey))
        msgTxt = msgTxt & vbCrLf & "    Document key  : " & Trim(Str(docKey))
        licenseDoc = -3
        GoTo complete

complete:
        msgBoxStyle = vbOKOnly + vbCritical
        MsgBox(msgTxt, msgBoxStyle, "Retrieving license for document")

' Reached after success and after any error message; drops the licensing object reference.
ExitOk:
        objLicensingMgr = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Returns every line of the file in order, or an empty list for an empty file; the caller must
    ''' pass an existing path, as StreamReader throws otherwise.
    ''' </summary>
    Public Function read_file(ByVal file As String) As ArrayList
        Dim keys As New ArrayList
        keys.Clear()

        Using sr As New System.IO.StreamReader(file)
            Do While sr.Peek <> -1
                keys.Add(sr.ReadLine)
            Loop
        End Using
        Return keys
    End Function

    ''' <summary>
    ''' An empty file argument prompts with the open dialog, and cancelling returns an empty list.
    ''' Otherwise the list starts with a blank entry, so file line n sits at index n.
    ''' </summary>
    Public Function read_user_select_file(ByVal title As String, ByVal file As String) As ArrayList
        Dim keys As New ArrayList

        If file = "" Then
            Main_Form.dlg_open.Title = title
            file = ""
            If Main_Form.dlg_open.ShowDialog = DialogResult.OK Then
                file = Main_Form.dlg_open.FileName
            End If
        End If

        If file = "" Then Return keys

        keys.Clear()
        keys.Add("") 'Add a blank line to counter first line is read highlight bug
        Using sr As New System.IO.StreamReader(file)
            Do While sr.Peek <> -1
                keys.Add(sr.ReadLine)
            Loop
        End Using

        Return keys

    End Function

    ''' <summary>
    ''' An empty filename prompts with a .txt save dialog, and False is returned only when that
    ''' dialog gives no name. The text is written exactly as given, replacing any existing file.
    ''' </summary>
    Public Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        If filename = "" Then
            With Main_Form.dlg_save
                .Title = title : .FileName = "" : .DefaultExt = ".txt"
                .Filter = "Text Files (*.txt)|*.txt"
                If .ShowDialog = DialogResult.OK Then
                    filename = .FileName
                End If
            End With
        End If

        If filename = "" Then Return False

        If IO.File.Exists(filename) Then IO.File.Delete(filename)
        Using sw As New System.IO.StreamWriter(filename, False)
            sw.Write(tmp) : sw.Close()
        End Using
        Return True

    End Function

End Module
