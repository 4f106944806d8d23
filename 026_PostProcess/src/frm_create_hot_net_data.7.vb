Imports System.Text
Imports System.Runtime.InteropServices

Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit
Imports MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    Public Function get_rf_wall_mask(layer As Integer) As output_layer_mask
        lbl_status.Text = "Getting RF wall shapes . . ."
        Dim geo As Geometry
        Dim ugfx As UserLayerGfx
        Dim ugfxs As UserLayerGfxs
        Dim user_layer As UserLayer
        Dim gpts As Object
        Dim layer_name As String

        Dim prompt As String

        If layer = 1 Then
            prompt = "What userlayer are the top RF Wall shapes on?"
        Else
            prompt = "What userlayer are the bottom RF Wall shapes on?"
        End If

        ' Repeats until the name matches an existing user layer. The only exit from this loop is a
        ' layer being found.
        Do
            Try
                ' The form is made non-topmost so the input box can appear above it. It is set
                ' back once a valid layer name is given.
                TopMost = False
                layer_name = InputBox(prompt)
            Catch ex As Exception
                MsgBox("Whatever you entered did not work.  Try again.")
                Continue Do
            End Try

            user_layer = Nothing
            user_layer = pcbdoc.FindUserLayer(layer_name)

            If user_layer IsNot Nothing Then
                Exit Do
            End If

            MsgBox(layer_name & " is not a valid userlayer.  Try again.")
        Loop

        TopMost = True

        msk = mskeng.Masks.Add
        shps = msk.Shapes
        ' The new mask is emptied before the wall shapes are added to it.
        shps.Delete()

        ugfxs = pcbdoc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, layer_name, True)
        Dim tot As Integer = ugfxs.Count
        Dim ct As Integer = 0
        For Each ugfx In ugfxs
            geo = ugfx.Geometry
            gpts = geo(EPcbUnit.epcbUnitCurrent)
            ' Points run along the second dimension of the array, so the count is its upper bound
            ' plus one.
            Dim num_pts As Integer = UBound(gpts, 2) + 1
            ' Only closed outlines become mask shapes; open graphics are skipped.
            If geo.IsClosed Then
                shps.AddByPointsArray(num_pts, gpts, True, emeUnitCurrent)
            End If
            ct += 1
            ' Progress as a percentage of graphics processed, e.g. 3 of 12 gives 25. With no
            ' graphics the loop never runs, so there is no division by zero.
            pb_status.Value = Int((ct / tot) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        '-- Unite everything together and fill all of the small voids caused by partial circles in multiple parts.

        msk.BooleanOp(emeBooleanOpOR, msk)
        msk.BooleanOp(emeBooleanOpOR, msk)

        oversize = 0.0#
        oversize = calculate_oversize_factor_by_currentunit(oversize)

        Dim zz As Integer = 1
        Dim zy As Integer = 2

        Dim outlm As New output_layer_mask
        outlm.layer = layer
        outlm.mask = msk
        outlm.name = "rf" & layer
        outlm.nets = Nothing
        outlm.type = layer_type.RF_wall
        Return outlm
    End Function

    Public Sub load_copper_layer_shapes(layer As Integer)
        Dim net_tracks As Traces
        Dim net_track As MGCPCB.Trace
        Dim net_tracks_list As New List(Of MGCPCB.Trace)
        Dim all_nets As Nets
        Dim cur_net As Net
        Dim net_vias As Vias
        Dim net_via As Via
        Dim net_pads As Pads
        Dim net_pad As Pad
        Dim net_pins As Pins
        Dim net_pin As Pin
        Dim num_english_chars As Integer
        Dim net_name As String
        Dim plane_shapes As PlaneShapes
        Dim plane_shape As PlaneShape
        Dim gen_plane As GeneratedPlane
        Dim gen_planes As GeneratedPlanes
        Dim actual_plane_shapes As ActualPlaneShapes
        Dim actual_plane_shape As ActualPlaneShape
        Dim net_geos As Geometries
        Dim g As Geometry
        Dim tie_leg As TieLeg
        Dim tie_legs As TieLegs
        Dim ca As ConductiveArea
        Dim cas As ConductiveAreas
        Dim fids As Fiducials
        Dim fid As Fiducial
        Dim widtho2 As Double
        Dim geo As Geometry
        Dim geos As Geometries
        Dim ict As New Text.StringBuilder
        Dim sText As Text.StringBuilder = New Text.StringBuilder
        Dim p1 As Object
        Dim p2 As Object
        Dim shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps1 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim msk1 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps2 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim msk2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim collOfLayers As New List(Of String)
        Dim AddPolygon As Boolean
        Dim layer_teardrops As Teardrops
        Dim cur_teardrop As Teardrop
        Dim teardrop_list As New List(Of Teardrop)
        Dim val As Object
        Dim net_shapes As New Dictionary(Of String, List(Of Object))
        Dim layer_shape_list As New List(Of Object)

        '-- Get ALL nets in the design.
        all_nets = pcbdoc.Nets(EPcbSelectionType.epcbSelectAll, True, "*")
        ' Teardrops are regrouped per net for this layer only. The list is fetched by reference,
        ' so the reassignment stores the same list back.
        net_teardrops.Clear()
        layer_teardrops = pcbdoc.Teardrops(EPcbSelectionType.epcbSelectAll, layer)
        For Each cur_teardrop In layer_teardrops
            If Not net_teardrops.ContainsKey(cur_teardrop.Net.Name) Then
                teardrop_list = New List(Of Teardrop)
                teardrop_list.Add(cur_teardrop)
                net_teardrops.Add(cur_teardrop.Net.Name, teardrop_list)
            Else
                teardrop_list = net_teardrops(cur_teardrop.Net.Name)
                teardrop_list.Add(cur_teardrop)
                net_teardrops(cur_teardrop.Net.Name) = teardrop_list
            End If
        Next

        lbl_status.Text = "Getting copper layer shapes for layer " & layer & "  . . ."
        Debug.Print("IN load_copper_layer_shapes for layer " & layer & "  . . .")

        msk = mskeng.Masks.Add
        shps = msk.Shapes
        msk1 = mskeng.Masks.Add
        shps1 = msk1.Shapes
        msk2 = mskeng.Masks.Add
        shps2 = msk2.Shapes

        If layer = 1 Then
            net_masks_top.Clear()
        Else
            net_masks_bottom.Clear()
        End If

        Dim nets_ct As Integer = all_nets.Count
        Dim net_ct As Integer = 0


        net_shapes = Nothing
        net_shapes = New Dictionary(Of String, List(Of Object))

        Dim file_num As Integer = 1
        For Each cur_net In all_nets
            ' A later net with the same name replaces the stored mask, while net_shapes below
            ' keeps the first list for that name.
            msk = get_net_layer_mask(cur_net, layer)

            If layer = 1 Then
                If Not net_masks_top.ContainsKey(cur_net.Name) Then
                    net_masks_top.Add(cur_net.Name, msk)
                Else
                    net_masks_top(cur_net.Name) = msk
                End If
            Else
                If Not net_masks_bottom.ContainsKey(cur_net.Name) Then
                    net_masks_bottom.Add(cur_net.Name, msk)
                Else
                    net_masks_bottom(cur_net.Name) = msk
                End If
            End If

            layer_shape_list = New List(Of Object)
            ' Stores each shape's point array in the current unit, one list per net.
            For Each shp In msk.Shapes
                val = shp(emeUnitCurrent)
                layer_shape_list.Add(val)
            Next
            net_name = cur_net.Name
            If Not net_shapes.ContainsKey(net_name) Then
                net_shapes.Add(net_name, layer_shape_list)
            End If
            layer_shape_list = Nothing
        Next

        ' Layer 1 fills the top collections; any other layer number fills the bottom ones.
        If layer = 1 Then
            copper_shapes_top = Nothing
            copper_shapes_top = net_shapes
        Else
            copper_shapes_bottom = Nothing
            copper_shapes_bottom = net_shapes
        End If
        net_shapes = Nothing

        shps = Nothing
        msk = Nothing
    End Sub

    Public Function divide_and_conquer_starter(msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask) As Boolean
        Dim extrusion_failure As extrusion_failure
        Dim active_view As MGCPCB.View
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim ovs As Double

        ovs = min_mask_dim

        lbl_status.Text = "In the Divide and Conquer process . . ."
        System.Windows.Forms.Application.DoEvents()

        ' Cleared before the recursion so only failures from this run are reviewed.
        extrusion_failures.Clear()
        divide_and_conquer(msk)

        lbl_status.Text = "Reviewing " & extrusion_failures.Count & " Divide and Conquer extrusion failures . . ."
        System.Windows.Forms.Application.DoEvents()

        active_view = pcbdoc.ActiveView
        Dim response As Boolean

        For Each extrusion_failure In extrusion_failures

            ' Zooms to a square 2 * min_mask_dim wide, centred on the failure midpoint.
            x1 = extrusion_failure.x - ovs
            x2 = extrusion_failure.x + ovs
            y1 = extrusion_failure.y - ovs
            y2 = extrusion_failure.y + ovs

            active_view.SetExtents(x1, y1, x2, y2, pcbdoc.CurrentUnit)
            ' Each failure is drawn in its own transaction, so the Undo below removes only that
            ' drawing when the designer answers No.
            If pcbdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                Dim ptary_list As List(Of Object) = extrusion_failure.ptary_list
                Dim gpts As Object
                For Each gpts In ptary_list
                    draw_ptary(gpts, draw_mask_mode.a22)
                Next
                pcbdoc.TransactionEnd(True)
            End If

            If MsgBox("Do you want to keep the drawn mask at this location?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                pcbapp.Gui.ProcessCommand("Undo", True)
            End If
        Next

        lbl_status.Text = "Divide and Conquer is complete."
        System.Windows.Forms.Application.DoEvents()

        Return response
    End Function


    ' min_mask_dim Is the smallest dimension that extrusions can be made
    Public Sub divide_and_conquer(msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
        Dim x As Double
        Dim y As Double
        Dim x_s As Double
        Dim y_s As Double
        Dim mask_1 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim mask_2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk0 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim me_extents As mask_extents
        Dim position As pt2
        Dim extrusion_failure As extrusion_failure
        Dim layer As board_layer
        Dim msk1 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shapes_pts_list As New List(Of Object)

        ' Layer thickness is one mil expressed in the current unit: 1 mil = 0.001 in = 0.0254 mm =
        ' 25.4 um. Any other unit leaves it at 0.
        Dim sw_units As Double
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                sw_units = 1      'mils 
            Case EPcbUnit.epcbUnitInch
                sw_units = 0.001  'inches 
            Case EPcbUnit.epcbUnitMM
                sw_units = 0.0254  'milimeters 
            Case EPcbUnit.epcbUnitUM
                sw_units = 25.4  'microns
        End Select

        Dim sDir As String = support_docs_path

        mask_1 = mskeng.Masks.Add
        mask_2 = mskeng.Masks.Add

        '-- get the mask dxfstr for each "connector" of the multi_layer object.
        Dim mask_dxfstr As Text.StringBuilder = get_dxfstr_for_mask(msk)

        layer = New board_layer
        layer.type = layer_type.conductor
        layer.layer_number = 1
        layer.thickness = sw_units
        layer.color = get_random_color()
        layer.offset = 0
        layer.flip_offset = False
        layer.flip_extrusion = False
        layer.start_condition = start_condition.sketch_plane
        layer.nets = Nothing
        layer.dxfstr = mask_dxfstr

        mask_test_ct += 1

        ' Counts below 10 get a leading zero. For example, 7 gives mask_test_1_07.dxf and 12 gives
        ' mask_test_1_12.dxf.
        If mask_test_ct < 10 Then
            layer.dxf_file = sDir & "mask_test_" & layer.layer_number & "_0" & mask_test_ct & ".dxf"
        Else
            layer.dxf_file = sDir & "mask_test_" & layer.layer_number & "_" & mask_test_ct & ".dxf"
        End If

        layer.sw_part_file = sDir & "mask_test.SLDPRT"
        layer.name = "MASK TEST"

        Dim shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim shp1 As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim val As Object
        Dim val1 As Object

        ' A failed extrusion is drawn on A22 for review, then split and retried. Success ends this
        ' branch of the recursion.
        If Not create_solidworks_part_from_board_layer_object(layer) Then
            Debug.Print(vbCrLf & vbCrLf & "-----------------------------------------------------------------------------------------------------")
            Debug.Print("create_solidworks_part_from_board_layer_object FAILED. We will now split the current mask in two and try again.")

            clear_user_layer("a22", pcbdoc)
            draw_mask(msk, draw_mask_mode.a22)
            MessageBox.Show(Me, "Failed mask was drawn on layer A22:", "Divide and Conquer", MessageBoxButtons.OK, MessageBoxIcon.Information)

            me_extents = get_mask_extents(msk)
            x = me_extents.x
            y = me_extents.y

            ' Recursion stops here. Once either unpadded span is below min_mask_dim, the mask is
            ' recorded as a failure instead of being split again.
            If x < min_mask_dim Or y < min_mask_dim Then
                '-- This mask is too small to be drawn currently.
                '-- Record it as an extrusion failure and bail!!!

                '-- "extrusion_failure" is a structure used to hold the following data:
                '-- x coordinate; y coordinate; list of points arrays.
                msk1 = Nothing
                ' The shapes are copied into a fresh mask, and the recorded point arrays are read
                ' from it rather than from msk.
                msk1 = mskeng.Masks.Add

                msk1.Shapes.AddByMask(msk, True)

                shapes_pts_list.Clear()
                For Each shp In msk1.Shapes
                    val = shp(emeUnitCurrent)
                    shapes_pts_list.Add(val)
                Next

                position = get_midpoint_of_mask_extents(me_extents)

                extrusion_failure = New extrusion_failure
                extrusion_failure.x = position.x
                extrusion_failure.y = position.y
                extrusion_failure.ptary_list = shapes_pts_list

                extrusion_failures.Add(extrusion_failure)
                Debug.Print(vbCrLf & vbCrLf & "-----------------------------------------------------------------------------------------------------")
                Debug.Print("Printing list of Extrusion Failure coordinates currently in extrusion_failures:")
                For Each extrusion_failure In extrusion_failures
                    Debug.Print(extrusion_failure.x & vbTab & extrusion_failure.y)
                Next
                Debug.Print(vbCrLf & vbCrLf & "-----------------------------------------------------------------------------------------------------")
                Exit Sub
            End If

            mask_1.Clear()
            mask_2.Clear()

            ' Splits across the longer side. A square mask, where x equals y, is split into top
            ' and bottom.
            If x > y Then
                mask_1.Shapes.AddByMask(msk, True)
                mask_2.Shapes.AddByMask(msk, True)
                mask_1 = get_left_half_mask(mask_1, me_extents)
                mask_2 = get_right_half_mask(mask_2, me_extents)
            Else
                mask_1.Shapes.AddByMask(msk, True)
                mask_2.Shapes.AddByMask(msk, True)
                mask_1 = get_top_half_mask(mask_1, me_extents)
                mask_2 = get_bottom_half_mask(msk, me_extents) '-- Taken from the original mask so that the top and bottom halves have equal heights.
            End If

            ' Scans the engine's masks from last to first and removes the first one whose first
            ' shape starts at the same point as msk, so the mask just split is dropped from the
            ' engine. x and y are reused here for that point; the spans are no longer needed once
            ' the split direction is chosen.
            For msk_ct As Integer = mskeng.Masks.Count To 1 Step -1
                msk0 = mskeng.Masks.Item(msk_ct)
                For Each shp1 In msk0.Shapes
                    val1 = shp1(emeUnitCurrent)
                    x_s = val1(0, 0)
                    y_s = val1(1, 0)
                    Exit For
                Next
                For Each shp In msk.Shapes
                    val = shp(emeUnitCurrent)
                    x = val(0, 0)
                    y = val(1, 0)
                    Exit For
                Next
                If x = x_s And y = y_s Then
                    mskeng.Masks.Remove(msk_ct)
                    Exit For
                End If
            Next
            ' Both layers are cleared first so each shows only the current pair of halves.
            clear_user_layer("a22", pcbdoc)
            clear_user_layer("ARX_SANDBOX", pcbdoc)
            draw_mask(mask_1, draw_mask_mode.a22)
            draw_mask(mask_2, draw_mask_mode.ARX_SANDBOX)
            MessageBox.Show(Me, "Review the masks drawn on a22 and ARX_SANDBOX layers", "Divide and Conquer", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' mask_1 is fully processed, including its own splits and prompts, before mask_2
            ' starts.
            divide_and_conquer(mask_1)
            divide_and_conquer(mask_2)
        Else
            MessageBox.Show(Me, "create_solidworks_part_from_board_layer_object succeeded", "Divide and Conquer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        layer = Nothing
    End Sub


    ''' <summary>
    ''' The padding is equal on both sides, so this matches mx and my. For extents -10 to 210 it
    ''' gives 220 / 2 - 10 = 100.
    ''' </summary>
    Public Function get_midpoint_of_mask_extents(m_e As mask_extents) As pt2
        Dim pt As New pt2
        pt.x = (m_e.maxx - m_e.minx) / 2 + m_e.minx
        pt.y = (m_e.maxy - m_e.miny) / 2 + m_e.miny
        Return pt
    End Function


    Public Function get_dxfstr_for_mask_old(msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask) As System.Text.StringBuilder
        Dim shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim val As Object
        Dim shapes_pts_list As New List(Of Object)
        Dim layername As String = "mask_extrusion"
        For Each shp In msk.Shapes
            val = shp(emeUnitCurrent)
            shapes_pts_list.Add(val)
        Next

        Dim dxfstr As New Text.StringBuilder
        dxfstr = start_dxf(layername)

        For Each val In shapes_pts_list
            val = check_pointsarray(val)
            ' Shapes with two points or fewer are skipped, since they enclose no area.
            If UBound(val, 2) + 1 > 2 Then
                dxfstr.Append(convert_shape_to_dxf_entity(val, layername))
            End If
        Next
        dxfstr.Append(end_dxf())
        Return dxfstr
    End Function


    Public Function get_dxfstr_for_mask(msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask) As System.Text.StringBuilder
        Dim shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim val As Object
        Dim shapes_pts_list As New List(Of Object)
        Dim layername As String = "1"
        Dim dxfstr As New Text.StringBuilder
        dxfstr = start_dxf(layername)
        Dim num_points As Integer


        ' Every shape is written regardless of point count, unlike get_dxfstr_for_mask_old, which
        ' skips shapes of two points or fewer.
        Dim max_idx_shapes As Integer = msk.Shapes.Count
        Dim cur_idx_shapes As Integer = 0

        For Each shp In msk.Shapes
            val = shp(emeUnitCurrent)
            val = check_pointsarray(val)
            num_points = UBound(val, 2) + 1
            dxfstr.Append(convert_shape_to_dxf_entity(val, layername))

            cur_idx_shapes += 1

            ' Progress as a percentage of shapes converted. An empty mask never enters the loop,
            ' so the zero count is never divided by.
            pb_status.Value = Int((cur_idx_shapes / max_idx_shapes) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        dxfstr.Append(end_dxf())
        Return dxfstr
    End Function


    Public Function get_mask_extents(msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask) As mask_extents
        Dim shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim val As Object
        Dim ct As Integer
        Dim m_e As New mask_extents

        ' Sentinels seeded far outside any board coordinate. A mask with no shapes leaves them in
        ' place, so x and y come out negative.
        Dim maxx As Double = -100000000000.0
        Dim minx As Double = 100000000000.0
        Dim maxy As Double = -100000000000.0
        Dim miny As Double = 100000000000.0
        Dim xx As Double
        Dim yy As Double
        Dim mx As Double
        Dim mid_y As Double
        Dim ovs As Double

        For Each shp In msk.Shapes
            val = shp(emeUnitCurrent)
            For ct = 0 To UBound(val, 2)
                If val(0, ct) > maxx Then maxx = val(0, ct)
                If val(0, ct) < minx Then minx = val(0, ct)
                If val(1, ct) > maxy Then maxy = val(1, ct)
                If val(1, ct) < miny Then miny = val(1, ct)
            Next
        Next
        xx = maxx - minx
        yy = maxy - miny
        mx = (maxx + minx) / 2
        mid_y = (maxy + miny) / 2
        ' Padding is one twentieth of the longer span on every side. For shapes spanning x 0 to
        ' 200 and y 0 to 50, ovs is 10 and the extents become -10 to 210 by -10 to 60, while x and
        ' y stay at the unpadded 200 and 50.
        If xx > yy Then
            ovs = xx / 20
        Else
            ovs = yy / 20
        End If
        maxx = maxx + ovs
        minx = minx - ovs
        maxy = maxy + ovs
        miny = miny - ovs
        m_e.maxx = maxx
        m_e.maxy = maxy
        m_e.minx = minx
        m_e.miny = miny
        m_e.mx = mx
        m_e.my = mid_y
        m_e.ovs = ovs
        m_e.x = xx
        m_e.y = yy
        Return m_e
    End Function

End Class
