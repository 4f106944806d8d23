' Holds two-dimensional geometry helpers and the connection to a running PCB automation
' application, with its licensing and text-file input and output. line2 keeps a segment's
' endpoints, plus a direction vector and length that calc_vector derives from them. Its move and
' rotate methods change that vector and then rebuild the second endpoint from the first.
' Automation_Module takes a program id from a settings file or from the registry, binds to the
' running application, and licenses its active document. calc_vector or the Vector setter must run
' before the vector methods, because the constructor leaves vector_ unset.
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms
Public Class Point2
    Public Property x As Double
    Public Property y As Double
End Class
''' <summary>
''' The endpoints, vector_ and len_ are separate fields that are not kept in sync. Setting x1 to y2
''' through the properties leaves the vector and length stale until calc_vector runs.
''' </summary>
Public Class line2
    Private x1_ As Double
    Private y1_ As Double
    Private x2_ As Double
    Private y2_ As Double
    Private vector_ As vector2
    Private len_ As Double
    Public Property x1() As Double
        Get
            Return x1_
        End Get
        Set(ByVal val As Double)
            x1_ = val
        End Set
    End Property
    Public Property y1() As Double
        Get
            Return y1_
        End Get
        Set(ByVal val As Double)
            y1_ = val
        End Set
    End Property
    Public Property x2() As Double
        Get
            Return x2_
        End Get
        Set(ByVal val As Double)
            x2_ = val
        End Set
    End Property
    Public Property y2() As Double
        Get
            Return y2_
        End Get
        Set(ByVal val As Double)
            y2_ = val
        End Set
    End Property
    Public Property Vector() As vector2
        Get
            Return vector_
        End Get
        Set(ByVal val As vector2)
            vector_ = val
        End Set
    End Property
    Public Property length() As Double
        Get
            Return len_
        End Get
        Set(ByVal val As Double)
            len_ = val
        End Set
    End Property
    ''' <summary>
    ''' Derives the vector as end minus start and the length as its Euclidean norm. For example,
    ''' (0,0) to (3,4) gives the vector (3,4) and the length 5.
    ''' </summary>
    Public Sub calc_vector()
        Dim tmp As New vector2
        tmp.x = x2 - x1
        tmp.y = y2 - y1
        vector_ = tmp
        len_ = Math.Sqrt(Math.Pow(tmp.x, 2) + Math.Pow(tmp.y, 2))
    End Sub
    ''' <summary>
    ''' Rebuilds the end point from the start point plus vector_. len_ is not recomputed here.
    ''' </summary>
    Public Sub set_x2y2()
        x2_ = x1_ + vector_.x
        y2_ = y1_ + vector_.y
    End Sub
    ''' <summary>
    ''' Changes only the vector, so the end point and len_ stay as they were until set_x2y2 or
    ''' calc_vector runs. With s=2, the vector (3,4) becomes (6,8).
    ''' </summary>
    Public Sub scale_vector(ByVal s As Double)
        vector_.x = vector_.x * s
        vector_.y = vector_.y * s
    End Sub
    ''' <summary>
    ''' Maps (x,y) to (-y,x), a quarter turn counter-clockwise with y pointing up. For example,
    ''' (3,4) becomes (-4,3), and the length is unchanged.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim tmp As Double = vector_.x
        vector_.x = -vector_.y
        vector_.y = tmp
        set_x2y2()
    End Sub
    Public Sub rotate_vector_180()
        vector_.x = -vector_.x
        vector_.y = -vector_.y
        set_x2y2()
    End Sub
    ''' <summary>
    ''' Maps (x,y) to (y,-x), a quarter turn clockwise with y pointing up. For example, (3,4)
    ''' becomes (4,-3).
    ''' </summary>
    Public Sub rotate_vector_270()
        Dim tmp As Double = vector_.x
        vector_.x = vector_.y
        vector_.y = -tmp
        set_x2y2()
    End Sub
    ''' <summary>
    ''' Translates the segment so that it starts at (x, y) and keeps its vector. The untyped
    ''' parameters are converted to Double when they are assigned.
    ''' </summary>
    Public Sub move(ByVal x, ByVal y)
        x1_ = x
        y1_ = y
        set_x2y2()
    End Sub
    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        x1_ = x1
        y1_ = y1
        x2_ = x2
        y2_ = y2
    End Sub
    Public Sub print_coordinates()
        Debug.Print(vbCrLf)
        Debug.Print("x1: " & x1 & vbTab & "y1: " & y1)
        Debug.Print("x2: " & x2 & vbTab & "y2: " & y2)
    End Sub
    ''' <summary>
    ''' Rotates the end point about the start point by a degrees, then refreshes the vector and
    ''' length through calc_vector. For example, (0,0) to (1,0) rotated by 90 ends near (0,1).
    ''' </summary>
    Public Sub rotate_vector(ByVal a As Double)
        Dim tmp_x As Double = (x2 - x1)
        Dim tmp_y As Double = (y2 - y1)
        Dim ary() As Double = get_rotated_coordinate(tmp_x, tmp_y, a)
        tmp_x = ary(0) + x1
        tmp_y = ary(1) + y1
        x2 = tmp_x
        y2 = tmp_y
        calc_vector()

    End Sub
End Class
Public Class vector2
    Public Property x As Double
    Public Property y As Double
End Class

Public Class path_object
    Public Property ptary As Object
    Public Property w As Double
    Public color As MGCPCB.Color
End Class
Module Automation_Module
#Region " MGCPCB Connection "
    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public gui As MGCPCB.Gui

    Public pcb_running As Boolean
    Public bin_path As String
    Public setup_path As String
    Public datasheet_path As String
    Public window_scale As Double
    Public screen_w As Double

    Public color As MGCPCB.Color
    Public proceed As Boolean
    Public prog_id As Integer
    Public mglaunch_path As String
    Public version_set_path As String
    Public local_app_data As String
    ''' <summary>
    ''' Tries the version-independent ProgID first, then the same ProgID with prog_id appended. An
    ''' exception or a license result other than 1 leaves doc empty. Failure sets proceed to False,
    ''' while success sets pcb_running but never sets proceed.
    ''' </summary>
    Public Sub MGCPCB_Connect()
        get_id_and_mglaunch()

        Try
            ' GetObject with an empty path attaches to an instance that is already running rather
            ' than starting one.
            app = GetObject(vbNullString, "MGCPCB.ExpeditionPCBApplication")
            doc = app.ActiveDocument
            If licenseDoc(doc) <> 1 Then
                doc = Nothing
            End If
        Catch ex As Exception
        End Try
        If doc Is Nothing Then
            Try
                app = GetObject(vbNullString, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
                doc = app.ActiveDocument
                If licenseDoc(doc) <> 1 Then
                    doc = Nothing
                End If
            Catch ex As Exception
            End Try
        End If
        If doc Is Nothing Then
            proceed = False
            Exit Sub
        Else
            pcb_running = True
        End If
    End Sub
    Sub MGCPCB_Disconnect()
        doc = Nothing
        app = Nothing
    End Sub

    ''' <summary>
    ''' Reads key-tab-value lines from a settings file in the user's local application data folder
    ''' to get the program id and launch path. It falls back to the registry when no valid id is
    ''' found.
    ''' </summary>
    Sub get_id_and_mglaunch()
        Dim ary As New ArrayList
        version_set_path = ""
        prog_id = -1
        local_app_data = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"
        ' If the folder is absent, version_set_path stays empty and the file is never read.
        If Directory.Exists(local_app_data) = True Then version_set_path = local_app_data & "\Selected_Version.txt"
        If version_set_path <> "" Then
            If File.Exists(version_set_path) Then
                ary = read_file(version_set_path)
                If ary.Count > 0 Then
                    Dim ptmp() As String
                    ' Each line is key, tab, value. The last "id" line wins, and a value that is
                    ' not a number is read as -1.
                    For i As Integer = 0 To ary.Count - 1
                        If InStr(ary.Item(i), vbTab) > 0 Then
                            ptmp = Split(ary.Item(i), vbTab)
                            If ptmp(0) = "id" Then
                                If Not Integer.TryParse(ptmp(1), prog_id) Then prog_id = -1
                            End If
                            If ptmp(0) = "mglaunch_path" Then mglaunch_path = ptmp(1)
                        End If
                    Next i
                End If
            End If
        End If
        If prog_id = -1 Then get_ver()
    End Sub
    ''' <summary>
    ''' Reads the default value of the CurVer key and takes the text after its last dot as the
    ''' version number. For example, "A.B.7" gives the position 4 from InStrRev, and Substring(4)
    ''' gives "7", which is converted to Integer.
    ''' </summary>
    Sub get_ver()
        Dim reg_key As RegistryKey
        reg_key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)
        If reg_key Is Nothing = True Then
            MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " &
                "tools have not been installed properly." & vbCrLf & vbCrLf &
                "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If
        Dim tmp As String = reg_key.GetValue("")
        Dim pos As Integer = InStrRev(tmp, ".")
        prog_id = tmp.Substring(pos)
        reg_key.Close()
    End Sub
    ''' <summary>
    ''' Runs a handshake in which Validate(0) yields a key, the licensing server turns the key into
    ''' a token, and Validate(token) unlocks the document. It returns 1 on success, or -1, -2 or -3
    ''' after showing a message box. A Nothing document returns 0 with no message.
    ''' </summary>
    Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        Dim docKey As Integer
        Dim token As Integer
        Dim errStr As String
        Dim license As Object
        Dim ErStyle As Integer

        On Error GoTo licenseErr

        '  Start by getting the document key
        If Not docObj Is Nothing Then
            docKey = docObj.Validate(0)

            '  Get the license token
            On Error GoTo CreateErr
            license = CreateObject("MGCPCBAutomationLicensing.Application")
            If license Is Nothing Then GoTo CreateErr
            On Error GoTo licenseErr
            token = license.GetToken(docKey)

            '  Validate the document
            On Error GoTo validateErr
            docObj.Validate(token)
            On Error GoTo licenseErr
            licenseDoc = 1
        End If

        license = Nothing
        Exit Function

ReportError:
        ErStyle = vbOKOnly Or vbCritical
        MsgBox(errStr, ErStyle, "Retrieving license for document")
        Exit Function


licenseErr:
        errStr = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo ReportError

CreateErr:
        errStr = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo ReportError

validateErr:
        errStr = "** Error ** Failed to validate document object"
        errStr = errStr + vbCrLf + "    License token : " + Trim(Str(token))
        errStr = errStr + vbCrLf + "    Document key  : " + Trim(Str(docKey))
        licenseDoc = -3
        GoTo ReportError
    End Function
    ''' <summary>
    ''' Returns every line of the file in order, with an empty list for an empty file.
    ''' </summary>
    Public Function read_file(ByVal file As String) As System.Collections.ArrayList
        Dim ary As New ArrayList
        ary.Clear()
        Using reader As StreamReader = New StreamReader(file)
            While reader.Peek() <> -1
                ary.Add(reader.ReadLine())
            End While
        End Using
        Return ary
    End Function
    ''' <summary>
    ''' Asks for a file through the open dialog when none is given, and cancelling returns an empty
    ''' list. A blank first element is inserted, so the file's lines start at index 1.
    ''' </summary>
    Public Function read_user_select_file(ByVal title As String, ByVal file As String) As System.Collections.ArrayList
        Dim ary As New ArrayList
        If file = "" Then
            Main_Form.dlg_open.Title = title
            file = ""
            If Main_Form.dlg_open.ShowDialog = Windows.Forms.DialogResult.OK Then file = Main_Form.dlg_open.FileName()
        End If
        If file <> "" Then
            ary.Clear()
            ary.Add("")
            Using reader As StreamReader = New StreamReader(file)
                While reader.Peek() <> -1
                    ary.Add(reader.ReadLine())
                End While
            End Using
        End If
        Return ary
    End Function
    ''' <summary>
    ''' Rotates (x, y) counter-clockwise by r degrees about the origin.
    ''' </summary>
    Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()
        Dim d(1) As Double
        If r = 0 Then
            d(0) = x
            d(1) = y
            Return d
        End If
        ' Applies the standard rotation matrix. For example, (1,0) at r=90 gives (cos 90°, sin
        ' 90°), which is approximately (0,1), because the cosine is a tiny nonzero value rather
        ' than exactly 0.
        Dim rads As Double = r * Math.PI / 180
        d(0) = x * Math.Cos(rads) - y * Math.Sin(rads)
        d(1) = x * Math.Sin(rads) + y * Math.Cos(rads)
        Return d
    End Function
    ''' <summary>
    ''' Prompts for a .txt file name when none is given and returns False if the dialog yields none.
    ''' Any existing file is deleted and then rewritten with tmp.
    ''' </summary>
    Public Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean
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

        If (File.Exists(filename)) Then
            File.Delete(filename)
        End If
        Using writer As StreamWriter = New StreamWriter(filename, False)
            writer.Write(tmp)
            writer.Close()
        End Using
        Return True
    End Function
#End Region
End Module
