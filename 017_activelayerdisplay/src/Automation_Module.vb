Imports MGCPCB
Imports Microsoft.Win32
''' <summary>
''' Shared connection state. proceed is set False by any lookup or connect step that fails.
''' </summary>
Module Automation_Module
#Region "Global Variables"
    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public gui As MGCPCB.Gui
    Public pcb_running As Boolean
    Public bin_path As String
    Public setup_path As String
    Public datasheet_path As String
    Public proceed As Boolean
    Public prog_id As Integer
    Public mglaunch_path As String
#End Region

    Sub MGCPCB_Connect()
        Try
            ' The ProgID carries the version, e.g. prog_id 2 gives
            ' "MGCPCB.ExpeditionPCBApplication.2". With no path, GetObject attaches to a running
            ' instance. On failure doc and pcb_running keep their previous values.
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
        Catch ex As Exception
            proceed = False
            Return
        End Try
        ' This part attaches as application to default registered MGCPCB application

        doc = app.ActiveDocument
        ' This retrieves the active document in PCB and stores in doc

        ' This checks-out a license for the application
        Dim retVal As Short
        ' Only 1 means licensed. 0 (Nothing doc) and the negative codes both clear doc.
        retVal = Automation_Module.licenseDoc(doc)  'check out a license for the automation
        ' check for success
        If retVal <> 1 Then doc = Nothing

        ' pcb_running is True only while a licensed document is held.
        pcb_running = False
        If doc IsNot Nothing Then
            pcb_running = True
        End If
    End Sub

    Sub MGCPCB_Disconnect()
        doc = Nothing
        app = Nothing
    End Sub
    Sub get_ver()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim retMsg As String
        Dim pos As Integer
        Dim sValue As String

        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)
        If regKey Is Nothing Then
            ' If registry keys are missing then it is probably because the installation didn't go well.
            retMsg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            retMsg = retMsg & "tools have not been installed properly." & vbCrLf & vbCrLf
            retMsg = retMsg & "Try to correct that then start over. "
            MsgBox(retMsg)
            proceed = False
        Else
            sValue = regKey.GetValue("")
            ' For "MGCPCB.ExpeditionPCBApplication.2" InStrRev gives the 1-based dot position, and
            ' the 0-based Substring then starts just after the dot, giving "2". A non-numeric
            ' suffix makes CInt throw.
            pos = InStrRev(sValue, ".")
            sValue = sValue.Substring(pos)
            prog_id = CInt(sValue)
            regKey.Close()
        End If ' of registry key lookups
    End Sub

    Sub get_mglaunch()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim retMsg As String
        ' Find the installation path for the MGC Automation tools.
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)
        If regKey Is Nothing Then
            ' If registry keys are missing then it is probably because the installation didn't go well.
            retMsg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            retMsg = retMsg & "tools have not been installed properly." & vbCrLf & vbCrLf
            retMsg = retMsg & "Try to correct that then start over. "
            MsgBox(retMsg)
            proceed = False
        Else
            ' The default value of the App Paths key is the executable's full path.
            mglaunch_path = regKey.GetValue("")
            regKey.Close()
        End If ' of registry key lookups
    End Sub
    ''' <summary>
    ''' Returns 1 on success, 0 when docObj is Nothing, -1 on a general error, -2 if the license
    ''' server cannot be created, and -3 if revalidation fails. Each failure shows a message box.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        Dim licToken As Integer
        Dim objLicSrv As Object
        Dim msg As String
        Dim BUTTON As Integer
        Dim docKey As Integer
        Dim retVal As Integer

        On Error GoTo errHandler

        If docObj Is Nothing Then
            'Check docObj parameter
        Else
            ' Get key from Expedition MegaWare document object
            docKey = docObj.Validate(0)

            ' The handler is switched around each call so the error label reports which step
            ' failed.
            On Error GoTo failed_objLicSrv

            ' Create license server object
            objLicSrv = CreateObject("MGCPCBAutomationLicensing.Application")

            If objLicSrv Is Nothing Then GoTo failed_objLicSrv

            On Error GoTo errHandler

            licToken = objLicSrv.GetToken(docKey)

            On Error GoTo failed_licDoc

            'Revalidate the document using the license token
            retVal = docObj.Validate(licToken)

            On Error GoTo errHandler

            licenseDoc = 1
        End If

' Every path, including the error paths, ends here and releases objLicSrv.
exit_licenseDoc:
        'This sample doesn't keep track of a license server object so it should be told to release
        'its tokens.
        objLicSrv = Nothing

        Exit Function

show_error:
        BUTTON = MsgBoxStyle.Critical + MsgBoxStyle.OkOnly
        MsgBox(msg, BUTTON, "Retrieving license for document")
        GoTo exit_licenseDoc

errHandler:

        msg = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo show_error

failed_objLicSrv:
        msg = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo show_error

failed_licDoc:
        msg = "** Error ** Failed to validate document object"
        ' Str pads positive numbers with a leading space, and Trim removes it.
        msg = msg & vbCrLf & "    License token : " & Trim(Str(licToken))
        msg = msg & vbCrLf & "    Document key  : " & Trim(Str(docKey))

        licenseDoc = -3
        GoTo show_error
    End Function
End Module
