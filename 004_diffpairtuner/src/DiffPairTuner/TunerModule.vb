' Holds shared tuner state as public fields, plus geometry and drawing helpers that read and write
' that state. EndpointCoords and PathPoints are 3-row arrays with one column per point.
' ComputeAngle supplies directions in degrees, and GetRoundedAngle, GetOffsetPoint and UpdateSide
' use it. Those three work from EndpointCoords column 0 together with ReferencePoint, ArcCenter or
' AngleOffset. ReorderPathPoints needs EndpointCoords, PathPoints and ReferencePoint set first.
' The drawing helpers place graphics on a user layer through doc and app, and ResetState clears
' globals and then reconnects.
Imports MGCPCB
Imports diff_pair_tuner

Namespace DiffPairTuner
Module TunerModule

    Public RetryCount As Integer
    Public WorkerThread As System.Threading.Thread
    Public PassCount As Integer
    Public StepIndex As Integer
    Public SegmentCount As Integer
    Public LastAngle As Double
    Public IsRunning As Boolean
    Public NetIndex As Integer
    Public GapWidth As Double
    Public TraceWidth As Double


    Public PendingTraces As New System.Collections.ArrayList()
    Public PositiveNet As MGCPCB.Net
    Public NegativeNet As MGCPCB.Net
    Public IsPaired As Boolean
    Public CompletedTraces As New System.Collections.ArrayList()
    Public MaxIterations As Integer
    Public Iterations As Integer

    Public MinSpacing As Double
    Public MaxSpacing As Double
    Public Tolerance As Double
    Public IsCompleted As Boolean
    Public HasError As Boolean
    Public LayerName As String
    Public LayerIndex As Integer
    Public ViaCount As Integer

    ''' <summary>
    ''' Columns 0 and 1 are the two endpoints. Row 0 is x, row 1 is y, and row 2 is set to 0 when
    ''' ReorderPathPoints swaps them.
    ''' </summary>
    Public EndpointCoords(,) As Object
    ''' <summary>
    ''' One column per path point, in the same row layout. Row 2 is negated when the order is
    ''' reversed.
    ''' </summary>
    Public PathPoints(,) As Object
    Public TraceObject As MGCPCB.Trace
    Public PairAngle As Double

    Public ReferencePoint As pt_loc
    Public ArcCenter As pt_loc
    Public AngleOffset As Double
    Public SideCount As Integer
    Public ReferenceNet As MGCPCB.Net
    Public SideResult As Integer
    Public OffsetX As Double
    Public OffsetY As Double
    Public ClearanceMils As Double


    Public RowCount As Integer
    Public PairName As String


    ''' <summary>
    ''' Axis-aligned cases are handled first so no division by zero occurs. Otherwise the quadrant
    ''' picks an atan formula that gives 0–360. For example, (0,0) to (-1,1) is quadrant 2, so 180 -
    ''' atan(1) = 135.
    ''' </summary>
    Public Function ComputeAngle(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double

        Dim r As Double

        Dim x_ As Double = x2 - x1
        Dim y_ As Double = y2 - y1

        If (x_ = 0 And y_ > 0) Then
            r = 90
        ElseIf (x_ = 0 And y_ < 0) Then
            r = 270
        ElseIf (x_ > 0 And y_ = 0) Then
            r = 0
        ElseIf (x_ < 0 And y_ = 0) Then
            r = 180
        Else

            Dim i_ As Integer = 0
            If (x_ > 0 And y_ > 0) Then i_ = 1
            If (x_ < 0 And y_ > 0) Then i_ = 2
            If (x_ < 0 And y_ < 0) Then i_ = 3
            If (x_ > 0 And y_ < 0) Then i_ = 4

            ' This is reached only when both deltas are zero (identical points). The message is
            ' shown and r stays 0.
            If (i_ = 0) Then
                Dim o_ As MsgBoxResult = MsgBox(StringTable.DecodeString(8931), MsgBoxStyle.OkOnly, Nothing)
            End If
            Select Case i_
                Case 1
                    r = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)
                    Exit Select
                Case 2
                    r = 180 - (Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI))
                    Exit Select
                Case 3
                    r = 180 + (Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI))
                    Exit Select
                Case 4
                    r = 360 - (Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI))
                    Exit Select
                Case Else
                    Exit Select
            End Select

        End If

        Debug.Print(StringTable.DecodeString(8968) & r)

        Return r
    End Function


    ''' <summary>
    ''' Returns the direction from the first endpoint to the second, rounded to 5 decimal places.
    ''' </summary>
    Public Function GetRoundedAngle() As Double

        Dim x1_ As Double
        Dim y1_ As Double
        Dim x2_ As Double
        Dim y2_ As Double

        x1_ = EndpointCoords(0, 0)
        y1_ = EndpointCoords(1, 0)
        x2_ = EndpointCoords(0, 1)
        y2_ = EndpointCoords(1, 1)

        Return Math.Round(ComputeAngle(x1_, y1_, x2_, y2_), 5)
    End Function



    ''' <summary>
    ''' Makes column 0 of EndpointCoords the endpoint nearer ReferencePoint. It then reverses
    ''' PathPoints unless they already run from that endpoint.
    ''' </summary>
    Sub ReorderPathPoints()
        Dim p_start As New pt_loc
        Dim p_end As New pt_loc
        Dim p_temp As New pt_loc

        p_start.x = EndpointCoords(0, 0)
        p_start.y = EndpointCoords(1, 0)
        p_end.x = EndpointCoords(0, 1)
        p_end.y = EndpointCoords(1, 1)


        If Distance(p_start, ReferencePoint) > Distance(p_end, ReferencePoint) Then
            p_temp = p_start
            p_start = p_end
            p_end = p_temp
            ' ReDim without Preserve clears the array, so all six cells are rewritten.
            ReDim EndpointCoords(2, 1)
            EndpointCoords(0, 0) = p_start.x
            EndpointCoords(1, 0) = p_start.y
            EndpointCoords(2, 0) = 0
            EndpointCoords(0, 1) = p_end.x
            EndpointCoords(1, 1) = p_end.y
            EndpointCoords(2, 1) = 0
        End If

        p_start.x = EndpointCoords(0, 0)
        p_start.y = EndpointCoords(1, 0)
        p_end.x = EndpointCoords(0, 1)
        p_end.y = EndpointCoords(1, 1)

        Debug.Print(StringTable.DecodeString(5040) & UBound(PathPoints, 2) + 1 & StringTable.DecodeString(5061))

        '//Determine if Trace_Loc is in Correct Order, Else Invert
        Dim temp1(2, UBound(PathPoints, 2)) As Object

        Dim i_ As Integer
        For i_ = 0 To UBound(PathPoints, 2)
            temp1(0, i_) = PathPoints(0, i_)
            temp1(1, i_) = PathPoints(1, i_)
            temp1(2, i_) = PathPoints(2, i_)
        Next

        Dim pin_dir As Integer
        ' pin_dir starts at 0. It becomes 1 only when the start point is found at index 0 or is
        ' followed by the end point; otherwise PathPoints is reversed. The last column is not
        ' compared.
        For i_ = 0 To UBound(temp1, 2) - 1

            If temp1(0, i_) = p_start.x And temp1(1, i_) = p_start.y Then

                If i_ = 0 Then
                    pin_dir = 1
                ElseIf UBound(temp1, 2) = 1 Then
                    pin_dir = 0
                    Exit For
                ElseIf temp1(0, i_ + 1) = p_end.x And temp1(1, i_ + 1) = p_end.y Then
                    pin_dir = 1
                ElseIf temp1(0, i_ - 1) = p_end.x And temp1(1, i_ - 1) = p_end.y Then
                    pin_dir = 0
                End If

            End If

        Next

        ' Writes the points back in reverse order, so A,B,C becomes C,B,A, and negates row 2 of
        ' each point.
        If pin_dir = 0 Then

            Debug.Print(StringTable.DecodeString(8983))
            Dim m1 As Integer = 0
            For i_ = UBound(temp1, 2) To 0 Step -1

                PathPoints(0, m1) = temp1(0, i_)
                PathPoints(1, m1) = temp1(1, i_)
                PathPoints(2, m1) = (temp1(2, i_) * -1)
                m1 = m1 + 1

            Next

        End If

    End Sub
    ''' <summary>
    ''' Returns the Euclidean distance between the two points.
    ''' </summary>
    Function Distance(p1 As pt_loc, p2 As pt_loc) As Double
        Dim x1_ = Math.Abs(p2.x - p1.x)
        Dim y1_ = Math.Abs(p2.y - p1.y)

        Dim dist_ = ((x1_ ^ 2) + (y1_ ^ 2)) ^ 0.5

        Return dist_ 'pythagoras theorem returns length of hypotenuse

    End Function

    ''' <summary>
    ''' Projects the pin-to-ReferencePoint distance onto direction AngleOffset and returns that
    ''' point measured from the pin. For example, with the pin at (0,0), the reference at (10,10)
    ''' and AngleOffset 0, the angle is 45 and the distance 14.142. That gives 14.142·cos45 = 10, so
    ''' the result is (10,0).
    ''' </summary>
    Function GetOffsetPoint() As pt_loc

        Dim p_pin_1 As New pt_loc
        Dim temp_rot As Double
        Dim dist_1 As Double
        Dim new_xy() As Double
        Dim p_trace_end As New pt_loc

        p_pin_1.x = EndpointCoords(0, 0)
        p_pin_1.y = EndpointCoords(1, 0)

        temp_rot = Math.Abs((ComputeAngle(p_pin_1.x, p_pin_1.y, ReferencePoint.x, ReferencePoint.y) - AngleOffset))

        ' Folds the difference into 0–180, so 350 becomes 10. The cosine then measures the
        ' unsigned angle.
        If (temp_rot > 180) Then
            temp_rot = 360 - temp_rot
        End If

        dist_1 = Distance(p_pin_1, ReferencePoint)

        temp_rot = (temp_rot * Math.PI) / 180

        new_xy = RotatePoint(dist_1 * Math.Cos(temp_rot), 0, AngleOffset)

        Return New pt_loc() With {.x = new_xy(0) + p_pin_1.x, .y = new_xy(1) + p_pin_1.y}

    End Function

    ''' <summary>
    ''' Sets SideResult from the ArcCenter direction relative to AngleOffset. A value strictly
    ''' between 0 and 180 gives 1, and a negative value or one above 180 gives -1. Exactly 0 or 180
    ''' leaves SideResult unchanged. For example, direction 90 with offset 45 gives 45, so 1;
    ''' direction 10 gives -35, so -1.
    ''' </summary>
    Sub UpdateSide()

        Dim p_trace_end_1 As New pt_loc
        Dim p_pin_1 As New pt_loc
        Dim temp_rot As Double

        p_pin_1.x = EndpointCoords(0, 0)
        p_pin_1.y = EndpointCoords(1, 0)

        temp_rot = ComputeAngle(p_pin_1.x, p_pin_1.y, ArcCenter.x, ArcCenter.y) - AngleOffset

        If temp_rot < 0 Then
            SideResult = (-1)
            Return
        ElseIf temp_rot > 180 Then
            SideResult = (-1)
            Return
        ElseIf temp_rot = 180 Or temp_rot = 0 Then
        Else
            SideResult = 1
            Return
        End If

    End Sub

    ''' <summary>
    ''' Expects a 2-D point array with points along dimension 2, and passes UBound+1 as the point
    ''' count. The document unit is switched to mils for the call.
    ''' </summary>
    Sub CreateUserLayerGfx(lineArray)
        Dim p As Integer = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        Dim ul2 As MGCPCB.UserLayer
        ul2 = doc.UserLayers(StringTable.DecodeString(9054))

        Dim llo0 As MGCPCB.LayerObject = app.Utility.NewLayerObject()
        llo0.UserLayer = ul2

        Dim P_ As Integer
        For P_ = 0 To UBound(lineArray, 2)
        Next

        Dim ulgfx2 As MGCPCB.UserLayerGfx = doc.PutUserLayerGfx(ul2, 0.0#, (UBound(lineArray, 2) + 1), lineArray, False)
        Debug.Print(StringTable.DecodeString(9061))

        ' Restores the unit that was active on entry.
        doc.CurrentUnit = p
    End Sub


    ''' <summary>
    ''' Draws a radius-10 circle around center on the same user layer. Unlike CreateUserLayerGfx, it
    ''' does not change the document unit.
    ''' </summary>
    Sub DrawCircle(center As pt_loc)
        Dim ul10 As MGCPCB.UserLayer
        ul10 = doc.UserLayers(StringTable.DecodeString(9054))

        Dim llo0 As MGCPCB.LayerObject = app.Utility.NewLayerObject()
        llo0.UserLayer = ul10

        Dim cir_array(,) As Object
        cir_array = app.Utility.CreateCircleXYR(center.x, center.y, 10)

        Dim cir_lp As Integer
        For cir_lp = 0 To UBound(cir_array, 2)
            Debug.Print(StringTable.DecodeString(9110) & cir_array(0, cir_lp) & StringTable.DecodeString(2740) & StringTable.DecodeString(9129) & cir_array(1, cir_lp))
        Next

        Dim ulgfx0 As MGCPCB.UserLayerGfx = doc.PutUserLayerGfx(ul10, 0.0#, (UBound(cir_array, 2) + 1), cir_array, False)
        Debug.Print(StringTable.DecodeString(9146))
    End Sub

    ''' <summary>
    ''' Warns when the text is non-empty, differs from the table string at 8334, and is not numeric.
    ''' The control's text is left unchanged.
    ''' </summary>
    Sub ValidateNumericInput(cn As Control)

        If cn.Text <> StringTable.DecodeString(8334) Then
            If cn.Text <> "" Then

                If IsNumeric(cn.Text) = False Then
                    Dim oXXX_2 As MsgBoxResult = MsgBox(cn.Text & StringTable.DecodeString(9175) & StringTable.DecodeString(9230))
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Rotates counterclockwise by angle degrees about the origin. For example, (1,0) rotated by 90
    ''' gives about (0,1).
    ''' </summary>
    Function RotatePoint(x As Double, y As Double, angle As Double) As Double()

        Dim result() As Double = New Double(1) {}

        Dim rot_angle As Double
        rot_angle = (angle * Math.PI) / 180

        Dim x_temp As Double
        x_temp = x * Math.Cos(rot_angle) - y * Math.Sin(rot_angle)

        Dim y_temp As Double
        y_temp = x * Math.Sin(rot_angle) + y * Math.Cos(rot_angle)

        Return New Double() {x_temp, y_temp}

    End Function

    ''' <summary>
    ''' Assigning Nothing resets value-type fields to 0 or False. Fields not listed here, such as
    ''' PendingTraces and the coordinate arrays, keep their values, and MGCPCB_Connect then
    ''' re-establishes the connection.
    ''' </summary>
    Sub ResetState()
        'Reset Globals
        app = Nothing
        doc = Nothing
        mod_Automation_Module.gui = Nothing
        go_run = Nothing
        set_filename = Nothing

        RetryCount = Nothing
        WorkerThread = Nothing
        PassCount = Nothing
        StepIndex = Nothing
        SegmentCount = Nothing
        LastAngle = Nothing
        IsRunning = Nothing
        NetIndex = Nothing
        GapWidth = Nothing
        TraceWidth = Nothing

        MaxIterations = Nothing
        Iterations = Nothing
        MGCPCB_Connect()
    End Sub

End Module
End Namespace
