' Holds the connection to a running PCB layout application and its active document, reads the
' automation version and the launcher path from the registry, licenses the document for
' automation, and reads or writes text files through the main form's dialogs. The startup order
' matters: get_ver fills prog_id, MGCPCB_Connect uses it to attach and then licenses the document
' through licenseDoc, and only after that are app and doc usable by other modules. Failures are
' signalled by clearing the shared proceed flag, or by leaving doc as Nothing and pcb_running
' False. The small classes carry geometry and pairs of design objects between routines.
Imports System.IO
Imports Microsoft.Win32


''' <summary>
''' Both properties are declared without a type, so they hold Object and accept any value.
''' </summary>
Public Class points_set
    Property ptary1
    Property ptary2
End Class

Public Class via_pair
    Property FirstVia As MGCPCB.Via
    Property SecondVia As MGCPCB.Via
End Class

Public Class pin_pair
    Property FirstPin As MGCPCB.Pin
    Property SecondPin As MGCPCB.Pin
End Class

Public Class pin_dims
    Property Diameter As Double
    Property InnerDiameter As Double
    Property OuterDiameter As Double
    Property Thickness As Double
End Class

''' <summary>
''' Groups a via, trace and pin reference with a distance, a type text, an id and a position;
''' nothing here links these fields, so callers decide which ones are filled.
''' </summary>
Public Class closest_object
    Property NearestVia As MGCPCB.Via
    Property trace As MGCPCB.Trace
    Property NearestPin As MGCPCB.Pin
    Property Distance As Double
    Property ObjectType As String
    Property Uid As String
    Property X As Double
    Property Y As Double
End Class

Public Class Point3
    Property X As Double
    Property Y As Double
    Property Z As Double
End Class

Public Class Point2
    Property X As Double
    Property Y As Double
End Class

''' <summary>
''' Center, radius and end points are stored independently; setting one never updates the others, so
''' the caller keeps them consistent.
''' </summary>
Public Class Arc
    Dim cx_ As Double
    Dim cy_ As Double
    Dim r_ As Double
    Dim x1_ As Double
    Dim y1_ As Double
    Dim x2_ As Double
    Dim y2_ As Double
    Property CenterX() As Double
        Get
            Return cx_
        End Get
        Set(ByVal value As Double)
            cx_ = value
        End Set
    End Property
    Property CenterY() As Double
        Get
            Return cy_
        End Get
        Set(ByVal value As Double)
            cy_ = value
        End Set
    End Property
    Property Radius() As Double
        Get
            Return r_
        End Get
        Set(ByVal value As Double)
            r_ = value
        End Set
    End Property
    Property StartX() As Double
        Get
            Return x1_
        End Get
        Set(ByVal value As Double)
            x1_ = value
        End Set
    End Property
    Property StartY() As Double
        Get
            Return y1_
        End Get
        Set(ByVal value As Double)
            y1_ = value
        End Set
    End Property
    Property EndX() As Double
        Get
            Return x2_
        End Get
        Set(ByVal value As Double)
            x2_ = value
        End Set
    End Property
    Property EndY() As Double
        Get
            Return y2_
        End Get
        Set(ByVal value As Double)
            y2_ = value
        End Set
    End Property

End Class

''' <summary>
''' Segment with a cached direction vector and length. The constructor sets only the end points, so
''' set_vector must run before Vector, length, the scale and rotate methods or Move; until then
''' vector_ is Nothing and those calls throw a NullReferenceException.
''' </summary>
Public Class Line
    Dim x1_ As Double
    Dim y1_ As Double
    Dim x2_ As Double
    Dim y2_ As Double
    Dim vector_ As vector2
    Dim len_ As Double
    Property StartX() As Double
        Get
            Return x1_
        End Get
        Set(ByVal value As Double)
            x1_ = value
        End Set
    End Property
    Property StartY() As Double
        Get
            Return y1_
        End Get
        Set(ByVal value As Double)
            y1_ = value
        End Set
    End Property
    Property EndX() As Double
        Get
            Return x2_
        End Get
        Set(ByVal value As Double)
            x2_ = value
        End Set
    End Property
    Property EndY() As Double
        Get
            Return y2_
        End Get
        Set(ByVal value As Double)
            y2_ = value
        End Set
    End Property
    ReadOnly Property Vector() As vector2
        Get
            Return vector_
        End Get
    End Property
    ''' <summary>
    ''' Settable apart from the end points; set_vector overwrites it, and neither scale_vector nor
    ''' the rotations update it.
    ''' </summary>
    Property length() As Double
        Get
            Return len_
        End Get
        Set(ByVal value As Double)
            len_ = value
        End Set
    End Property

    ''' <summary>
    ''' The vector is end minus start, and the length is its Euclidean norm: (1,2) to (4,6) gives
    ''' vector (3,4) and length 5.
    ''' </summary>
    Public Sub set_vector()

        Dim v As New vector2
        v.X = EndX - StartX
        v.Y = EndY - StartY
        vector_ = v
        len_ = Math.Sqrt(v.X ^ 2 + v.Y ^ 2)

    End Sub

    ''' <summary>
    ''' The scale and rotate methods change only the vector, so this call is what applies them to
    ''' the end point, keeping the start fixed.
    ''' </summary>
    Public Sub set_x2y2()
        x2_ = x1_ + vector_.X
        y2_ = y1_ + vector_.Y
    End Sub

    ''' <summary>
    ''' A negative s reverses the direction. The end point changes only when set_x2y2 runs, and len_
    ''' is left as it was.
    ''' </summary>
    Public Sub scale_vector(ByVal s As Double)

        vector_.X = vector_.X * s
        vector_.Y = vector_.Y * s

    End Sub

    ''' <summary>
    ''' Maps (x, y) to (-y, x), a quarter turn counterclockwise with Y up: (1,0) becomes (0,1).
    ''' </summary>
    Public Sub rotate_vector_90()

        Dim t As Double
        t = vector_.X
        vector_.X = -vector_.Y
        vector_.Y = t

    End Sub

    ''' <summary>
    ''' Negates both components: (3,4) becomes (-3,-4).
    ''' </summary>
    Public Sub rotate_vector_180()

        vector_.X = -vector_.X
        vector_.Y = -vector_.Y

    End Sub

    ''' <summary>
    ''' Maps (x, y) to (y, -x), a quarter turn clockwise with Y up: (1,0) becomes (0,-1).
    ''' </summary>
    Public Sub rotate_vector_270()

        Dim t As Double
        t = vector_.X
        vector_.X = vector_.Y
        vector_.Y = -t

    End Sub

    ''' <summary>
    ''' Translates the segment so it starts at (x, y) and keeps its direction and length; this
    ''' relies on vector_ having been set by set_vector.
    ''' </summary>
    Public Sub Move(ByVal x, ByVal y)

        x1_ = x
        y1_ = y
        set_x2y2()

    End Sub

    Sub New( _
        ByVal x1 As Double, _
        ByVal y1 As Double, _
        ByVal x2 As Double, _
        ByVal y2 As Double)

        x1_ = x1
        y1_ = y1
        x2_ = x2
        y2_ = y2

    End Sub

    ''' <summary>
    ''' Writes a blank CR LF line to the debug output, then both end points with a tab between X and
    ''' Y.
    ''' </summary>
    Public Sub print_coordinates()

        Debug.Print(Chr(13) + Chr(10))
        Debug.Print("x1: " + CStr(StartX) + Chr(9) + "y1: " + CStr(StartY))
        Debug.Print("x2: " + CStr(EndX) + Chr(9) + "y2: " + CStr(EndY))

    End Sub

End Class

''' <summary>
''' This is a class, not a structure, so Line.Vector hands out the line's own instance; changing its
''' X or Y changes the line's vector.
''' </summary>
Public Class vector2
    Dim _x As Double
    Dim _y As Double
    Property X() As Double
        Get
            Return _x
        End Get
        Set(ByVal value As Double)
            _x = value
        End Set
    End Property
    Property Y() As Double
        Get
            Return _y
        End Get
        Set(ByVal value As Double)
            _y = value
        End Set
    End Property

End Class

''' <summary>
''' Pairs an intersection point with a free-text status; nothing here limits which status values are
''' used.
''' </summary>
Public Class line_intersection
    Dim _pt As Point2
    Dim _status As String
    Property Point() As Point2
        Get
            Return _pt
        End Get
        Set(ByVal value As Point2)
            _pt = value
        End Set
    End Property
    Property status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property
End Class

Module Automation_Module

    ''' <summary>
    ''' Shared connection state for the whole program: MGCPCB_Connect sets app and doc, and
    ''' MGCPCB_Disconnect clears them.
    ''' </summary>
    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public Gui As MGCPCB.Gui
    Public pcb_running As Boolean
    Public bin_path As String
    Public setup_path As String
    Public datasheet_path As String
    ''' <summary>
    ''' get_ver, get_mglaunch and MGCPCB_Connect clear this flag when they fail; none of them sets
    ''' it back to True.
    ''' </summary>
    Public proceed As Boolean
    ''' <summary>
    ''' get_ver fills this with the number from the CurVer registry value, and MGCPCB_Connect
    ''' appends it to the ProgID when attaching.
    ''' </summary>
    Public prog_id As Integer
    Public mglaunch_path As String
    Public config_path As String

    Sub MGCPCB_Connect()
        'defines connection between spreadsheet hyperlink functions and the PCB application
        Try
            ' Attaches to an instance that is already running rather than starting one. When no
            ' instance is registered under that ProgID, GetObject throws and the sub stops with
            ' proceed False.
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
        Catch ex As Exception
            proceed = False
            Exit Sub
        End Try

        doc = app.ActiveDocument

        ' Any result other than 1 drops the document: 0 when there is no active document, or a
        ' negative licensing error. Callers then see doc as Nothing.
        If licenseDoc(doc) <> 1 Then doc = Nothing

        pcb_running = False

        If Not doc Is Nothing Then
            pcb_running = True
        Else
            Exit Sub
        End If

    End Sub

    Sub MGCPCB_Disconnect()
        doc = Nothing
        app = Nothing
    End Sub

    Sub get_ver()

        Dim Key As RegistryKey
        Dim ver As String

        ' Opened read-only. The default value of CurVer names the current versioned ProgID.
        Key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)
        If Key Is Nothing Then MsgBox("Critical registry keys are missing.  This most " + _
        "likely means that the Mentor Graphics tools have not been installed properly." + vbCrLf + vbCrLf + _
        "Try to correct that then start over. ") : proceed = False : Exit Sub
        ver = Key.GetValue("")
        ' InStrRev returns the 1-based position of the last dot, which as a 0-based Substring
        ' index starts just after it. For "A.B.12" the dot is at 4, and Substring(4) returns "12".
        ' The text is converted to Integer implicitly, so a non-numeric suffix throws.
        prog_id = ver.Substring(InStrRev(ver, "."))
        Key.Close()

    End Sub

    Sub get_mglaunch()

        Dim Key As RegistryKey
        Dim ver As String

        ' The default value of this App Paths key is the full path of the launcher executable.
        Key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)
        If Key Is Nothing Then MsgBox("Critical registry keys are missing.  This most " + _
        "likely means that the Mentor Graphics tools have not been installed properly." + vbCrLf + vbCrLf + _
        "Try to correct that then start over. ") : proceed = False : Exit Sub
        mglaunch_path = Key.GetValue("")
        Key.Close()

    End Sub

    ''' <summary>
    ''' Returns 1 when the document is licensed and 0 when docObj is Nothing (the untouched
    ''' default). It returns -1 for an unexpected error, -2 when the licensing object cannot be
    ''' created and -3 when the token is rejected. Each error label sets the message and the code,
    ''' shows the message through ShowError, then ends at cleanup.
    ''' </summary>
    Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        On Error GoTo ErrorHandler
        Dim licenseTokenKey As Integer
        Dim licenseObj As Object
        Dim licenseToken As Integer
        Dim documentKey As Integer
        Dim crntJournalEntry As String
        Dim crntMessageText As String
        Dim crntMessageLevel As Integer

        If (Not docObj Is Nothing) Then
            'Retrieve the document key from the document object
            'The documentKey value is used to retrieve the license token
            'Do not maintain or test the documentKey value since it is required for the
            'document to validate.  The only key that must be retrieved is the license token
            'which is performed by using the documentKey to make a licensing call
            documentKey = docObj.Validate(0)
            'Obtain the license server object
            'Make a call to the license server to obtain a token
            On Error GoTo ErrorCreatingLicenseObject
            ' The error handler is switched before each risky call, so a failure jumps to the
            ' label that names that step; afterwards it is reset to the general handler.
            licenseObj = CreateObject("MGCPCBAutomationLicensing.Application")
            If licenseObj Is Nothing Then GoTo ErrorCreatingLicenseObject
            On Error GoTo ErrorHandler
            ' The key from Validate(0) is exchanged for a token, and passing that token back to
            ' Validate is what unlocks the document.
            licenseToken = licenseObj.GetToken(documentKey)
            'Use the license token value to validate the License server object
            On Error GoTo ErrorValidatingObject
            docObj.Validate(licenseToken)
            On Error GoTo ErrorHandler
            'License the document object
            licenseDoc = 1 'Return success
        End If

' Both success and every error message end up here.
cleanup:
        licenseObj = Nothing
        Exit Function
ShowError:
        crntMessageLevel = vbOKOnly + vbCritical
        MsgBox(crntMessageText, crntMessageLevel, "Retrieving license for document")
        GoTo cleanup
ErrorHandler:
        crntMessageText = "** Error ** " + ErrorToString()
        licenseDoc = -1  'Return failure
        GoTo ShowError
ErrorCreatingLicenseObject:
        crntMessageText = "** Error ** Could not create license server object"
        licenseDoc = -2 'Return failure
        GoTo ShowError
ErrorValidatingObject:
        crntMessageText = "** Error ** Failed to validate document object"
        ' The message includes both numbers so a rejected token can be diagnosed.
        crntMessageText = crntMessageText + vbCrLf + "    License token : " + Trim(Str(licenseToken))
        crntMessageText = crntMessageText + vbCrLf + "    Document key  : " + Trim(Str(documentKey))
        licenseDoc = -3  'Return fatal error, no further program execution is possible
        GoTo ShowError

    End Function

    ''' <summary>
    ''' Returns the file's lines in order as strings. An empty file gives an empty list, and a
    ''' missing file makes StreamReader throw.
    ''' </summary>
    Function read_file(ByVal file As String) As Collections.ArrayList

        Dim list1 As New Collections.ArrayList

        list1.Clear()

        Using reader As System.IO.StreamReader = New System.IO.StreamReader(file)
            While reader.Peek() <> -1
                list1.Add(reader.ReadLine())
            End While
        End Using

        Return list1

    End Function

    ''' <summary>
    ''' Returns an empty list when the user cancels the dialog. Otherwise index 0 holds an empty
    ''' placeholder, so the file's n-th line sits at index n.
    ''' </summary>
    Function read_user_select_file(ByVal title As String, ByVal file As String) As Collections.ArrayList

        'print source file name, using dialogbox file select window

        'If file variable is empty then read a user-selected file
        'Otherwise just read the file described by the file variable

        Dim tmplist As New Collections.ArrayList

        'read a user-selected source file
        If file = "" Then
            Main_Form.dlg_open.Title = title
            file = ""
            'open the dialog box and read the filename selected by user
            If Main_Form.dlg_open.ShowDialog() = Windows.Forms.DialogResult.OK Then
                file = Main_Form.dlg_open.FileName
            End If
        End If

        'read file

        If file <> "" Then

            tmplist.Clear()
            tmplist.Add("")
            Using reader As System.IO.StreamReader = New System.IO.StreamReader(file)
                While reader.Peek() <> -1
                    tmplist.Add(reader.ReadLine())
                End While
            End Using

        End If

        Return tmplist

    End Function

    ''' <summary>
    ''' Writes tmp as the whole content of the file. Returns False only when no name was given and
    ''' the save dialog was cancelled; write errors throw instead of returning False.
    ''' </summary>
    Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        If filename = "" Then
            With Main_Form.dlg_save
                .Title = title
                .FileName = ""
                .DefaultExt = ".txt"
                .Filter = "Text Files (*.txt)|*.txt"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    filename = .FileName
                End If
            End With
        End If

        If filename = "" Then Return False

        'delete file if it already exists
        If System.IO.File.Exists(filename) Then
            ' The existing file is removed first, so the result holds exactly tmp.
            System.IO.File.Delete(filename)
        End If

        'open new file for writing
        Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(filename, False)
            writer.Write(tmp)
            writer.Close()
        End Using

        Return True

    End Function


End Module
