Imports Microsoft.Win32
Imports MGCPCB
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices.Marshal


Public Class d_pt
    Private x_ As Double
    Private y_ As Double

    Public Property x As Double
        Get
            Return x_
        End Get
        Set(value As Double)
            x_ = value
        End Set
    End Property

    Public Property y As Double
        Get
            Return y_
        End Get
        Set(value As Double)
            y_ = value
        End Set
    End Property

    Public Sub New(x As Double, y As Double)
        x_ = x
        y_ = y
    End Sub
End Class

Public Class pt2
    Public Property x As Double
    Public Property y As Double
End Class

Public Class line2
   Public Property x1 As Double
   Public Property y1 As Double
   Public Property x2 As Double
   Public Property y2 As Double
   ''' <summary>
   ''' vect stays Nothing until set_vector runs. The scale, rotate and move methods all need it.
   ''' </summary>
   Public Property vect As vector2
   Public Property length As Double

   Public Sub set_vector()
      vect = New vector2
      vect.x = x2 - x1
      vect.y = y2 - y1
      length = Math.Sqrt(Math.Pow(vect.x, 2) + Math.Pow(vect.y, 2))
   End Sub

   Public Sub set_x2y2()
      x2 = x1 + vect.x
      y2 = y1 + vect.y
   End Sub

   ''' <summary>
   ''' Only vect changes here. length and x2, y2 keep their old values until set_vector or set_x2y2
   ''' is called.
   ''' </summary>
   Public Sub scale_vector(s As Double)
      vect.x = vect.x * s
      vect.y = vect.y * s
   End Sub

   ''' <summary>
   ''' Rotates about (x1, y1) and moves x2, y2 to match. length is unchanged.
   ''' </summary>
   Public Sub rotate_vector_90()
      Dim x As Double = vect.x
      vect.x = -vect.y
      vect.y = x
      set_x2y2()
   End Sub

   Public Sub rotate_vector_180()
      vect.x = -vect.x
      vect.y = -vect.y
      set_x2y2()
   End Sub

   Public Sub rotate_vector_270()
      Dim x As Double = vect.x
      vect.x = vect.y
      vect.y = -x
      set_x2y2()
   End Sub

   Public Sub move(x, y)
      Me.x1 = x
      Me.y1 = y
      set_x2y2()
   End Sub

   Public Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
      Me.x1 = x1
      Me.y1 = y1
      Me.x2 = x2
      Me.y2 = y2
   End Sub

   Public Sub print_coordinates()

   End Sub

   ''' <summary>
   ''' Rotates the end point about the start point, then rebuilds vect and length from the new end
   ''' point.
   ''' </summary>
   Public Sub rotate_vector(ByVal a As Double)

      'rotates the line about its first point, in the direction specified by a ...
      '... positive a rotates counter clockwise

      Dim t As Double
      Dim u As Double
      Dim xy() As Double

      t = x2 - x1
      u = y2 - y1

      xy = get_rotated_coordinate(t, u, a)

      t = xy(0) + x1
      u = xy(1) + y1

      x2 = t
      y2 = u

      set_vector()

   End Sub

End Class

Public Class vector2
   Public Property x As Double
   Public Property y As Double
End Class

Public Class line
   Public Property x1 As Double
   Public Property y1 As Double
   Public Property x2 As Double
   Public Property y2 As Double
   Public Property vect As vector2
   Public Property length As Double

   Public Sub set_vector()
      vect = New vector2
      vect.x = x2 - x1
      vect.y = y2 - y1
      length = Math.Sqrt(Math.Pow(vect.x, 2) + Math.Pow(vect.y, 2))
   End Sub

   Public Sub set_x2y2()
      x2 = x1 + vect.x
      y2 = y1 + vect.y
   End Sub

   Public Sub scale_vector(s As Double)
      vect.x = vect.x * s
      vect.y = vect.y * s
   End Sub

   ''' <summary>
   ''' Unlike line2, the rotations in line change only vect. x2 and y2 are stale until set_x2y2 is
   ''' called.
   ''' </summary>
   Public Sub rotate_vector_90()
      Dim x As Double = vect.x
      vect.x = -vect.y
      vect.y = x
   End Sub

   Public Sub rotate_vector_180()
      vect.x = -vect.x
      vect.y = -vect.y
   End Sub

   Public Sub rotate_vector_270()
      Dim x As Double = vect.x
      vect.x = vect.y
      vect.y = -x
   End Sub

   ''' <summary>
   ''' Keeps the vector and shifts the whole line, so vect must already be set.
   ''' </summary>
   Public Sub move(x, y)
      Me.x1 = x
      Me.y1 = y
      set_x2y2()
   End Sub

   Public Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
      Me.x1 = x1
      Me.y1 = y1
      Me.x2 = x2
      Me.y2 = y2
   End Sub

   Public Sub print_coordinates()

   End Sub

End Class

Public Class line_intersection
   Public Property pt As pt2
   Public Property status As String
End Class

Module Automation_Module

#Region "Global Variables"

   Public app As MGCPCB.Application
   Public doc As Document
   Public gui As Gui
   Public pcb_running As Boolean
   Public version_set_path As String
   Public local_app_data As String
   Public proceed As Boolean 'used as a flag in the exe
   Public prog_id As Integer 'the current program id.  To be populated with the right value by get_id_and_mglaunch()
   Public mglaunch_path As String
   Public lines As New Dictionary(Of String, line)
   Public ulgs As UserLayerGfxs
   Public traces As Traces
   Public net As MGCPCB.Net
   Public layer As Integer
   Public net1 As MGCPCB.Net
   Public layer1 As Integer

   Public geom1 As Geometry
   Public geom2 As Geometry
   Public w1 As Double
   Public w2 As Double
   Public ptary1
   Public ptary2

   Public line_1 As line
   Public line_2 As line

   Public line_3 As line
   Public line_4 As line

   Public mode As Integer

#End Region

   Public Sub MGCPCB_Connect()

      get_id_and_mglaunch()

      'Assume expedition has been started via a menu selection from a different allegro session to check for that first

      Try 'Try to connect to an instance of Expedition that's already running, to do that first
         ' The unversioned ProgID is tried first and the versioned one second. Any exception is
         ' swallowed so that the fallback still runs. A failed licence pops its message box before
         ' the fallback.
         app = GetObject(, "MGCPCB.ExpeditionPCBApplication")
         doc = app.ActiveDocument
         If licenseDoc(doc) <> 1 Then
            doc = Nothing
         End If
      Catch ex As Exception
      End Try

      If doc Is Nothing Then 'If that failed, then try to connect using the versioned program id
         Try
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
            doc = app.ActiveDocument
            If licenseDoc(doc) <> 1 Then
               doc = Nothing
            End If
         Catch ex As Exception
         End Try
      End If

      'If Document is still Nothing at this point then we were unsuccessfull in connecting to Expedition
      If doc Is Nothing Then
         ' pcb_running is set only on success, and proceed is cleared only on failure.
         proceed = False
         Exit Sub
      End If

      pcb_running = True

   End Sub

   Public Sub MGCPCB_Disconnect()

      doc = Nothing
      app = Nothing

   End Sub

   ''' <summary>
   ''' The text file takes priority. Registry lookup runs only if either value is missing, and then
   ''' it overwrites both.
   ''' </summary>
   Public Sub get_id_and_mglaunch()
      'uses Mentor registry entries to find out what version of Expedition is selected and what the path is to the mglaunch.exe file
      'sets the global prog_id and mglaunch_path veriables

      Dim lines As New ArrayList
      Dim s() As String

      version_set_path = ""
      prog_id = -1
      mglaunch_path = ""
      local_app_data = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"

      If Directory.Exists(local_app_data) Then
         version_set_path = local_app_data & "\Selected_Version.txt"
      End If

      If version_set_path <> "" AndAlso File.Exists(version_set_path) Then
         lines = read_file(version_set_path)
         For i = 0 To lines.Count - 1
            If InStr(lines(i), vbTab) > 0 Then
               s = Split(lines(i), vbTab)
               ' A non-numeric id is read as -1, so the registry is asked instead.
               If s(0) = "id" Then
                  If Not Integer.TryParse(s(1), prog_id) Then prog_id = -1
               End If
               If s(0) = "mglaunch_path" Then mglaunch_path = s(1)
            End If
         Next
      End If

      If prog_id = -1 Or mglaunch_path = "" Then
         get_ver()
         get_mglaunch()
      End If

   End Sub

   Public Sub get_ver()
      'used to figure out what version of the mentor graphics tools are selected.  For example should be 2005, 2007, 2009, etc
      Dim key As RegistryKey
      Dim reg_string As String

      'mentor stores the selected version in two places, changes to one are reflected in the other.  the value represents the ole id
      'e.g. MGCPCB.ExpeditionPCBApplication.2007 means access via ole would be: MGCPCB.ExpeditionPCBApplication.2007

      key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)

      If key Is Nothing Then
         MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " &
                 "tools have not been installed properly." & vbCrLf & vbCrLf & "Try to correct that " &
                 "then start over. ")
         proceed = False
         Exit Sub
      End If

      reg_string = CStr(key.GetValue(""))

      ' InStrRev gives the 1-based position of the last dot, which as a 0-based Substring start
      ' skips the dot. For example, "MGCPCB.ExpeditionPCBApplication.2007" gives 2007. With no
      ' dot, the whole string goes to CInt, which throws.
      prog_id = CInt(reg_string.Substring(InStrRev(reg_string, ".")))

      key.Close()

   End Sub

   Public Sub get_mglaunch()
      Dim key As RegistryKey

      key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)
      If key Is Nothing Then
         MsgBox("Critical registry keys are missing.  This most likely means that the Mentor Graphics " &
                "tools have not been installed properly." & vbCrLf & vbCrLf & "Try to correct that " &
                "then start over. ")
         proceed = False
         Exit Sub
      End If

      mglaunch_path = CStr(key.GetValue(""))
      key.Close()

   End Sub

   Public Function read_file(ByVal [file] As String) As ArrayList

      'read each line in the textfile into a list and return the list.
      Dim lines As New ArrayList

      lines.Clear()

      ' A missing file throws. An empty file gives an empty list.
      Using sr As New StreamReader([file])
         While sr.Peek <> -1
            lines.Add(sr.ReadLine)
         End While
      End Using

      Return lines

   End Function

   Public Function get_distance_between_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double

      Dim d As Double

      d = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ 0.5

      Return d

   End Function

   Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double

      'returns the angle in degrees between two x, y points
      Dim dy As Double
      Dim dx As Double
      Dim r As Double
      Dim a As Double

      r = Math.PI

      dx = x2 - x1
      dy = y2 - y1

      ' The result is in the range -180 to 180. For example, (0,0) to (0,1) gives 90. Identical
      ' points give 0.
      a = Math.Atan2(dy, dx) * (180 / r)

      Return a

   End Function

   Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()

      'Rotates a single point by the specified angle (r) given in degrees
      'Positive r rotates counter clockwise

      Dim nx As Double
      Dim ny As Double
      Dim nr As Double
      Dim xy(1) As Double

      ' At zero the input is returned exactly, avoiding cos/sin rounding.
      If r = 0 Then
         xy = {x, y}
      Else
         nr = r * Math.PI / 180
         ' Standard counter-clockwise rotation. For example, (1,0) rotated 90 gives (0,1), apart
         ' from rounding.
         nx = x * Math.Cos(nr) - y * Math.Sin(nr)
         ny = x * Math.Sin(nr) + y * Math.Cos(nr)
         xy = {nx, ny}
      End If

      Return xy

   End Function

   Public Function convert_degrees_to_radians(ByVal deg As Double) As Double

      convert_degrees_to_radians = deg * Math.PI / 180

   End Function

   Public Function convert_radians_to_degrees(ByVal rad As Double) As Double

      convert_radians_to_degrees = rad * 180 / Math.PI

   End Function

   ''' <summary>
   ''' Treats both lines as infinite, so the point may lie outside either segment.
   ''' </summary>
   Function infinite_line_intersection(ByVal l1 As line, ByVal l2 As line) As line_intersection

      Dim Px As Double
      Dim Py As Double
      Dim x1 As Double
      Dim y1 As Double
      Dim x2 As Double
      Dim y2 As Double
      Dim x3 As Double
      Dim y3 As Double
      Dim x4 As Double
      Dim y4 As Double
      Dim y4y3 As Double
      Dim x1x2 As Double
      Dim y2y1 As Double
      Dim x3x4 As Double
      Dim line_int As New line_intersection
      Dim pt As pt2

      'Set up initial line intersection point
      pt = Nothing

      'Plug up vairibles for the lines we need to test
      x1 = l1.x1
      y1 = l1.y1
      x2 = l1.x2
      y2 = l1.y2
      x3 = l2.x1
      y3 = l2.y1
      x4 = l2.x2
      y4 = l2.y2

      'Calculate constants used for parallel testing and formula calculations
      y2y1 = y2 - y1
      x1x2 = x1 - x2
      y4y3 = y4 - y3
      x3x4 = x3 - x4

      'Test for parallel lines.  If the cross product of the line directions is zero
      'then no intersection is happening.
      If ((y2y1 * x3x4 - y4y3 * x1x2) = 0) Then
         line_int.status = "COLLINEAR"
         Return line_int
      End If

      'Calulate the x and y values of the intersection since the lines are not parallel
      Px = ((x1 * y2 - y1 * x2) * (x3 - x4) - (x1 - x2) * (x3 * y4 - y3 * x4)) / ((x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4))
      Py = ((x1 * y2 - y1 * x2) * (y3 - y4) - (y1 - y2) * (x3 * y4 - y3 * x4)) / ((x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4))

      'Populate intersection point
      pt = New pt2
      pt.x = Px
      pt.y = Py
      line_int.pt = pt
      line_int.status = "INTERSECTION"

      'Return intersection point of lines, X and Y in pt2
      Return line_int

   End Function

   ''' <summary>
   ''' Tests the segments, not the infinite lines. The status is "DON'T INTERSECT", "COLLINEAR" or
   ''' "INTERSECTION", and pt is set only for "INTERSECTION".
   ''' </summary>
   Function line_intersection_with_line(ByVal l1 As line, ByVal l2 As line) As line_intersection

      ' figure out intersection of two line segments, if any.  We return an
      ' indicator of the nature of the intersection, along with (for single points)
      ' the intersection point itself.

      ' basic algorithm is:
      '  - write each line in the form a * x + b * y + c = 0
      '  - plug the endpoints of each segment into the other segment's line equation
      '  - if both endpoints give results of the same sign, the segments don't cross
      '  - otherwise solve both line equations together for the intersection point

      Dim Px As Double
      Dim Py As Double
      Dim x1 As Double
      Dim y1 As Double
      Dim x2 As Double
      Dim y2 As Double
      Dim x3 As Double
      Dim y3 As Double
      Dim x4 As Double
      Dim y4 As Double
      Dim a1 As Double
      Dim b1 As Double
      Dim c1 As Double
      Dim a2 As Double
      Dim b2 As Double
      Dim c2 As Double
      Dim r1 As Double
      Dim r2 As Double
      Dim r3 As Double
      Dim r4 As Double
      Dim denom As Double
      Dim OffsetForLeastSquare As Double
      Dim num As Double

      Dim line_int As New line_intersection
      Dim pt As pt2

      ' Initialize variables
      pt = Nothing

      'Sets up the coordinates for the l1 line
      x1 = l1.x1
      y1 = l1.y1
      x2 = l1.x2
      y2 = l1.y2

      'Sets up the coordinates for the l2 line
      x3 = l2.x1
      y3 = l2.y1
      x4 = l2.x2
      y4 = l2.y2

      'line coefficients for line l1
      a1 = y2 - y1
      b1 = x1 - x2
      c1 = x2 * y1 - x1 * y2

      ' Check if segments do not intersect. This is achieved by plugging each endpoint
      ' of l2 into the line equation of l1. If the resulting signs are the same
      ' then both endpoints lie on the same side and the intersection does not occur.

      r3 = a1 * x3 + b1 * y3 + c1
      r4 = a1 * x4 + b1 * y4 + c1

      ' An endpoint giving exactly zero lies on the other line, so touching counts as crossing.
      If (r3 <> 0 And r4 <> 0 And same_sign(r3, r4)) Then
         line_int.status = "DON'T INTERSECT"  ' lines don't cross
         Return line_int
      End If

      'line coefficients for line l2
      a2 = y4 - y3
      b2 = x3 - x4
      c2 = x4 * y3 - x3 * y4

      'plug each endpoint of l1 into the line equation of l2
      r1 = a2 * x1 + b2 * y1 + c2
      r2 = a2 * x2 + b2 * y2 + c2

      If (r1 <> 0 And r2 <> 0 And same_sign(r1, r2)) Then
         line_int.status = "DON'T INTERSECT"  ' lines don't cross
         Return line_int
      End If

      denom = a1 * b2 - a2 * b1

      ' A parallel but separate pair has already left as "DON'T INTERSECT", because both of its r
      ' values share a non-zero sign. Reaching here means the lines coincide, even if the segments
      ' do not overlap.
      If (denom = 0) Then
         line_int.status = "COLLINEAR"  ' lines are colinear
         Return line_int
      End If

      OffsetForLeastSquare = 0 ' no rounding offset attempted

      ' Cramer's rule on a1*x + b1*y = -c1 and a2*x + b2*y = -c2.
      num = b1 * c2 - b2 * c1
      If num < 0 Then
         Px = (num - OffsetForLeastSquare) / denom
      Else : Px = (num + OffsetForLeastSquare) / denom
      End If

      num = a2 * c1 - a1 * c2
      If num < 0 Then
         Py = (num - OffsetForLeastSquare) / denom
      Else : Py = (num + OffsetForLeastSquare) / denom
      End If

      'Initialize intersection point structure.
      pt = New pt2

      'Assign intersection point to the structure
      pt.x = Px
      pt.y = Py

      'return line_int.status intersection point information
      line_int.status = "INTERSECTION"
      line_int.pt = pt

      'return line_int
      Return line_int

   End Function

   Public Function same_sign(a As Double, b As Double) As Boolean

      'return TRUE if both a and b have the same sign (or zero); FALSE otherwise

      ' test this by multipliying the two numbers together, if they have the same sign
      ' then their sign is positive, and the result is positive (or zero).
      same_sign = a * b >= 0

   End Function

   ''' <summary>
   ''' Works out which way a pin faces and returns 0, 90, 180 or 270 degrees. The outline and the
   ''' pin are both turned back to a zero-orientation frame, then the pin is compared with the
   ''' outline's bounding box. Before the side mapping at the end, the codes are 0 right, 1 top, 2
   ''' left, 3 bottom.
   ''' </summary>
   Function get_dir(pin As MGCPCB.Pin) As Integer
      Dim outline As MGCPCB.PlacementOutline
      Dim c As MGCPCB.Component
      Dim ary
      Dim orientation As Double
      Dim r As Double
      Dim ps As MGCPCB.PlacementOutlines
      Dim ymin As Double, ymax As Double, xmin As Double, xmax As Double
      Dim xy() As Double
      Dim xpsn As d_pt
      Dim i As Integer
      Dim tolerance_y As Double, tolerance_x As Double
      Dim d_to_ymin As Double, d_to_ymax As Double, d_to_xmin As Double, d_to_xmax As Double
      Dim dist_min As Double
      Dim test As New ArrayList

      c = pin.Component
      orientation = c.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)

      'figure out the rotation angle for the placement outline geometry with the component orientation set to zero ...
      If orientation = 0 Then
         r = 0
      Else
         ' Rotating by minus the orientation undoes the placement. For example, a part placed at
         ' 90 is turned by -90.
         r = -orientation
      End If

      'Loop thru the component placement outlines and find the first placement outline whose ...
      '... layer matches the c.layer identifier ...

      ps = c.PlacementOutlines
      For Each outline In ps
         If outline.Layer = c.Layer Then Exit For
      Next

      ' The geometry is a 2-row array, with row 0 for x and row 1 for y, and one column per
      ' vertex.
      ary = outline.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

      'Offset all the coordinates in the component to be relative to the component ...
      '... origin.  When the orienation is set to zero, x and y will be coincident with ...
      '... x and y of the geometry.

      For i = 0 To UBound(ary, 2)
         ' The outline and the pin must both be offset from the same component position, in the
         ' same unit (epcbUnitCurrent), or the side test compares different frames.
         ary(0, i) = ary(0, i) - c.PositionX(EPcbUnit.epcbUnitCurrent)
         ary(1, i) = ary(1, i) - c.PositionY(EPcbUnit.epcbUnitCurrent)
      Next i

      'Rotate each coordinate in the component placement outline geometry by the placement ...
      '... outline rotation angle

      For i = 0 To UBound(ary, 2)
         xy = get_rotated_coordinate(ary(0, i), ary(1, i), r)
         ary(0, i) = xy(0)
         ary(1, i) = xy(1)
      Next i

      'Figure out the min and max x and y coordinates for the rotated component placement outline ...
      '... geometry.

      xmin = 1 * 10 ^ 10
      ymin = 1 * 10 ^ 10
      xmax = -1 * 10 ^ 15
      ymax = -1 * 10 ^ 15

      For i = 0 To UBound(ary, 2)
         If ary(0, i) < xmin Then xmin = ary(0, i)
         If ary(0, i) > xmax Then xmax = ary(0, i)
         If ary(1, i) < ymin Then ymin = ary(1, i)
         If ary(1, i) > ymax Then ymax = ary(1, i)
      Next i

      'Set up tolerances, a tenth of the outline height and width, to use when deciding ...
      '... which side of the outline the pin is on.

      tolerance_y = Abs((ymax - ymin) / 10)
      tolerance_x = Abs((xmax - xmin) / 10)

      'Rotate the pin by the componet placement outline rotation angle

      'first set up a coordinate object to store the x, y of the pin
      xpsn = New d_pt(pin.PositionX(EPcbUnit.epcbUnitCurrent), pin.PositionY(EPcbUnit.epcbUnitCurrent))

      'Offset the coordinates of the pin to be relative to the componet origin
      xpsn.x = xpsn.x - c.PositionX(EPcbUnit.epcbUnitCurrent)
      xpsn.y = xpsn.y - c.PositionY(EPcbUnit.epcbUnitCurrent)

      'rotate the pin psn to account for the component rotation
      xy = get_rotated_coordinate(xpsn.x, xpsn.y, r)
      xpsn.x = xy(0)
      xpsn.y = xy(1)

      'Get a delta y from the pin to the ymin and ymax of the placement outline (orientation set to zero).

      d_to_ymax = Abs(xpsn.y - ymax)
      d_to_ymin = Abs(xpsn.y - ymin)

      'Get a delta x from the pin to the xmin and xmax of the placement outline (orientation set to zero).

      d_to_xmax = Abs(xpsn.x - xmax)
      d_to_xmin = Abs(xpsn.x - xmin)

      'Figure out the direction the pin is facing.

      'If ABS(d-ymin - d-ymax) < tolerance_y then ...
      '... pin is on xmin or xmax of the outline

      If Abs(d_to_ymax - d_to_ymin) < tolerance_y Then
         If d_to_xmax < d_to_xmin Then
            get_dir = 0 'pin is to the right.
         Else
            get_dir = 2 'pin is to the left
         End If
      ElseIf Abs(d_to_xmin - d_to_xmax) < tolerance_x Then
         If d_to_ymax < d_to_ymin Then
            get_dir = 1 'pin is top
         Else
            get_dir = 3 'pin is bottom
         End If
      Else
         'this is the case where the direction is some angle -> not 0, 90, 180 or 270
         'we will find the side with the smallest delta distance
         test.Clear()
         ' The order here must match the direction codes: xmax = 0 right, ymax = 1 top, xmin = 2
         ' left, ymin = 3 bottom. Because the test is strict "<", a tie keeps the earlier side.
         test.Add(d_to_xmax)
         test.Add(d_to_ymax)
         test.Add(d_to_xmin)
         test.Add(d_to_ymin)
         dist_min = 1 * 10 ^ 10
         For i = 0 To 3
            If test(i) < dist_min Then
               get_dir = i
               dist_min = test(i)
            End If
         Next
      End If

      'ajust direciton by 180 degrees if component is on bottom.  top = 0 and bottom alternatives = 1, 2 and 3
      'by default pin direction on the bottom is opposite to the top pin direction, that's why we rotate it 180.
      If c.Side = EPcbSide.epcbSideTop Then
         Select Case get_dir 'top side
            Case 0 'component is top
               get_dir = 0
            Case 1
               get_dir = 90
            Case 2
               get_dir = 180
            Case 3
               get_dir = 270
         End Select
      Else
         ' A bottom-side part faces the opposite way, so each code maps 180 degrees away from its
         ' top-side value.
         Select Case get_dir 'bottom side when component is bottom
            Case 0
               get_dir = 180
            Case 1
               get_dir = 270
            Case 2
               get_dir = 0
            Case 3
               get_dir = 90
         End Select
      End If

      Return get_dir 'returns pin direction relative to the placeement outline bounding box

   End Function

   ''' <summary>
   ''' Returns 1 when licensed, -1 on a document or token error, -2 when the licensing object cannot
   ''' be created, -3 when validating with the token fails, and 0 when docObj is Nothing. Every
   ''' failure shows a message box before returning.
   ''' </summary>
   Function licenseDoc(ByRef docObj As Document) As Short
      Dim licObj
      Dim DocKey As Integer
      Dim LicToken As Integer
      Dim sMsg As String

      On Error GoTo DocFailure

      If docObj IsNot Nothing Then
         ' Order matters: Validate(0) yields the key, the key buys a token, and the token is then
         ' passed back to Validate.
         DocKey = docObj.Validate(0)

         ' Each On Error switch picks which failure code and message the next step reports.
         On Error GoTo FailCreateLicObj

         licObj = CreateObject("MGCPCBAutomationLicensing.Application")
         If licObj Is Nothing Then GoTo FailCreateLicObj

         On Error GoTo DocFailure

         LicToken = licObj.GetToken(DocKey)

         'If we got this far, we have a valid document key 
         '       and a license token for it

         On Error GoTo FailLocalValidate

         docObj.Validate(LicToken)

         On Error GoTo DocFailure

         licenseDoc = 1
      End If

BailOut:
      licObj = Nothing
      Exit Function

DisplayMessage:
      MsgBox(sMsg, MsgBoxStyle.Critical, "Retrieving license for document")
      GoTo BailOut

DocFailure:
      sMsg = "** Error ** " & ErrorToString()
      licenseDoc = -1
      GoTo DisplayMessage

FailCreateLicObj:
      sMsg = "** Error ** Could not create license server object"
      licenseDoc = -2
      GoTo DisplayMessage

FailLocalValidate:
      sMsg = "** Error ** Failed to validate document object"
      sMsg = sMsg & vbCrLf & "    License token : " & Trim(Str(LicToken))
      sMsg = sMsg & vbCrLf & "    Document key  : " & Trim(Str(DocKey))
      licenseDoc = -3
      GoTo DisplayMessage

   End Function

End Module
