' Connects to a running PCB layout application through its MGCPCB automation interface, licenses
' the active document, and supplies the picking, geometry, file and layer-stack helpers the rest
' of the program calls. Connection objects, pick settings, motion-graphics tags and the layer
' model all live in public module fields, so MGCPCB_Connect must succeed (setting app and doc)
' before any pick, draw or layer routine runs. A pick flows from get_point through
' get_closest_point_in_geom and get_midpoints_and_centers, and each hit is marked with a diamond
' drawn under tagmotion0. The pin-facing routines unrotate pin positions into the component's own
' frame. get_layer_thicknesses turns the document's layer stack into numbered conductor,
' dielectric, via and solder mask entries with stacked offsets for later extrusion.
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports RF_and_Power_Pin_Exit_Configuration.model_delta_array_configuration
Imports RF_and_Power_Pin_Exit_Configuration.Automation_Module

Module Automation_Module
    'This module contains all functions related to the MGCPCB automation and Mask Engine

    'mglaunch.exe must be called in a .vbs file with the '-standalone' command prompt.

    Public app As MGCPCB.Application
    ''' <summary>
    ''' Active document used by every pick, draw and layer routine; it stays Nothing when neither
    ''' connection attempt yields a licensed document.
    ''' </summary>
    Public doc As MGCPCB.Document
    Public gui As MGCPCB.Gui
    ''' <summary>
    ''' Set True only by a successful MGCPCB_Connect; nothing in this module sets it back to False.
    ''' </summary>
    Public pcb_running As Boolean
    Public mskeng As MaskEngine
    Public msk As Mask
    Public intermediate_msk As Mask
    Public end_cap_msk As Mask
    Public trim_mask_1 As Mask
    Public trim_mask_2 As Mask

    Public shp As Shape
    Public set_filename As Integer
    ''' <summary>
    ''' Cleared by connection and registry failures; no routine here sets it to True, so callers
    ''' must set it before connecting and check it afterwards.
    ''' </summary>
    Public proceed As Boolean
    ''' <summary>
    ''' Version number appended to the versioned ProgID; -1 means unknown and makes
    ''' get_id_and_mglaunch fall back to the registry.
    ''' </summary>
    Public prog_id As Integer
    Public mglaunch_path As String
    Public mode As Integer
    Public angle As Double
    Public dist As Double
    Public extension As Double
    Public bend_radius As Double
    Public bend_angle As Double
    Public base_extension As Double
    Public set_angle As Double
    Public set_distance As Double
    Public trace_width As Double
    Public trace_width_old As Double
    Public draw_shape As Boolean
    Public file_path As String
    Public bend_direction As String
    Public side_exit As Boolean
    Public side_exit_dir As Integer
    Public last_ptary
    Public end_condition As Integer
    ''' <summary>
    ''' -1 means no tag is held; ClearMotionGraphics restores this value after deleting the tagged
    ''' graphics.
    ''' </summary>
    Public tagMotion As Integer = -1
    ''' <summary>
    ''' Every marker drawn in this module uses this tag, so a single ClearMotionGraphics0 call
    ''' removes all of them together.
    ''' </summary>
    Public tagmotion0 As Integer = -1
    Public dir As Integer
    Public comp_n_rot As Double
    Public csr_x As Double
    Public csr_y As Double
    Public pin_x As Double
    Public pin_y As Double
    Public w As Double
    Public w2 As Double
    Public pin_ptary
    Public base_ptary
    Public td As Double 'trace_start_dist
    Public pin_maxx As Double
    Public pin_minx As Double
    Public pin_maxy As Double
    Public pin_miny As Double
    Public pin_l As Double
    Public pin_h As Double
    Public end_cap As Boolean
    Public taper_down As Boolean
    Public miter_corners As Boolean
    Public include_sm_pad As Boolean

    ''' <summary>
    ''' Conductor graphic Type2 values that get_point will not snap to.
    ''' </summary>
    Public clg_exclusion_list As New List(Of Integer)
    Public min_pt_d As Double 'distance between 2 adjacent points
    Public mouse_ctr As Integer
    Public draw_ctr As Integer
    Public x0 As Double
    Public y0 As Double
    ''' <summary>
    ''' x1 and y1 are also overwritten as scratch variables by get_closest_point_in_geom, so their
    ''' values do not survive a pick.
    ''' </summary>
    Public x1 As Double
    Public y1 As Double
    Public x2 As Double
    Public y2 As Double
    ''' <summary>
    ''' Half-size of the square pick window in get_point and the half-diagonal of the diamond
    ''' marker, in current document units.
    ''' </summary>
    Public pick_d As Double
    ''' <summary>
    ''' Overwritten by every successful get_point hit, whether the hit was a pin, a user graphic or
    ''' a conductor graphic.
    ''' </summary>
    Public last_pstack_pt As pt2
    Public global_td As pt2
    ''' <summary>
    ''' X and Y of the first picked pin joined as text, with no separator, and compared as a string
    ''' on later picks.
    ''' </summary>
    Public pin_loc As String
    Public add_bend As Boolean
    Public width_override As Boolean
    Public start_pin As MGCPCB.Pin
    Public version_set_path As String
    Public local_app_data As String

    Public total_board_thickness As Double
    Public use_total_board_thickness As Boolean
    Public top_sm_thickness As Double
    Public bottom_sm_thickness As Double
    Public top_ss_thickness As Double
    Public bottom_ss_thickness As Double
    Public copper_layer As Integer
    Public idf_thickness As Double
    Public sw_rf_wall_thickness As Double
    Public sw_ss_thickness As Double
    Public comp_1mm As Double
    Public comp_1_2mm As Double
    Public comp_2mm As Double

    ''' <summary>
    ''' Keyed by conductor number counted from the top of the stack, once the outer solder mask
    ''' entries have been removed.
    ''' </summary>
    Public c_layer_thicknesses As New Dictionary(Of Integer, Double)
    Public d_layer_thicknesses As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Key 1 is the top mask layer and key 2 the bottom; both keys are read unconditionally by
    ''' get_layer_thicknesses.
    ''' </summary>
    Public sm_layer_thicknesses As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Raw per-layer thicknesses read from the stack; get_layer_thicknesses leaves it holding only
    ''' the inner layers.
    ''' </summary>
    Public layer_thicknesses As New List(Of Double)
    Public top_dielectric_thickness As Double
    Public bottom_dielectric_thickness As Double
    Public c_layers As New Dictionary(Of Integer, board_layer)
    Public d_layers As New Dictionary(Of Integer, board_layer)
    ''' <summary>
    ''' One via entry per dielectric, sharing its number, whose thickness spans the dielectric plus
    ''' the layers on either side.
    ''' </summary>
    Public v_layers As New Dictionary(Of Integer, board_layer)
    Public sm_layers As New Dictionary(Of Integer, board_layer)
    Public dim_d As Double
    Public dim_x As Double
    Public dim_a As Double

    Public Sub MGCPCB_Connect()

        ' Must come first because it fills prog_id, which the second, versioned ProgID attempt
        ' below depends on.
        get_id_and_mglaunch()

        Dim licenseRet As Short
        ' Function variables
        ' Step 1 - get a pointer to the PCB Application object
        Try
            ' GetObject with an empty path attaches to an instance that is already running; any
            ' exception drops into the empty Catch and leaves doc as Nothing, so the versioned
            ' attempt runs next.
            app = GetObject(, "MGCPCB.ExpeditionPCBApplication")
            doc = app.ActiveDocument
            licenseRet = licenseDoc(CType(doc, MGCPCB.Document))
            ' licenseDoc returns 1 only on success; it returns 0 for a null document and -1 to -3
            ' for failures, and every one of those discards the document here.
            If licenseRet <> 1 Then
                doc = Nothing
            End If
        Catch ex As Exception
        End Try

        If doc Is Nothing Then 'Could be an older or newer version
            Try
                ' The versioned ProgID is the base name plus "." and prog_id, so a prog_id of 5
                ' yields a name ending in ".5".
                app = GetObject(, "MGCPCB.ExpeditionPCBApplication." & prog_id.ToString)
                doc = app.ActiveDocument
                licenseRet = licenseDoc(CType(doc, MGCPCB.Document))
                If licenseRet <> 1 Then
                    doc = Nothing
                End If
            Catch ex As Exception
            End Try
        End If

        ' Only the outcome is recorded: proceed is cleared on failure, and pcb_running is raised
        ' on success.
        If doc Is Nothing Then
            proceed = False
        Else
            pcb_running = True
        End If

    End Sub

    ''' <summary>
    ''' Releases only the two references held here; the application keeps running, and pcb_running
    ''' and the other fields keep their values.
    ''' </summary>
    Public Sub MGCPCB_Disconnect()

        doc = Nothing
        app = Nothing

    End Sub

    ''' <summary>
    ''' Reads the version id and launcher path from a tab-separated settings file under local
    ''' application data, one "key&lt;TAB&gt;value" pair per line; when either value is missing it
    ''' asks the registry for both instead.
    ''' </summary>
    Public Sub get_id_and_mglaunch()

        Dim dataArray As New ArrayList()
        Dim split_ary() As String
        Dim i As Integer
        Dim line As String

        version_set_path = ""
        prog_id = -1
        mglaunch_path = ""

        ' The settings file is looked for only when this folder exists; otherwise version_set_path
        ' stays empty and the registry lookup is used.
        local_app_data = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"

        If IO.Directory.Exists(local_app_data) Then
            version_set_path = local_app_data & "\Selected_Version.txt"
        End If

        If version_set_path <> "" Then
            If System.IO.File.Exists(version_set_path) Then
                dataArray = read_file(version_set_path)

                For i = 0 To dataArray.Count - 1
                    line = dataArray.Item(i)
                    If InStr(line, vbTab) > 0 Then
                        split_ary = Split(line, vbTab)
                        ' A non-numeric id is read as -1, so the registry is asked instead.
                        ' Fields after the second are ignored.
                        If split_ary(0) = "id" Then
                            If Not Integer.TryParse(split_ary(1), prog_id) Then prog_id = -1
                        End If
                        If split_ary(0) = "mglaunch_path" Then mglaunch_path = split_ary(1)
                    End If
                Next
            End If
        End If

        ' If either value is missing, both registry lookups run, so a good value already read from
        ' the file is replaced as well.
        If prog_id = -1 Or mglaunch_path = "" Then 'assume its the latest version
            Diagnostics.Debug.Print("get_id_and_mglaunch failed.  Calling get_ver and get_mglaunch instead.")
            get_ver()
            get_mglaunch()
        Else
            Diagnostics.Debug.Print("get_id_and_mglaunch success.")
        End If


    End Sub

    ''' <summary>
    ''' Reads the default value of the CurVer key for the base ProgID and keeps only the numeric
    ''' suffix after its last dot as prog_id; a missing key clears proceed and shows a message
    ''' instead.
    ''' </summary>
    Public Sub get_ver() 'Uses the registry to find the CurVer of the PCB application
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim ver As String
        Dim msg As String

        'Set to the ProgID to query the version of
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)

        If regKey Is Nothing Then
            msg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            msg &= "tools have not been installed properly." & vbNewLine & vbNewLine
            msg &= "Try to correct that then start over. "
            MsgBox(msg)
            proceed = False
        Else
            'Get the current version off the base key's (Default) value
            ver = regKey.GetValue("")
            'Get the version number
            ver = ver.Substring(InStrRev(ver, "."))
            ' InStrRev is 1-based while Substring is 0-based, so the text after the last dot is
            ' kept: "Name.Sub.12" gives position 9 and the text "12". With no dot InStrRev is 0
            ' and the whole value is converted; CInt throws on non-numeric text.
            prog_id = CInt(ver)
            regKey.Close()
        End If

    End Sub

    ''' <summary>
    ''' The App Paths default value holds the launcher executable's full path; a missing key clears
    ''' proceed and leaves mglaunch_path empty.
    ''' </summary>
    Public Sub get_mglaunch()

        'Find the MGLAUNCH install path from the registry key for mglaunch.exe
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim msg As String

        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)

        If regKey Is Nothing Then
            msg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            msg &= "tools have not been installed properly." & vbNewLine & vbNewLine
            msg &= "Try to correct that then start over. "
            MsgBox(msg)
            proceed = False
        Else
            'Get the path of the mglaunch.exe off the base key's (Default) value 
            mglaunch_path = regKey.GetValue("")
            regKey.Close()
        End If

    End Sub


    ''' <summary>
    ''' Snaps a cursor position to a nearby object, trying three classes in order inside a square of
    ''' half-size pick_d: pins first, then user layer graphics, then conductor graphics. Returns
    ''' Nothing when there is no document or no hit, and otherwise updates last_pstack_pt and draws
    ''' a marker.
    ''' </summary>
    Public Function get_point(x As Double, y As Double) As pt2

        Dim padstackObject As MGCPCB.PadstackObject
        Dim userGfx As MGCPCB.UserLayerGfx
        Dim clg As MGCPCB.ConductorLayerGfx
        Dim ary

        If doc Is Nothing Then
            Return Nothing
        End If

        Dim pt_x As Double
        Dim pt_y As Double
        Dim get_pt As pt2

        get_pt = New pt2


        'try to pick a pin, trace on current layer, or trace on specified layer

        'Try to pick a pin on a top or bottom component layer
        ary = doc.Pick(x - pick_d, y - pick_d, x + pick_d, y + pick_d, MGCPCB.EPcbObjectClassType.epcbObjectClassPadstackObject)

        ' The first pin that passes the same-pin check wins; a pin snaps to its exact centre
        ' rather than to the nearest point.
        For Each padstackObject In ary
            ' On the first click (mouse_ctr 0) any pin is accepted and its location remembered; on
            ' later clicks pins at other locations are skipped, so the pick falls through to
            ' graphics.
            If mouse_ctr = 0 Then
                'Save pin location to check if the next pick is within the same pin.
                pin_loc = CType(padstackObject, MGCPCB.IMGCPCBPadstackObject).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & CType(padstackObject, MGCPCB.IMGCPCBPadstackObject).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Else
                'check if the 2nd pick is within the same pin as the first pick
                If CType(padstackObject, MGCPCB.IMGCPCBPadstackObject).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & CType(padstackObject, MGCPCB.IMGCPCBPadstackObject).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = pin_loc Then
                Else
                    Continue For
                End If
            End If

            pt_x = CType(padstackObject, MGCPCB.PadstackObject).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_y = CType(padstackObject, MGCPCB.PadstackObject).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            last_pstack_pt = New pt2
            last_pstack_pt.x = pt_x
            last_pstack_pt.y = pt_y

            ' Marks the pin centre with a diamond under tagmotion0, which ClearMotionGraphics0
            ' deletes.
            draw_motiongraphics_circle_at_point(pt_x, pt_y)

            get_pt.x = pt_x
            get_pt.y = pt_y

            Return get_pt

        Next

        'No pin was found under cursor
        'Try to pick a user layer gfx at the point selected.
        ary = doc.Pick(x - pick_d, y - pick_d, x + pick_d, y + pick_d, MGCPCB.EPcbObjectClassType.epcbObjectClassUserLayerGfx)

        ' Only the first user graphic returned is used; its vertices, plus the midpoints between
        ' them, are the candidate snap points.
        For Each userGfx In ary

            Dim g As MGCPCB.Geometry

            g = userGfx.Geometry

            'point At The nearest point To the center
            get_pt = get_closest_point_in_geom(g, x, y)

            last_pstack_pt = New pt2
            last_pstack_pt.x = get_pt.x
            last_pstack_pt.y = get_pt.y

            Return get_pt

        Next

        'No pin or user gfx was found under cursor
        'Try to pick a conductor layer gfx on current layer, nearest point to the center of the graphic
        ary = doc.Pick(x - pick_d, y - pick_d, x + pick_d, y + pick_d, MGCPCB.EPcbObjectClassType.epcbObjectClassConductorLayerGfx)

        For Each clg In ary

            ' An excluded type leaves the whole loop, so any conductor graphic returned after it
            ' is not considered and the function returns Nothing.
            If clg_exclusion_list.Contains(clg.Type2) Then
                Exit For
            End If

            Dim g As MGCPCB.Geometry

            g = clg.Geometry

            get_pt = get_closest_point_in_geom(g, x, y)

            last_pstack_pt = New pt2
            last_pstack_pt.x = get_pt.x
            last_pstack_pt.y = get_pt.y

            Return get_pt

        Next

        ' Reached when no class produced a usable hit; callers must handle Nothing.
        Return Nothing

    End Function

    ''' <summary>
    ''' Draws a diamond centred on (x, y) with half-diagonal pick_d, as five points with the first
    ''' repeated to close it. For x 10, y 5 and pick_d 1, the points are (11,5), (10,6), (9,5),
    ''' (10,4) and back to (11,5). Requires app and doc to be set.
    ''' </summary>
    Public Sub draw_motiongraphics_circle_at_point(x As Double, y As Double)

        Dim d As Double
        Dim ptary(2, 4) 'x=0, y=1

        Dim c As MGCPCB.Color

        d = pick_d

        'Draw Pin Highlight Lines
        c = app.Utility.NewColor(255, 0, 0)

        ' The third row of a points array is the per-vertex width; zero for every vertex here.
        For i As Integer = 0 To 4
            ptary(2, i) = 0
        Next

        ptary(0, 0) = x + d
        ptary(1, 0) = y

        ptary(0, 1) = x
        ptary(1, 1) = y + d

        ptary(0, 2) = x - d
        ptary(1, 2) = y

        ptary(0, 3) = x
        ptary(1, 3) = y - d

        ptary(0, 4) = x + d
        ptary(1, 4) = y

        ' The static point type with tagmotion0 groups this marker with every other marker drawn
        ' here, so they are cleared together.
        doc.ActiveView.MotionGfxPutPointsArray(ptary, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion0, 0.0#, c, MGCPCB.EPcbUnit.epcbUnitCurrent)

        doc.ActiveView.MotionGfxDrawAnyUndrawn()

    End Sub

    ''' <summary>
    ''' Draws an X as two crossing diagonals; the parameter w shadows the module field of the same
    ''' name, and its local copy is reduced to a third to set the arm size.
    ''' </summary>
    Public Sub draw_motiongraphics_X_at_point(x As Double, y As Double, w As Double)

        Dim ptary(2, 1) 'x=0, y=1
        Dim ptary2(2, 1) 'x=0, y=1

        Dim c As MGCPCB.Color

        ' For w 3, each arm runs from (x-1, y+1) to (x+1, y-1) and its mirror, with a line width
        ' of w/4 = 0.25.
        w = w / 3

        'Draw Pin Highlight Lines
        c = app.Utility.NewColor(255, 0, 0)

        For i As Integer = 0 To 1
            ptary(2, i) = 0
            ptary2(2, i) = 0
        Next

        ptary(0, 0) = x - w
        ptary(1, 0) = y + w

        ptary(0, 1) = x + w
        ptary(1, 1) = y - w

        ptary2(0, 0) = x - w
        ptary2(1, 0) = y - w

        ptary2(0, 1) = x + w
        ptary2(1, 1) = y + w

        doc.ActiveView.MotionGfxPutPointsArray(ptary, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion0, w / 4, c, MGCPCB.EPcbUnit.epcbUnitCurrent)
        doc.ActiveView.MotionGfxPutPointsArray(ptary2, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion0, w / 4, c, MGCPCB.EPcbUnit.epcbUnitCurrent)

        doc.ActiveView.MotionGfxDrawAnyUndrawn()

    End Sub

    ''' <summary>
    ''' Euclidean distance; for (0,0) to (3,4) it returns 5.
    ''' </summary>
    Public Function get_distance_between_points(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double

        Dim d As Double

        d = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ 0.5

        Return d

    End Function

    ''' <summary>
    ''' Returns the candidate point nearest to (x, y) among the geometry's vertices and the
    ''' midpoints between them, and draws a marker there. A circle is first replaced by five points:
    ''' its centre and four points offset by the third-row value along plus and minus X and Y.
    ''' </summary>
    Public Function get_closest_point_in_geom(geom As MGCPCB.Geometry, x As Double, y As Double) As pt2

        Dim ptary
        Dim width As Double
        Dim d As Double
        Dim closest_d As Double
        Dim closest_pt_index As Integer
        Dim get_pt As pt2

        get_pt = New pt2

        ' Starting value for the search; a geometry whose every candidate lies at least this far
        ' away leaves the index at 0, so the first candidate is returned.
        closest_d = 1000000

        ptary = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)

        ' The circle branch takes the centre and the offset from column 1 of the geometry's points
        ' array, and then rebuilds the array with 5 columns.
        If geom.IsCircle Then
            width = ptary(2, 1)

            ' These assign the module-level x1 and y1, so any value a caller held there is lost.
            x1 = ptary(0, 1)
            y1 = ptary(1, 1)

            ptary = New Object(2, 4) {} 'Redimension ptary

            ptary(0, 0) = x1              'Original point. doesn't change
            ptary(1, 0) = y1              'Original point. doesn't change
            ptary(2, 0) = 0

            ptary(0, 1) = x1 + width
            ptary(1, 1) = y1
            ptary(2, 1) = 0

            ptary(0, 2) = x1
            ptary(1, 2) = y1 + width
            ptary(2, 2) = 0

            ptary(0, 3) = x1 - width
            ptary(1, 3) = y1
            ptary(2, 3) = 0

            ptary(0, 4) = x1
            ptary(1, 4) = y1 - width
            ptary(2, 4) = 0

        End If

        ' Adding midpoints turns N points into 2N-1; the five-point circle array becomes nine
        ' candidates, including the point halfway between the centre and each side.
        ptary = get_midpoints_and_centers(ptary)

        ' The strict < keeps the earliest candidate when two are equally close.
        For i As Integer = 0 To UBound(ptary, 2)

            x1 = ptary(0, i)
            y1 = ptary(1, i)
            d = get_distance_between_points(x1, y1, x, y)

            If d < closest_d Then
                closest_d = d
                closest_pt_index = i
            End If

        Next

        x1 = ptary(0, closest_pt_index)
        y1 = ptary(1, closest_pt_index)

        draw_motiongraphics_circle_at_point(x1, y1)

        get_pt.x = x1
        get_pt.y = y1

        Return get_pt

    End Function

    ''' <summary>
    ''' Takes a 3-row points array of N columns and returns a new 3-row array of 2N-1 columns: the
    ''' original points in order with the midpoint of each adjacent pair inserted between them.
    ''' Inserted midpoints have width 0, while original points keep their width.
    ''' </summary>
    Public Function get_midpoints_and_centers(ptary) As Object

        Dim i As Integer
        Dim new_ptary As New List(Of Double())

        Dim xyw(2) As Double
        Dim prev_pt(2) As Double
        Dim next_pt(2) As Double

        Dim master_list_of_pts As New List(Of Double())
        Dim np_pt1 As pt2
        Dim np_pt2 As pt2
        Dim new_point As pt2

        'add centerpoint 
        For i = 0 To UBound(ptary, 2)

            xyw = New Double(2) {}
            xyw(0) = ptary(0, i)
            xyw(1) = ptary(1, i)
            xyw(2) = ptary(2, i)

            new_ptary.Add(xyw)

        Next

        ' Each pass emits point i and then its midpoint with point i+1; for points (0,0) and (2,4)
        ' it emits (0,0), then (1,2), with the last point appended after the loop.
        For i = 0 To new_ptary.Count - 2

            xyw = new_ptary(i)
            master_list_of_pts.Add(xyw)

            prev_pt = new_ptary(i)
            next_pt = new_ptary(i + 1)

            np_pt1 = New pt2
            np_pt1.x = prev_pt(0)
            np_pt1.y = prev_pt(1)

            np_pt2 = New pt2
            np_pt2.x = next_pt(0)
            np_pt2.y = next_pt(1)

            'half way
            new_point = get_midpoint(np_pt1, np_pt2)

            xyw = New Double(2) {}
            xyw(0) = new_point.x
            xyw(1) = new_point.y
            xyw(2) = 0

            master_list_of_pts.Add(xyw)

        Next
        ' Appends the final original point, which the pair loop never emits on its own.
        master_list_of_pts.Add(new_ptary(new_ptary.Count - 1))

        ' Rebuilt as an Object array so callers can index it as (row, column) like an array coming
        ' from the automation interface.
        ptary = New Object(2, master_list_of_pts.Count - 1) {}

        For i = 0 To master_list_of_pts.Count - 1

            xyw = master_list_of_pts(i)
            ptary(0, i) = xyw(0)
            ptary(1, i) = xyw(1)
            ptary(2, i) = xyw(2)

        Next

        Return ptary

    End Function

    Public Function get_midpoint(pt1 As pt2, pt2 As pt2) As pt2

        Dim mid_pt As pt2
        Dim x0 As Double
        Dim y0 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim xm As Double
        Dim ym As Double

        mid_pt = New pt2

        x0 = pt1.x
        y0 = pt1.y
        x2 = pt2.x
        y2 = pt2.y
        xm = (x0 + x2) / 2
        ym = (y0 + y2) / 2

        mid_pt.x = xm
        mid_pt.y = ym

        Return mid_pt

    End Function

    ''' <summary>
    ''' Writes a 3-row points array to the debug output, one tab-separated x, y and width line per
    ''' column; it returns Nothing.
    ''' </summary>
    Public Function print_ptary(ptary)

        Dim i As Integer
        Dim o

        Diagnostics.Debug.Print(vbCrLf & vbCrLf)

        For i = 0 To UBound(ptary, 2) 'x=0, y=1

            Diagnostics.Debug.Print(ptary(0, i) & vbTab & ptary(1, i) & vbTab & ptary(2, i))

        Next

        Return o

    End Function

    ''' <summary>
    ''' Direction from point 1 to point 2 through Atan2, in degrees from -180 to 180; for (0,0) to
    ''' (0,-1) it returns -90.
    ''' </summary>
    Public Function get_angle(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double

        Dim Pi As Double
        Dim nd As Double
        Dim dx As Double
        Dim dy As Double
        Pi = Math.PI 'get pi
        dx = x2 - x1
        dy = y2 - y1
        nd = Math.Atan2(dy, dx)
        nd *= (180 / Pi)
        Return nd

    End Function

    ''' <summary>
    ''' Direction from point 1 to point 2 in degrees from 0 up to, but not including, 360, with
    ''' angles measured counter-clockwise from +X. For (0,0) to (-1,-1) it returns 225, whereas
    ''' get_angle would give -135.
    ''' </summary>
    Public Function get_angle_in_degrees(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double

        Dim dx As Double
        Dim dy As Double
        dx = x2 - x1
        dy = y2 - y1

        Dim Result As Double
        Dim Quadrant As Integer


        ' Axis-aligned directions are returned straight away, so the quadrant formulas below never
        ' divide by zero.
        If dx = 0 And dy > 0 Then
            Return 90
        ElseIf dx = 0 And dy < 0 Then
            Return 270
        ElseIf dx > 0 And dy = 0 Then
            Return 0
        ElseIf dx < 0 And dy = 0 Then
            Return 180
        End If


        ' Coincident points match no quadrant, and Result stays 0.
        Quadrant = 0


        If dx > 0 And dy > 0 Then Quadrant = 1
        If dx < 0 And dy > 0 Then Quadrant = 2
        If dx < 0 And dy < 0 Then Quadrant = 3
        If dx > 0 And dy < 0 Then Quadrant = 4


        If Quadrant = 0 Then 'never
        End If

        Select Case Quadrant
            Case 1
                ' 57.29577951308232 is 180/π, converting radians to degrees; quadrants 2 to 4
                ' reflect the first-quadrant angle about 180 or 360.
                Result = Math.Atan((y2 - y1) / (x2 - x1)) * 57.29577951308232
            Case 2
                Result = 180 - Math.Atan((y2 - y1) / (x1 - x2)) * 57.29577951308232
            Case 3
                Result = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * 57.29577951308232
            Case 4
                Result = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * 57.29577951308232
        End Select

GetAngle_End:
        Return Result

    End Function

    ''' <summary>
    ''' Rotates (x, y) counter-clockwise about the origin by r degrees. For (1,0) and r 90 it
    ''' returns about (0,1), with a tiny cosine residue in x.
    ''' </summary>
    Public Function get_rotated_coordinate(x As Double, y As Double, r As Double) As Double()

        Dim nx As Double
        Dim ny As Double
        Dim p As Double
        Dim pt() As Double

        ' A zero angle returns the input exactly, avoiding trigonometric rounding.
        If r = 0 Then
            pt = New Double(1) {}
            pt(0) = x
            pt(1) = y

            Return pt
        End If

        p = r * Math.PI / 180
        nx = x * Math.Cos(p) - y * Math.Sin(p)
        ny = x * Math.Sin(p) + y * Math.Cos(p)

        pt = New Double(1) {}
        pt(0) = nx
        pt(1) = ny

        Return pt

    End Function

    Public Function convert_degrees_to_radians(deg As Double) As Double

        Dim r As Double
        r = deg * Math.PI / 180

        Return r

    End Function

    Public Function convert_radians_to_degrees(rad As Double) As Double

        Dim d As Double
        d = rad * 180 / Math.PI

        Return d

    End Function

    ''' <summary>
    ''' Tests two line segments for a crossing and returns a status of "DON'T INTERSECT",
    ''' "COLLINEAR" or "INTERSECTION", filling pt only in the last case. Each segment is written as
    ''' A·x + B·y + C = 0, and the endpoints of the other segment are checked for lying strictly on
    ''' one side.
    ''' </summary>
    Public Function line_intersection_with_line(l1 As line, l2 As line) As line_intersection

        Dim linter As New line_intersection
        Dim pt As pt2
        Dim x_int As Double
        Dim y_int As Double

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double

        Dim x3 As Double
        Dim y3 As Double
        Dim x4 As Double
        Dim y4 As Double

        pt = Nothing

        x1 = l1.x1
        y1 = l1.y1
        x2 = l1.x2
        y2 = l1.y2

        x3 = l2.x1
        y3 = l2.y1
        x4 = l2.x2
        y4 = l2.y2

        Dim A1 As Double
        Dim B1 As Double
        Dim C1 As Double
        Dim A2 As Double
        Dim B2 As Double
        Dim C2 As Double
        Dim D1 As Double
        Dim D2 As Double

        ' Convert line 1 to a x + b y + c = 0

        A1 = y2 - y1
        B1 = x1 - x2
        C1 = x2 * y1 - x1 * y2

        ' Compute r1 and r2

        D1 = A1 * x3 + B1 * y3 + C1
        D2 = A1 * x4 + B1 * y4 + C1

        ' r1 r2 of the same sign: the line parts do not intersect
        If D1 <> 0 And D2 <> 0 And same_sign(D1, D2) Then
            ' Both endpoints of l2 lie strictly on the same side of l1's line; an endpoint exactly
            ' on the line (D = 0) still passes, so segments that only touch count as intersecting.
            linter.status = "DON'T INTERSECT"
            Return linter
        End If

        ' Compute r1 and r2 for line 2
        A2 = y4 - y3
        B2 = x3 - x4
        C2 = x4 * y3 - x3 * y4
        D1 = A2 * x1 + B2 * y1 + C2
        D2 = A2 * x2 + B2 * y2 + C2

        ' r1 r2 of the same sign: the line parts do not intersect
        If D1 <> 0 And D2 <> 0 And same_sign(D1, D2) Then
            linter.status = "DON'T INTERSECT"
            Return linter
        End If

        Dim deno As Double
        Dim d As Double
        Dim x As Double
        Dim y As Double

        ' Compute the denominator
        deno = A1 * B2 - A2 * B1
        ' Parallel lines
        If deno = 0 Then
            ' A zero denominator covers parallel lines as well as collinear ones; the same status
            ' is returned for both.
            linter.status = "COLLINEAR"
            Return linter
        End If

        If deno < 0 Then
            d = -deno / 2
        Else
            d = deno / 2
        End If
        ' With d at zero, both sign branches below reduce to a plain division by deno.
        d = 0

        ' Compute the intersection
        x = B1 * C2 - B2 * C1
        ' For l1 (0,0)-(2,2) and l2 (0,2)-(2,0): A1 2, B1 -2, C1 0, A2 -2, B2 -2, C2 4 and deno
        ' -8. Then x = -8 and y = -8, giving the intersection (1,1).
        If x < 0 Then
            x_int = (x - d) / deno
        Else
            x_int = (x + d) / deno
        End If

        y = A2 * C1 - A1 * C2
        If y < 0 Then
            y_int = (y - d) / deno
        Else
            y_int = (y + d) / deno
        End If

        pt = New pt2
        pt.x = x_int
        pt.y = y_int

        linter.status = "INTERSECTION"
        linter.pt = pt

        Return linter

    End Function


    ''' <summary>
    ''' A zero product counts as the same sign, which is why the callers test both values for
    ''' non-zero first.
    ''' </summary>
    Public Function same_sign(a As Double, b As Double) As Boolean

        Dim s As Boolean

        s = False

        If a * b >= 0 Then
            s = True
        End If

        Return s

    End Function
    ''' <summary>
    ''' Returns 0, 90, 180 or 270 for the edge of its component that a pin sits nearest to, in the
    ''' component's unrotated frame. Each pin position is taken relative to the component centre and
    ''' rotated by minus the orientation, and the pin is then compared with the bounding box of all
    ''' pins.
    ''' </summary>
    Public Function get_dir(pin0 As MGCPCB.Pin) As Integer
        'finds the direction a pin faces relative to its component

        Dim o_c As MGCPCB.Component
        Dim o_pins As MGCPCB.Pins
        Dim o_pin As MGCPCB.Pin

        Dim orient As Double
        Dim comp_x As Double
        Dim comp_y As Double
        Dim i As Integer
        Dim d_ls As New List(Of pt2)
        Dim pt As pt2
        Dim rot_adj As Double
        Dim m_ary() As Double = New Double(1) {}
        Dim new_dir As Integer

        'Request Orientaion From Component (Area Fill)
        o_c = pin0.Component
        orient = o_c.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
        rot_adj = -orient
        comp_x = o_c.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        comp_y = o_c.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        d_ls.Clear()
        o_pins = o_c.Pins("*")

        ' Two-pin parts have no meaningful bounding-box edge test, so the angle from the centre to
        ' the pin is used instead.
        If o_pins.Count = 2 Then
            Return get_2_pin_dir(pin0)
        End If

        For Each o_pin In o_pins

            pt = New pt2
            pt.x = o_pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp_x
            pt.y = o_pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp_y

            d_ls.Add(pt)

        Next

        ' Undoing the component rotation keeps the box axis-aligned with the footprint, so the
        ' result does not depend on placement angle.
        For i = 0 To d_ls.Count - 1

            pt = d_ls(i)
            m_ary = get_rotated_coordinate(pt.x, pt.y, rot_adj)
            pt.x = m_ary(0)
            pt.y = m_ary(1)
            d_ls(i) = pt

        Next

        ' Sentinels far beyond any coordinate, so the first pin sets every bound.
        Dim minx As Double = 1000000000000
        Dim miny As Double = 1000000000000
        Dim maxx As Double = -1000000000000
        Dim maxy As Double = -1000000000000

        For i = 0 To d_ls.Count - 1

            pt = d_ls(i)

            If pt.x < minx Then minx = pt.x
            If pt.x > maxx Then maxx = pt.x
            If pt.y < miny Then miny = pt.y
            If pt.y > maxy Then maxy = pt.y

        Next

        ' comp_x and comp_y are reused here to hold the chosen pin's offset from the centre, which
        ' is then unrotated like the others.
        comp_x = pin0.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - o_c.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        comp_y = pin0.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - o_c.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        m_ary = get_rotated_coordinate(comp_x, comp_y, rot_adj)

        comp_x = m_ary(0)
        comp_y = m_ary(1)

        Dim dist As New Dictionary(Of Integer, Double)
        dist.Clear()

        ' Distance from the pin to each box edge. With pins spanning x -5 to 5 and y -2 to 2, a
        ' pin at (5,0) gives 0, 2, 10 and 2, so the result is 0.
        dist.Add(0, Math.Abs(maxx - comp_x))
        dist.Add(90, Math.Abs(maxy - comp_y))
        dist.Add(180, Math.Abs(minx - comp_x))
        dist.Add(270, Math.Abs(miny - comp_y))

        Dim smallest_d As Double = 1000000000000

        ' The strict < keeps the earlier key when two distances are equal, such as a corner pin.
        For Each kvp As KeyValuePair(Of Integer, Double) In dist
            If kvp.Value < smallest_d Then
                smallest_d = kvp.Value
                new_dir = kvp.Key
            End If
        Next


        Return new_dir

    End Function

    ''' <summary>
    ''' Unlike get_dir, this uses the board-frame angle from the component centre to the pin,
    ''' rounded to whole degrees, so any integer from 0 to 360 can result. For a centre at (0,0) and
    ''' a pin at (-1,0) it returns 180.
    ''' </summary>
    Public Function get_2_pin_dir(pin1 As MGCPCB.Pin) As Integer

        Dim comp As MGCPCB.Component
        Dim new_orientation As Double

        comp = pin1.Component

        new_orientation = get_angle_in_degrees(comp.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        get_2_pin_dir = CInt(Math.Round(new_orientation, 0))

    End Function

    ''' <summary>
    ''' Classifies a pin against its component's placement outline instead of the other pins. The
    ''' outline and the pin are unrotated about the component centre, an index of 0 right, 1 top, 2
    ''' left or 3 bottom is chosen, and that index is mapped to degrees according to the board side.
    ''' </summary>
    Public Function get_dir_old(pin As MGCPCB.Pin) As Integer
        'finds the direction a pin faces relative to its component outline

        Dim o_c As MGCPCB.Component
        Dim orient As Double
        Dim rot_adj As Double
        Dim po As MGCPCB.PlacementOutline

        Dim ls As New List(Of d_pt)

        Dim ch_geom As MGCPCB.Geometry
        Dim ch_gwl As MGCPCB.Geometries
        Dim va As Object

        Dim i As Integer

        Dim top As Double
        Dim bottom As Double
        Dim right As Double
        Dim left As Double

        Dim pt As d_pt
        Dim xyw() As Double

        Dim v_ls As New ArrayList
        o_c = pin.Component

        'Request Orientaion From Component (Area Fill)
        orient = o_c.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)

        If orient = 0 Then
            rot_adj = 0
        Else
            rot_adj = -orient 'rotate by negative orientation to restore to 0 degrees
        End If

        ' Uses the first placement outline on the component's own layer.
        For Each po In o_c.PlacementOutlines
            If po.Layer = o_c.Layer Then Exit For
        Next

        ch_geom = po.Geometry
        va = ch_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        For i = 0 To UBound(va, 2)
            va(0, i) = va(0, i) - o_c.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            va(1, i) = va(1, i) - o_c.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Next

        For i = 0 To UBound(va, 2)
            xyw = get_rotated_coordinate(va(0, i), va(1, i), rot_adj)
            va(0, i) = xyw(0)
            va(1, i) = xyw(1)
        Next

        Dim left_x As Double = 10000000000
        Dim left_y As Double = 10000000000
        Dim right_x As Double = -1000000000000000
        Dim right_y As Double = -1000000000000000

        For i = 0 To UBound(va, 2)
            If va(0, i) < left_x Then left_x = va(0, i)
            If va(0, i) > right_x Then right_x = va(0, i)

            If va(1, i) < left_y Then left_y = va(1, i)
            If va(1, i) > right_y Then right_y = va(1, i)
        Next

        Dim top_y_tolerance As Double
        Dim right_x_tolerance As Double


        ' Tolerances are a tenth of the outline's height and width; an outline spanning y -5 to 5
        ' gives a top tolerance of 1.
        top_y_tolerance = Math.Abs((right_y - left_y) / 10)
        right_x_tolerance = Math.Abs((right_x - left_x) / 10)

        pt = New d_pt(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))

        pt.x = pt.x - o_c.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pt.y = pt.y - o_c.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        xyw = get_rotated_coordinate(pt.x, pt.y, rot_adj)
        pt.x = xyw(0)
        pt.y = xyw(1)

        top = Math.Abs(pt.y - right_y)
        bottom = Math.Abs(pt.y - left_y)
        right = Math.Abs(pt.x - right_x)
        left = Math.Abs(pt.x - left_x)

        ' A pin about equally far from the top and bottom edges faces left or right. For an
        ' outline of x -10 to 10 and y -5 to 5, a pin at (9,0) has top 5 and bottom 5, and right 1
        ' is less than left 19, so it faces right.
        If Math.Abs(top - bottom) < top_y_tolerance Then
            If right < left Then
                get_dir_old = 0
            Else
                get_dir_old = 2
            End If
        Else
            If Math.Abs(left - right) < right_x_tolerance Then

                If top < bottom Then
                    get_dir_old = 1
                Else
                    get_dir_old = 3
                End If

            Else

                ' When neither symmetry test applies, the nearest edge wins, with ties going to
                ' the earlier entry in the order right, top, left, bottom.
                v_ls.Clear()
                v_ls.Add(right)
                v_ls.Add(top)
                v_ls.Add(left)
                v_ls.Add(bottom)

                Dim temp_val As Double = 10000000000

                For i = 0 To 3
                    If v_ls(i) < temp_val Then
                        get_dir_old = i
                        temp_val = v_ls(i)
                    End If
                Next

            End If
        End If

        ' On the top side the index maps directly to degrees; on the bottom side left and right
        ' and up and down swap, matching the mirrored view.
        If o_c.Side = MGCPCB.EPcbSide.epcbSideTop Then

            Select Case get_dir_old

                Case 0 'right pin is facing right
                    get_dir_old = 0
                    Exit Select

                Case 1 'right pin is facing up
                    get_dir_old = 90
                    Exit Select

                Case 2 'right pin is facing left
                    get_dir_old = 180
                    Exit Select

                Case 3 'right pin is facing down
                    get_dir_old = 270
                    Exit Select

            End Select

        Else 'comp is on bottom

            Select Case get_dir_old

                Case 0 'right pin is facing left
                    get_dir_old = 180
                    Exit Select

                Case 1 'right pin is facing down
                    get_dir_old = 270
                    Exit Select

                Case 2 'right pin is facing right
                    get_dir_old = 0
                    Exit Select

                Case 3 'right pin is facing up
                    get_dir_old = 90
                    Exit Select

            End Select

        End If

        Return get_dir_old

    End Function

    ''' <summary>
    ''' Deletes the graphics under tagMotion and resets the tag to -1; it needs doc to be set,
    ''' unlike ClearMotionGraphics0.
    ''' </summary>
    Public Function ClearMotionGraphics()

        doc.ActiveView.MotionGfxDeleteByTag(tagMotion)
        tagMotion = -1

    End Function

    ''' <summary>
    ''' Removes every marker drawn by the helpers above, and does nothing when no document is
    ''' connected.
    ''' </summary>
    Public Sub ClearMotionGraphics0()

        If doc IsNot Nothing Then
            doc.ActiveView.MotionGfxDeleteByTag(tagmotion0)
            tagmotion0 = -1
        End If

    End Sub

    ''' <summary>
    ''' Licenses automation on a document: Validate(0) returns a document key, the licensing server
    ''' trades that key for a token, and Validate(token) returns the result. Each stage switches the
    ''' error handler so that a failure there maps to its own code and message box.
    ''' </summary>
    Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        ' This function will check that a license exists to run the automation API
        ' on the document.

        ' Inputs: The PCB document object.

        ' Returns: 1 = Success
        '          Negative numbers indicate errors.

        ' Function variables
        Dim licensingServer As Object
        Dim licenseToken As Integer     ' Token provided by license server 
        Dim docKey As Integer           ' Key provided by document object
        Dim msg As String
        Dim msgStyle As Integer

        ' Standard Error Handler for the routine
        On Error GoTo ErrorHandler

        ' Check document object variable
        If docObj Is Nothing Then
            ' A null document returns the default 0 without a message, which MGCPCB_Connect treats
            ' as a failure like any other value but 1.
            Exit Function
        End If

        ' Step 1 - get the document key
        docKey = docObj.Validate(0)

        ' Step 2 - get the license token
        ' Ask for the licensing server object
        On Error GoTo ErrorHandlerNoLicensingServerCreated
        ' Late-bound creation, so a missing licensing component raises an error caught by the
        ' handler set just above.
        licensingServer = CreateObject("MGCPCBAutomationLicensing.Application")

        ' Did we get something?
        If licensingServer Is Nothing Then
            GoTo ErrorHandlerNoLicensingServerCreated
        End If

        ' Request the license token (good till app closes) and validate the doc
        On Error GoTo ErrorHandler
        licenseToken = licensingServer.GetToken(docKey)

        ' Will ask for the license token from the server as appropriate
        On Error GoTo ErrorHandlerFailedValidation
        ' The result of the second Validate call is the function result; 1 means licensed.
        licenseDoc = docObj.Validate(licenseToken)

        Exit Function

' All three error paths set a negative code and show one critical message box before returning.
ErrorHandler:
        msg = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo ErrorHandlerExit

ErrorHandlerNoLicensingServerCreated:
        msg = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo ErrorHandlerExit

ErrorHandlerFailedValidation:
        msg = "** Error ** Failed to validate document object"
        msg = msg & vbCrLf & "    License token : " & Trim(Str(licenseToken))
        msg = msg & vbCrLf & "    Document key  : " & Trim(Str(docKey))
        licenseDoc = -3
        GoTo ErrorHandlerExit

ErrorHandlerExit:
        msgStyle = vbOKOnly Or vbCritical
        MsgBox(msg, msgStyle, "Retrieving license for document")
        Exit Function

    End Function

    ''' <summary>
    ''' Returns every line of the file in order, with no blank entry in front; StreamReader throws
    ''' if the file cannot be opened.
    ''' </summary>
    Public Function read_file(file As String) As ArrayList

        Dim dataArray As New ArrayList()

        dataArray.Clear()

        ' Using to declare and dataArrayInstantiate a StreamReader
        Using reader As New IO.StreamReader(file)

            ' Loop over the lines in the file.
            Do While reader.Peek <> -1

                dataArray.Add(reader.ReadLine)

            Loop

        End Using

        Return dataArray

    End Function

    ''' <summary>
    ''' Reads a text file into a list, showing the main form's open dialog when no name is given; a
    ''' cancelled dialog returns an empty list.
    ''' </summary>
    Public Function read_user_select_file(title As String, file As String) As ArrayList

        Dim dataArray As New ArrayList()

        If file = "" Then

            Main_Form.dlg_open.Title = title
            file = ""
            If Main_Form.dlg_open.ShowDialog = Windows.Forms.DialogResult.OK Then
                file = Main_Form.dlg_open.FileName
            End If

        End If

        If file = "" Then
            Return dataArray
        End If

        dataArray.Clear()
        ' A blank entry is placed first, so the file's first line is at index 1, unlike read_file
        ' where it is at index 0.
        dataArray.Add("")

        ' Using to declare and dataArrayInstantiate a StreamReader
        Using reader As New IO.StreamReader(file)

            ' Loop over the lines in the file.
            Do While reader.Peek <> -1

                dataArray.Add(reader.ReadLine)

            Loop

        End Using

        Return dataArray


    End Function

    ''' <summary>
    ''' Writes tmp to the given file, or to one chosen in a .txt save dialog when the name is empty,
    ''' replacing any existing file; it returns False only when no name is obtained.
    ''' </summary>
    Public Function save_file(tmp As String, title As String, filename As String) As Boolean

        If filename = "" Then

            With Main_Form.dlg_save
                .Title = title
                .FileName = ""
                .DefaultExt = ".txt"
                .Filter = "Text Files (*.txt)|*.txt"

                If .ShowDialog = DialogResult.OK Then
                    filename = .FileName
                End If

            End With

        End If

        If filename = "" Then
            Return False
        End If

        If IO.File.Exists(filename) Then
            IO.File.Delete(filename)
        End If

        Using writer As New IO.StreamWriter(filename, False)
            writer.Write(tmp)
            writer.Close()
        End Using

        ' Resets set_filename after each successful write.
        set_filename = 0

        Return True

    End Function

    ''' <summary>
    ''' Shows the caught error text with a list of likely launch and setup causes in a warning box
    ''' owned by the main form.
    ''' </summary>
    Public Sub mask_engine_error(msg As String)

        Dim s As String

        s = "Failure to invoke the Mask Engine with the following error: " & vbCrLf & vbCrLf
        s = s & msg & vbCrLf & vbCrLf
        s = s & "This could mean one of several possible things:" & vbCrLf & vbCrLf
        s = s & "1. You did not start this program's executable file with a vbscript that runs the executable via mglaunch.  This program will not work if it's not started with mglaunch." & vbCrLf & vbCrLf
        s = s & "2. This software is compiled for the 64 bit version of Xpedition. It will not work with the 32 bit version." & vbCrLf & vbCrLf
        s = s & "3. You are using a version of Mentor Xpedition earlier than VX.2.x.  This software is compiled using dlls from VX.2.x, and is not backwards compatible." & vbCrLf & vbCrLf
        s = s & "Please take steps to correct the problem then try again."
        MessageBox.Show(Main_Form, s, "Mask Engine Load Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Sub


    ''' <summary>
    ''' Builds the layer model from the document stack. Type 0 layers are conductors and type 3
    ''' layers are dielectrics, except that type 3 entries at the two ends are taken as solder mask.
    ''' Conductors and dielectrics are numbered from the top, each dielectric gets a via entry, and
    ''' offsets are stacked upward from the bottom sketch plane.
    ''' </summary>
    Public Sub get_layer_thicknesses()

        Dim stack As MGCPCB.LayerObjects
        Dim layer_obj As MGCPCB.LayerObject
        Dim i As Integer
        Dim lyr_type As Integer
        Dim layer_t As Double
        Dim layer_number As Integer
        Dim temp_t As Double
        Dim tot_thick As Double
        Dim sm_bottom_thick As Double
        Dim layer_type_ary As New List(Of Integer)
        Dim b As board_layer
        Dim v As board_layer
        Dim C_layer_ctr As Integer
        Dim num_layers As Integer = doc.LayerCount

        c_layer_thicknesses.Clear()
        d_layer_thicknesses.Clear()
        sm_layers.Clear()
        c_layers.Clear()
        d_layers.Clear()
        v_layers.Clear()

        ' Stack entries are visited in stack order; the first entry is treated as the top of the
        ' board and the last as the bottom.
        stack = doc.LayerStack(True)

        layer_type_ary.Clear()
        layer_thicknesses.Clear()
        total_board_thickness = 0

        ' LayerProperties with the current unit is used here as each layer's thickness, so every
        ' thickness and the total share the document's units.
        For Each layer_obj In stack

            layer_type_ary.Add(layer_obj.Type)
            layer_thicknesses.Add(layer_obj.LayerProperties(doc.CurrentUnit))
            total_board_thickness += layer_obj.LayerProperties(doc.CurrentUnit)

        Next

        ' Starts as the full stack total, including both mask layers; the mask thicknesses are
        ' subtracted only when the total is not being used as the board thickness.
        idf_thickness = total_board_thickness

        'Solder resist doesn't show up as a layer however it can be inferred from the bottom and top
        'layer thicknesses within the folio.  #3 is typically soldermask on the top and bottom, however
        'that is only true for exposed copper sides.  Soldermask is slave to conductor (meaning it
        'conforms to that conductor), and there are cases where a power/rf layer will be exposed on
        'the top or bottom of the board in a region.  At that point the soldermask thickness is zero and the 
        'dielectric thickness would be the full thickness of soldermask plus dielectric (because the soldermask 
        'merges into the dielectric and would actually be melted).

        sm_layer_thicknesses.Clear()

        'Moving top and bottom soldermask layers from c_layers dictionary to sm_layers dictionary
        If layer_type_ary.Item(0) = 3 Then
            'top soldermask layer
            sm_layer_thicknesses.Add(1, layer_thicknesses.Item(0))
            b = New board_layer
            b.layer_number = 1
            b.thickness = layer_thicknesses.Item(0)

            'If Use total board thickness is checked then we don't need to adjust for dielectric thicknesses.
            If use_total_board_thickness = False Then
                idf_thickness -= layer_thicknesses.Item(0)
                'keep in mind this idf thickness is not modified yet to match the total board thickness.
            End If

            b.type = layer_type.solder_mask
            b.shapes = Nothing
            sm_layers.Add(1, b)
            layer_thicknesses.RemoveAt(0)
            layer_type_ary.RemoveAt(0)
        End If

        ' The bottom mask is handled the same way as the top; both mask entries are required,
        ' because sm_layers(1) and sm_layers(2) are read unconditionally later.
        If layer_type_ary.Item(layer_type_ary.Count - 1) = 3 Then
            'bottom soldermask layer
            sm_layer_thicknesses.Add(2, layer_thicknesses.Item(layer_thicknesses.Count - 1))
            b = New board_layer
            b.layer_number = 2
            b.thickness = layer_thicknesses.Item(layer_thicknesses.Count - 1)

            'If Use total board thickness is checked then we don't need to adjust for dielectric thicknesses.
            If use_total_board_thickness = False Then
                idf_thickness -= layer_thicknesses.Item(layer_thicknesses.Count - 1)
                'keep in mind this idf thickness is not modified yet to match the total board thickness.
            End If

            b.type = layer_type.solder_mask
            b.shapes = Nothing
            sm_layers.Add(2, b)
            layer_thicknesses.RemoveAt(layer_thicknesses.Count - 1)
            layer_type_ary.RemoveAt(layer_type_ary.Count - 1)

        End If

        'Here we combine map c layers and their thicknesses to the number convention used by the pcb
        'It becomes complicated because sometimes soldermask is a layer and sometimes it isn't

        layer_number = 1
        ' Conductors and dielectrics keep separate counters, so conductor n sits directly above
        ' dielectric n.
        C_layer_ctr = 1

        For i = 0 To layer_type_ary.Count - 1

            lyr_type = layer_type_ary.Item(i)
            layer_t = layer_thicknesses.Item(i)

            ' Keeps the thickness of the layer above a dielectric for its via entry; the value
            ' persists into later iterations until it is reassigned.
            If lyr_type = 3 And i >= 1 Then
                temp_t = layer_thicknesses.Item(i - 1)
            End If

            ' Adjacent entries of the same type are merged into one layer with their thicknesses
            ' summed, and i ends on the last merged entry; entries near the end of the list are
            ' not merged.
            If i < layer_type_ary.Count - 2 Then

                i += 1

                While layer_type_ary(i) = lyr_type

                    layer_t += layer_thicknesses(i)
                    i += 1

                End While

                i -= 1

            End If

            ' Thickness of the layer just below the dielectric, also kept for the via entry.
            If lyr_type = 3 And i <= layer_type_ary.Count - 2 Then
                sm_bottom_thick = layer_thicknesses.Item(i + 1)
            End If

            Select Case lyr_type

                Case 0
                    'conductor
                    c_layer_thicknesses.Add(C_layer_ctr, layer_t)
                    b = New board_layer
                    b.type = lyr_type
                    b.layer_number = C_layer_ctr
                    b.thickness = layer_t
                    b.shapes = Nothing
                    c_layers.Add(C_layer_ctr, b)
                    C_layer_ctr += 1

                Case 3
                    'dielectric
                    d_layer_thicknesses.Add(layer_number, layer_t)
                    b = New board_layer
                    b.type = lyr_type
                    b.layer_number = layer_number
                    b.thickness = layer_t
                    b.shapes = Nothing
                    d_layers.Add(layer_number, b)

                    'create a virtual layer also for the dielectric layer which addes the thickness of the above and below C layer
                    v = New board_layer
                    v.type = layer_type.via
                    v.layer_number = layer_number
                    ' Worked stack: mask 0.02, conductor 0.035, dielectric 1.5, conductor 0.035,
                    ' mask 0.02. Once the masks are stripped, the result is c_layers 1 and 2 of
                    ' 0.035, d_layers(1) of 1.5, and a via thickness of 1.5 + 0.035 + 0.035 =
                    ' 1.57.
                    v.thickness = layer_t + temp_t + sm_bottom_thick
                    v.shapes = Nothing
                    v_layers.Add(layer_number, v)

                    layer_number += 1

            End Select

        Next

        ' Uses LayerCount as the bottom conductor's key, so the conductor count found above must
        ' equal the document's layer count; the bottom copper extrudes in the flipped direction
        ' from the sketch plane.
        c_layers(num_layers).start_condition = start_condition.sketch_plane
        c_layers(num_layers).offset = 0
        c_layers(num_layers).flip_offset = False
        c_layers(num_layers).flip_extrusion = True

        sm_layers(2).start_condition = start_condition.sketch_plane
        sm_layers(2).offset = 0
        ' The bottom mask entry is given the copper plus mask thickness, and the ss value is 1.25
        ' times that.
        bottom_sm_thickness = c_layers(num_layers).thickness + sm_layer_thicknesses(2)
        bottom_ss_thickness = bottom_sm_thickness * 1.25
        sm_layers(2).thickness = bottom_sm_thickness
        sm_layers(2).flip_offset = False
        sm_layers(2).flip_extrusion = True

        tot_thick = 0

        ' Walks the dielectrics from the bottom upward, placing each at the running height
        ' tot_thick and then stacking the conductor that sits on top of it. Conductor 1, the top
        ' copper, is skipped here and placed after the loop.
        If num_layers > 2 Then 'calculation of tot thick for more than 2 layers

            For i = d_layers.Count To 1 Step -1

                d_layers(i).flip_extrusion = False
                d_layers(i).flip_offset = False
                d_layers(i).offset = tot_thick

                ' Only the bottom dielectric starts at the sketch plane; every one above it starts
                ' at its offset.
                If i = d_layers.Count Then
                    d_layers(i).start_condition = start_condition.sketch_plane
                Else
                    d_layers(i).start_condition = start_condition.offset
                End If

                'Virtual Shape Layers
                If i = d_layers.Count Then
                    ' The bottom via entry is offset by the bottom copper's thickness in the
                    ' flipped direction; higher via entries are lowered by the thickness of the
                    ' conductor beneath their dielectric.
                    v_layers(i).flip_offset = True
                    v_layers(i).offset = c_layers(i + 1).thickness
                Else
                    v_layers(i).flip_offset = False
                    v_layers(i).offset = tot_thick - c_layers(i + 1).thickness
                End If

                tot_thick += d_layers(i).thickness

                ' With the worked numbers for four conductors, the heights would run dielectric 3
                ' at 0, conductor 3 above it, then dielectric 2, and so on upward.
                If i <> 1 Then
                    c_layers(i).flip_extrusion = False
                    c_layers(i).flip_offset = False
                    c_layers(i).offset = tot_thick
                    c_layers(i).start_condition = start_condition.offset
                    tot_thick += c_layers(i).thickness

                End If

                v_layers(i).flip_extrusion = False
                v_layers(i).start_condition = start_condition.offset

            Next

        Else 'one layer of solder resist on top and bottom, and one layer of dielectric, and two layers of conductive 
            'in which case the board thickness is the dielectric thickness, from the bottom of top solder mask
            'to the top of the bottom soldermask

            d_layers(1).flip_extrusion = False
            d_layers(1).flip_offset = False
            d_layers(1).offset = 0
            d_layers(1).start_condition = start_condition.sketch_plane
            d_layers(1).thickness = d_layer_thicknesses(1)

            tot_thick += (d_layer_thicknesses(1))

            v_layers(1).flip_extrusion = False
            v_layers(1).flip_offset = True
            v_layers(1).offset = c_layers(2).thickness
            v_layers(1).start_condition = start_condition.offset
            ' In the two-conductor case the via entry spans the dielectric and both coppers; with
            ' the worked numbers this gives 1.57.
            v_layers(1).thickness = d_layer_thicknesses(1) + c_layers(1).thickness + c_layers(2).thickness

        End If

        If use_total_board_thickness = True Then
            ' The full stack total replaces the stacked height, so the top copper and top mask sit
            ' at the overall board thickness.
            tot_thick = idf_thickness
        End If

        ' The top copper and top mask both start at the final height; with the worked two-layer
        ' numbers that height is 1.5.
        c_layers(1).start_condition = start_condition.offset
        c_layers(1).offset = tot_thick
        c_layers(1).flip_offset = False
        c_layers(1).flip_extrusion = False

        sm_layers(1).start_condition = start_condition.offset
        sm_layers(1).offset = tot_thick
        ' The top mask entry is given the copper plus mask thickness, and the ss value is 1.25
        ' times that, mirroring the bottom.
        top_sm_thickness = c_layers(1).thickness + sm_layer_thicknesses(1)
        top_ss_thickness = top_sm_thickness * 1.25
        sm_layers(1).thickness = top_sm_thickness
        sm_layers(1).flip_offset = False
        sm_layers(1).flip_extrusion = False

        Diagnostics.Debug.Print(3)
        Diagnostics.Debug.Print(vbCrLf & vbCrLf)

        Diagnostics.Debug.Print("Layer Information:")
        Diagnostics.Debug.Print(vbCrLf & vbCrLf)

        Diagnostics.Debug.Print("Conductor Layers:")

        For Each kvp As KeyValuePair(Of Integer, board_layer) In c_layers
            b = kvp.Value
            Diagnostics.Debug.Print(vbCrLf)
            Diagnostics.Debug.Print("Layer Number: " & b.layer_number)
            Diagnostics.Debug.Print("Type: " & b.type)
            Diagnostics.Debug.Print("Thickness: " & b.thickness)
            Diagnostics.Debug.Print("Offset: " & b.offset)
            Diagnostics.Debug.Print("Start Condition: " & b.start_condition)
        Next

        Diagnostics.Debug.Print(vbCrLf & vbCrLf)

        Diagnostics.Debug.Print("Dielectric Layers:")

        For Each kvp As KeyValuePair(Of Integer, board_layer) In d_layers
            b = kvp.Value
            Diagnostics.Debug.Print(vbCrLf)
            Diagnostics.Debug.Print("Layer Number: " & b.layer_number)
            Diagnostics.Debug.Print("Type: " & b.type)
            Diagnostics.Debug.Print("Thickness: " & b.thickness)
            Diagnostics.Debug.Print("Offset: " & b.offset)
            Diagnostics.Debug.Print("Start Condition: " & b.start_condition)
        Next

        Diagnostics.Debug.Print(vbCrLf & vbCrLf)

        Diagnostics.Debug.Print("Solder Mask Layers:")

        For Each kvp As KeyValuePair(Of Integer, board_layer) In sm_layers
            b = kvp.Value
            Diagnostics.Debug.Print(vbCrLf)
            Diagnostics.Debug.Print("Layer Number: " & b.layer_number)
            Diagnostics.Debug.Print("Type: " & b.type)
            Diagnostics.Debug.Print("Thickness: " & b.thickness)
            Diagnostics.Debug.Print("Offset: " & b.offset)
            Diagnostics.Debug.Print("Start Condition: " & b.start_condition)
        Next

        Diagnostics.Debug.Print(vbCrLf & "Dielectric Layers:")
        Dim max_layer As Integer = -1000
        Dim min_layer As Integer = 1000

        For Each kvp As KeyValuePair(Of Integer, Double) In d_layer_thicknesses
            Diagnostics.Debug.Print(kvp.Key & ": " & kvp.Value)
            If kvp.Key > max_layer Then max_layer = kvp.Key
            If kvp.Key < min_layer Then min_layer = kvp.Key
        Next

        ' The lowest and highest dielectric numbers give the dielectrics next to the top and
        ' bottom copper; with a single dielectric both values are the same.
        top_dielectric_thickness = d_layer_thicknesses(min_layer)
        bottom_dielectric_thickness = d_layer_thicknesses(max_layer)

        Diagnostics.Debug.Print("top_dielectric_thickness: " & top_dielectric_thickness)
        Diagnostics.Debug.Print("bottom_dielectric_thickness: " & bottom_dielectric_thickness)

    End Sub


End Module
