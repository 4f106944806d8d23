Imports Microsoft.Win32
Imports System.IO
Public Class points_set
    Property ptary1 As Object
    Property ptary2 As Object
End Class
Public Class via_pair
    Property via1 As MGCPCB.Via
    Property via2 As MGCPCB.Via
End Class
Public Class pin_pair
    Property pin1 As MGCPCB.Pin
    Property pin2 As MGCPCB.Pin
End Class
Public Class pin_dims
    Property p As Double
    Property p1 As Double
    Property p2 As Double
    Property p3 As Double
End Class

Public Class d_pt
    Public Property x As Double
    Public Property y As Double
    Sub New(x As Double, y As Double)
        Me.x = x
        Me.y = y
    End Sub
End Class

Public Class pt2
    Property x As Double
    Property y As Double
End Class
Public Class arc
    Property cx As Double
    Property cy As Double
    Property r As Double
    Property x1 As Double
    Property y1 As Double
    Property x2 As Double
    Property y2 As Double
End Class
Public Class line
    ' line2 supports application needs, specifically dealing with lines with preset end points
    ' a vector can be put into a line where there are no end points specified.  If this were
    ' to be public, then it might be interpreted that this class should enable vector math
    Private x1_ As Double
    Property x1 As Double
        Get
            Return x1_
        End Get
        Set(value As Double)
            x1_ = value
        End Set
    End Property
    Private y1_ As Double
    Property y1 As Double
        Get
            Return y1_
        End Get
        Set(value As Double)
            y1_ = value
        End Set
    End Property
    Private x2_ As Double
    Property x2 As Double
        Get
            Return x2_
        End Get
        Set(value As Double)
            x2_ = value
        End Set
    End Property
    Private y2_ As Double
    Property y2 As Double
        Get
            Return y2_
        End Get
        Set(value As Double)
            y2_ = value
        End Set
    End Property
    Private vector_ As vector2
    Property vect As vector2
        Get
            Return vector_
        End Get
        Set(value As vector2)
            vector_ = value
        End Set
    End Property
    Private len_ As Double
    Property length As Double
        Get
            Return len_
        End Get
        Set(value As Double)
            len_ = value
        End Set
    End Property
    ''' <summary>
    ''' vector_ stays Nothing until this runs or vect is set, and set_x2y2 and the rotate and scale
    ''' methods depend on it.
    ''' </summary>
    Sub set_vector()
        ' use this method to calculate a vector from points
        Dim vec As New vector2
        vec.x = x2 - x1
        vec.y = y2 - y1
        vector_ = vec
        len_ = Math.Sqrt(vec.x ^ 2 + vec.y ^ 2)
    End Sub
    Sub set_x2y2()
        ' use this method to put the end points in
        x2_ = x1_ + vector_.x
        y2_ = y1_ + vector_.y
    End Sub
    ''' <summary>
    ''' Only the vector and length change. Call set_x2y2 to move the end point. A negative s
    ''' reverses the direction.
    ''' </summary>
    Sub scale_vector(s As Double)
        vector_.x = vector_.x * s
        vector_.y = vector_.y * s
        len_ = Math.Sqrt((vector_.x) ^ 2 + (vector_.y) ^ 2)
    End Sub
    ''' <summary>
    ''' (x,y) becomes (-y,x), a 90 degree CCW turn about the start point. The length is unchanged,
    ''' so len_ stays valid.
    ''' </summary>
    Sub rotate_vector_90()
        Dim x_ As Double = vector_.x
        vector_.x = -vector_.y
        vector_.y = x_
        set_x2y2()
    End Sub
    Sub rotate_vector_180()
        vector_.x = -vector_.x
        vector_.y = -vector_.y
        set_x2y2()
    End Sub
    Sub rotate_vector_270()
        Dim x_ As Double = vector_.x
        vector_.x = vector_.y
        vector_.y = -x_
        set_x2y2()
    End Sub
    Sub move(x, y)
        ' moves the start point and keeps the vector
        x1_ = x
        y1_ = y
        set_x2y2()
    End Sub
    ''' <summary>
    ''' Only the end points are stored here. Call set_vector before using vect or length.
    ''' </summary>
    Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        x1_ = x1 : y1_ = y1 : x2_ = x2 : y2_ = y2
    End Sub
    Sub print_coordinates()

    End Sub
    ''' <summary>
    ''' Rotates the end point about the start point, then refreshes the vector and length. For
    ''' example, (0,0)-(2,0) at 90 ends near (0,2).
    ''' </summary>
    Sub rotate_vector(a As Double)
        ' a = rotation in degrees
        Dim x_, y_ As Double
        x_ = x2 - x1
        y_ = y2 - y1
        Dim tmp() As Double
        tmp = get_rotated_coordinate(x_, y_, a)
        x_ = tmp(0) + x1 ' - x1 is to move to origin and + x1 moves back out
        y_ = tmp(1) + y1
        x2 = x_
        y2 = y_
        set_vector()
    End Sub

End Class
Public Class vector2
    Private _x As Double
    Property x As Double
        Get
            Return _x
        End Get
        Set(value As Double)
            _x = value
        End Set
    End Property
    Private _y As Double
    Property y As Double
        Get
            Return _y
        End Get
        Set(value As Double)
            _y = value
        End Set
    End Property

End Class
Module Automation_Module
    ' By creating these objects as global variables, we can ensure that the objects
    ' remain open while the program is running.  We don't want to open and close them
    ' all the time.  In addition it avoids having to interact with cpcb updates.
    Public app As MGCPCB.Application
    Public doc As MGCPCB.Document
    Public gui As MGCPCB.Gui
    Public pcb_running As Boolean
    Public bin_path As String
    Public setup_path As String
    Public datasheet_path As String
    Public proceed As Boolean
    Public prog_id As Integer
    ' prog_id must be associated with the most recent version of cpcb on the machine
    ' setting app and doc can be done with globals
    ' setting gui is a problem.  It must be local to every routine it is used in.
    Public mglaunch_path As String
    Public Sub MGCPCB_Connect()
        'checks to see if program is running by trying to return an instance
        Try
            ' With no path, GetObject only attaches to a running instance and throws when none is
            ' running. The class name is built from prog_id, so get_ver must run first.
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
        Catch ex As Exception
            ' pcb_running is left as it was on this path. Only proceed is cleared.
            proceed = False
            Exit Sub
        End Try

        doc = app.ActiveDocument
        ' A document that fails licensing is dropped, so pcb_running ends up False.
        If licenseDoc(doc) <> 1 Then
            doc = Nothing
        End If
        pcb_running = False
        If doc IsNot Nothing Then
            pcb_running = True
        End If
    End Sub
    Public Sub MGCPCB_Disconnect()
        ' Set these objects as nothing because there may or may not be something running
        ' that uses these objects.  These need to be created in each subroutine.
        doc = Nothing
        app = Nothing
    End Sub
    Public Sub get_ver()
        '
        'Examines the windows registry to find the current version number of
        'the PCB automation server
        '
        Dim key As String

        key = "SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer"
        Dim RegKey As Microsoft.Win32.RegistryKey
        RegKey = Registry.LocalMachine.OpenSubKey(key, False)
        If RegKey Is Nothing Then
            MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " & _
                   "tools have not been installed properly." & vbCrLf & vbCrLf & _
                   "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If

        Dim tmp_string As String
        tmp_string = RegKey.GetValue("")
        ' InStrRev gives the 1-based position of the last dot, which as a 0-based Substring start
        ' skips the dot itself. For "A.B.12" it returns 4, and Substring(4) is "12". The
        ' assignment converts that text to Integer.
        prog_id = tmp_string.Substring(InStrRev(tmp_string, ".", , CompareMethod.Binary))
        RegKey.Close()
    End Sub
    Public Sub get_mglaunch()
        ' Finds the mglaunch path in the registry
        Dim key As String
        key = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe"
        Dim RegKey As Microsoft.Win32.RegistryKey
        RegKey = Registry.LocalMachine.OpenSubKey(key, False)
        If RegKey Is Nothing Then
            MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " & _
                   "tools have not been installed properly." & vbCrLf & vbCrLf & _
                   "Try to correct that then start over. ")
            proceed = False
            Exit Sub
        End If
        Dim tmp_string As String
        ' The unnamed default value of an App Paths key holds the executable path.
        tmp_string = RegKey.GetValue("")
        mglaunch_path = CStr(tmp_string)
        RegKey.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 when docObj is Nothing, 1 once the document is licensed, -1 for any other error,
    ''' -2 when the license server object cannot be created and -3 when the document rejects the
    ''' token. Each On Error line below moves the handler so the failing step picks its own code;
    ''' keep that order if steps move.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        Dim docKey As Integer
        Dim token As Integer
        Dim licenseObj As Object
        Dim resp As String
        Dim style As Integer

        On Error GoTo LicErrorHandler

        licenseDoc = 0

        If Not docObj Is Nothing Then
            ' Validate(0) returns the document key that the license server turns into a token. The
            ' token is then passed back to Validate, so these three calls must stay in this order.
            docKey = docObj.Validate(0)

            On Error GoTo LicServerError

            licenseObj = CreateObject("MGCPCBAutomationLicensing.Application")

            If licenseObj Is Nothing Then GoTo LicServerError

            On Error GoTo LicErrorHandler

            token = licenseObj.GetToken(CInt(docKey))

            On Error GoTo LicAuthError
            docObj.Validate(token)

            On Error GoTo LicErrorHandler

            licenseDoc = 1
        End If

LicExit:

        licenseObj = Nothing
        Exit Function

LicShowError:
        style = vbExclamation + vbOKOnly
        MsgBox(resp, style, "Retrieving license for document")
        GoTo LicExit

LicErrorHandler:
        resp = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo LicShowError

LicServerError:
        resp = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo LicShowError

LicAuthError:
        resp = "** Error ** Failed to validate document object" & _
            vbCrLf + "    License token : " + Trim(Str(token)) & _
            vbCrLf + "    Document key  : " + Trim(Str(docKey))
        licenseDoc = -3
        GoTo LicShowError


    End Function
    Public Function read_file(file As String) As ArrayList
        Dim arr As New ArrayList
        arr.Clear()
        Using sr As StreamReader = New StreamReader(file)
            ' Peek returns -1 at end of file. Lines are stored from index 0 with line breaks
            ' removed.
            While sr.Peek() <> -1
                arr.Add(sr.ReadLine())
            End While
        End Using
        Return arr
    End Function
    Public Function read_user_select_file(title As String, file As String) As ArrayList
        Dim arr As New ArrayList
        If file = "" Then
            Dim s = Main_Form.dlg_open
            s.Title = title
            file = ""
            If s.ShowDialog = DialogResult.OK Then
                file = s.FileName
            End If
        End If
        If file <> "" Then
            arr.Clear()
            ' The blank first entry puts the file's first line at index 1. A cancelled dialog
            ' returns an empty list instead.
            arr.Add("")
            Using sr As StreamReader = New StreamReader(file)
                While sr.Peek() <> -1
                    arr.Add(sr.ReadLine())
                End While
            End Using
        End If
        Return arr
    End Function
    Public Function save_file(tmp As String, title As String, filename As String) As Boolean
        If filename = "" Then
            Dim s = Main_Form.dlg_save
            s.Title = title
            ' The name is cleared so an earlier choice is not offered again.
            s.FileName = ""
            s.DefaultExt = ".txt"
            s.Filter = "Text Files (*.txt)|*.txt"
            If s.ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = s.FileName()
            End If
        End If
        ' A cancelled dialog returns False before anything on disk is touched.
        If filename = "" Then
            Return False
        End If

        ' Any existing file is removed before the new text is written.
        If (System.IO.File.Exists(filename)) Then
            System.IO.File.Delete(filename)
        End If
        Using sw As StreamWriter = New StreamWriter(filename, False)
            sw.Write(tmp)
            sw.Close()
        End Using
        Return True
    End Function

End Module
Public Module mod_public_items
    ''' <summary>
    ''' Returns degrees in the range 0 to under 360, measured CCW from +x. For (0,0) to (-1,-1) it
    ''' gives 180 + 45 = 225. Identical points match no branch, so the message box shows and 0 is
    ''' returned.
    ''' </summary>
    Public Function get_angle(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dX, dY, theta As Double
        Dim quadrant As Integer
        dX = x2 - x1
        dY = y2 - y1
        If dX = 0 And dY > 0 Then
            theta = 90
        ElseIf dX = 0 And dY < 0 Then
            theta = 270
        ElseIf dX > 0 And dY = 0 Then
            theta = 0
        ElseIf dX < 0 And dY = 0 Then
            theta = 180
        Else
            If dX > 0 And dY > 0 Then
                quadrant = 1
            ElseIf dX < 0 And dY > 0 Then
                quadrant = 2
            ElseIf dX < 0 And dY < 0 Then
                quadrant = 3
            ElseIf dX > 0 And dY < 0 Then
                quadrant = 4
            End If
            If quadrant = 0 Then
                MsgBox("something is wrong")
            End If
            Select Case quadrant
                Case 1
                    theta = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)
                Case 2
                    theta = 180 - Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI)
                Case 3
                    theta = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI)
                Case 4
                    theta = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI)
                Case Else

            End Select
        End If
        Return theta
    End Function

    ' Interface coordinates are in (x,y) coordinates
    ' CCW is considered to be positive
    ' For display in RUI (x, -y) needs to be used
    ' r is the angle of rotation in degrees.
    Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()
        Dim xy(0 To 1) As Double
        Dim x_round As Double
        Dim y_round As Double
        ' Returning the inputs unchanged at 0 avoids the small rounding error that Cos and Sin
        ' would add.
        If r = 0 Then
            xy(0) = x
            xy(1) = y
        Else
            ' Rotation is about the origin. For example, (1,0) at 90 gives about (0,1), with x off
            ' by roughly 6e-17.
            Dim r_ As Double = r * Math.PI / 180
            x_round = x * Math.Cos(r_) - y * Math.Sin(r_)
            y_round = x * Math.Sin(r_) + y * Math.Cos(r_)
            xy(0) = x_round
            xy(1) = y_round
        End If
        Return xy
    End Function

    ''' <summary>
    ''' Result is ratio * shadow, with ratio = (vec.shadow)/(shadow.shadow). For vec (3,4) and
    ''' shadow (2,0) the ratio is 1.5 and the point is (3,0).
    ''' </summary>
    Public Function project_vector(vec As vector2, shadow As vector2) As pt2
        ' Given 2 vectors, returns the coordinate on shadow that is made by a vector projected onto the shadow
        Dim mag As Double = vector_dot_product(shadow, shadow)
        If mag > 0 Then
            Dim ratio As Double = vector_dot_product(vec, shadow) / mag
            Dim x_ As Double = shadow.x * ratio
            Dim y_ As Double = shadow.y * ratio


            Dim pt As New pt2
            pt.x = x_
            pt.y = y_
            Return pt
        Else
            Dim pt As New pt2
            pt.x = 0
            pt.y = 0
            Return pt
        End If

    End Function
    Public Function vector_dot_product(vec1 As vector2, vec2 As vector2) As Double
        Return vec1.x * vec2.x + vec1.y * vec2.y
    End Function
    Public Function convert_to_radians(a As Double) As Double
        Return a * Math.PI / 180.0
    End Function
    Public Function get_distance_between_points(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim pwr As Double = 1 / 2
        ' Raising to the power 1/2 is the square root, so this is the Euclidean distance.
        Return ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ pwr
    End Function
    Public Sub clear_user_layer(userlayername As String, doc As MGCPCB.Document)
        'THIS SUBROUTINE PURGES THE USER LAYER OF ANY OBJECTS ON IT
        Dim cpcb_genLinesBoys As MGCPCB.UserLayerGfxs
        ' Both collections are gathered before the transaction. Their deletions then share one
        ' transaction and are ended together.
        cpcb_genLinesBoys = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)
        Dim cpcb_genTextBoys As MGCPCB.UserLayerTexts
        cpcb_genTextBoys = doc.UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)

        doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC)
        cpcb_genLinesBoys.Delete()
        cpcb_genTextBoys.Delete()
        doc.TransactionEnd(True)
    End Sub
End Module
