Imports MASKENGINEAUTOMATIONCONTROLLERLib

''' <summary>
''' The connection to the running PCB program, its licensed document and the mask engine objects.
''' </summary>
Module Automation_Module
    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public pcb_running As Boolean
    Public prog_id As Integer
    Public mskeng As MaskEngine
    Public msk As Mask
    Public shps As Shapes

    Public Sub MGCPCB_Connect()
        Try
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication")
        Catch ex As Exception
            MsgBox("The PCB program is not running." & vbCrLf & vbCrLf & ex.Message)
            Exit Sub
        End Try

        doc = app.ActiveDocument
        ' A document that fails licensing is dropped.
        If licenseDoc(doc) <> 1 Then
            doc = Nothing
        End If
        pcb_running = doc IsNot Nothing
    End Sub

    ''' <summary>
    ''' Returns 1 once the document is licensed; -1, -2 or -3 with a message when the key, the
    ''' licence server or the token fails.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        Dim docKey As Integer
        Dim token As Integer
        Dim step_code As Short = -1

        If docObj Is Nothing Then Return 0
        Try
            docKey = docObj.Validate(0)
            step_code = -2
            Dim licenseObj As Object = CreateObject("MGCPCBAutomationLicensing.Application")
            step_code = -1
            token = licenseObj.GetToken(CInt(docKey))
            step_code = -3
            docObj.Validate(token)
            Return 1
        Catch ex As Exception
            MsgBox("** Error ** " & ex.Message, vbExclamation + vbOKOnly, "Retrieving license for document")
            Return step_code
        End Try
    End Function
End Module
