' Builds shield walls as mask-engine geometry and places them in the PCB design.
' add_wall_for_shield_around_board_outline turns the board outline and the route border into inner
' bands, adds screw-mount bosses, and smooths the shapes. It then trims them with outer rings and
' clear shapes, optionally removes the chassis net's traces, and passes the two results to the
' placement routines. place_shapes_for_touch_shields writes one mask as tagged conductive areas
' and placement obstructs on the layer chosen by shield_side, then cuts each hole into the solid
' that owns it. Both methods read form state such as doc, mskeng, shield_side, smoothing_factor
' and the combo boxes.
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Boss diameter and cutout-to-soldermask clearance are read with CDbl for every closed boss
    ''' graphic, so non-numeric text raises an exception at that point.
    ''' </summary>
    Private WithEvents txt_screw_mount_boss_diameter As TextBox
    Private WithEvents txt_cutout_to_sm_clearance As TextBox
    ''' <summary>
    ''' Status label, written once the whole wall has been placed.
    ''' </summary>
    Public WithEvents lbl_status As Label

    ''' <summary>
    ''' make a layer of cutout masks
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub add_wall_for_shield_around_board_outline()
        Dim j As Integer, jj As Integer
        Dim uls As UserLayerGfxs
        Dim total_points As Integer
        Dim node As UserLayerGfx
        Dim geom As Geometry
        Dim ppt As Object
        Dim bo As BoardOutline
        Dim wall_thickness As Double
        Dim rb As RouteBorder
        Dim wall_oversize As Double
        Dim shp3 As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim ULayer As UserLayer
        Dim net As Net

        Dim shield_island As New Point2D

        ' The chassis net is looked up by name from the combo box. If it is missing, the method
        ' ends before the mask engine is created, so the design is left unchanged.
        net = doc.FindNet(cbo_select_chassis_net.Text)

        If net Is Nothing Then
            MsgBox("the selected net can't be found in this design." & vbCrLf & vbCrLf & "Exiting now.")
            Exit Sub
        End If

        Debug.Print(1)

        mskeng = Nothing

        ' A fresh engine is created on each run. Its resolution is 1 nm and its unit is the
        ' document's current unit, so every points array and distance below is in that unit.
        mskeng = CreateObject("MGCPCBEngines.MaskEngine")
        mskeng.Resolution = EMaskEngineResolutionUnit.emeResolutionUnit1nm
        mskeng.CurrentUnit = doc.CurrentUnit

        wall_thickness = wall_thickness_ext
        ' Half the wall thickness is the step size used by all the smoothing loops below.
        wall_oversize = wall_thickness / 2.0

        ' m1, m2, m5 and m6 start from the board outline, m3 and m4 from the route border, and m7
        ' holds clear shapes. m8 later holds a grown copy of m5.
        Dim m1 As Mask = mskeng.Masks.Add
        Dim m2 As Mask = mskeng.Masks.Add
        Dim m3 As Mask = mskeng.Masks.Add
        Dim m4 As Mask = mskeng.Masks.Add
        Dim m5 As Mask = mskeng.Masks.Add
        Dim m6 As Mask = mskeng.Masks.Add
        Dim m8 As Mask = mskeng.Masks.Add
        Dim m7 As Mask = mskeng.Masks.Add

        ULayer = Nothing
        ULayer = doc.FindUserLayer(cbo_rf_walls_clear_userlayer.Text)
        If ULayer IsNot Nothing Then
            ' Only closed graphics on the clear layer go into m7. Open ones are deleted from the
            ' design itself, not just skipped. If the layer is not found, m7 stays empty and
            ' nothing is cleared later.
            uls = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, (cbo_rf_walls_clear_userlayer.Text), True)

            For Each node In uls
                geom = node.Geometry
                If geom.IsClosed Then
                    ppt = geom.PointsArray(EPcbUnit.epcbUnitCurrent)
                    ' The points array is 2 by N, with X in row 0 and Y in row 1. UBound over
                    ' dimension 2, plus one, gives the point count.
                    total_points = (UBound(ppt, 2) + 1)
                    m7.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
                Else
                    node.Delete()
                End If
            Next

        End If

        Debug.Print(2)
        bo = doc.BoardOutline
        geom = bo.Geometry
        ppt = geom.PointsArray(EPcbUnit.epcbUnitCurrent)
        total_points = (UBound(ppt, 2) + 1)
        ' The same outline is loaded into four masks because each one is then changed
        ' independently.
        m1.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
        m2.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
        m6.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
        m5.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)

        rb = doc.RouteBorder
        geom = rb.Geometry
        ppt = geom.PointsArray(EPcbUnit.epcbUnitCurrent)
        total_points = (UBound(ppt, 2) + 1)
        m3.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
        m4.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)

        Debug.Print(3)
        ' Growing the outline by the wall thickness and subtracting the original leaves a ring of
        ' that width just outside the board outline. m4 becomes the same kind of ring outside the
        ' route border. Both rings are used at the end to trim growth past the edges.
        m2.Oversize(wall_thickness_ext, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        m2.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m1)

        m4.Oversize(wall_thickness_ext, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        m4.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m3)

        ' m5 moves inward by wall thickness plus soldermask clearance. For example, 2 and 0.1 put
        ' its edge 2.1 inside the outline.
        m5.Oversize(-wall_thickness_ext - soldermask_clearance, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

        ' Smoothing grows the mask jj times by wall_oversize, then shrinks it 2*jj times by
        ' wall_oversize/2, counting the final step after the second loop. The net change is zero.
        ' For example, smoothing_factor 2 with wall 1 gives +0.5+0.5, then -0.25 three times and
        ' -0.25 once. With smoothing_factor 0 neither loop runs, but the final step still shrinks
        ' the mask by 0.25.
        jj = smoothing_factor
        For j = 1 To jj Step 1
            m5.Oversize(wall_oversize, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m5.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m5)
            m5.AbsorbHoles()
        Next

        For j = 1 To (2 * jj - 1) Step 1
            m5.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m5.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m5)
            m5.AbsorbHoles()
        Next

        m5.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        ' Subtracting the inner area leaves a band along the inside of each edge, as wide as the
        ' wall plus the soldermask clearance. m1 follows the board outline and m3 the route
        ' border.
        m1.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m5)
        m3.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m5)
        ' m8 is m5 grown back out by the soldermask clearance, so m6 becomes a band exactly one
        ' wall thickness wide.
        m8.Shapes.AddByMask(m5, True)
        m8.Oversize(soldermask_clearance, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        m6.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m8)

        Debug.Print(4)

        ULayer = Nothing
        ' Bosses come from every graphic on the named user layer. If that layer does not exist,
        ' they come from the currently selected user-layer graphics on any layer.
        ULayer = doc.FindUserLayer(cbo_external_walls_boss_source.Text)
        If ULayer IsNot Nothing Then
            uls = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, (cbo_external_walls_boss_source.Text), True)
        Else
            uls = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)
        End If

        For Each node In uls
            geom = node.Geometry
            ppt = geom.PointsArray(EPcbUnit.epcbUnitCurrent)
            total_points = UBound(ppt, 2) + 1
            If geom.IsCircle Or geom.IsClosed Then
                ' A closed graphic is replaced by a circle centred on its second point (index 1).
                ' The radius is half the boss diameter plus the clearance, so 3 and 0.2 give 1.7.
                ' Open graphics become a path at their own line width. Bosses go into m1 and m3
                ' only, not m6.
                ppt = app.Utility.CreateCircleXYR(ppt(0, 1), ppt(1, 1), CDbl(txt_screw_mount_boss_diameter.Text) / 2 + CDbl(txt_cutout_to_sm_clearance.Text))
                total_points = UBound(ppt, 2) + 1
                m1.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
                m3.Shapes.AddByPointsArray(total_points, ppt, True, EMaskEngineUnit.emeUnitCurrent)
            Else
                m1.Shapes.AddByPath(total_points, ppt, geom.LineWidth(EPcbUnit.epcbUnitCurrent), True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
                m3.Shapes.AddByPath(total_points, ppt, geom.LineWidth(EPcbUnit.epcbUnitCurrent), True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            End If
        Next

        Debug.Print(5)
        ' The same grow-then-shrink smoothing as for m5, without absorbing holes, is applied to
        ' m1, m3 and m6 so that the bosses blend into the bands.
        jj = smoothing_factor
        For j = 1 To jj Step 1
            m1.Oversize(wall_oversize, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m1.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m1)
        Next
        For j = 1 To (2 * jj - 1) Step 1
            m1.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m1.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m1)
        Next
        m1.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

        jj = smoothing_factor
        For j = 1 To jj Step 1
            m3.Oversize(wall_oversize, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m3.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m3)
        Next
        For j = 1 To (2 * jj - 1) Step 1
            m3.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m3.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m3)
        Next
        m3.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

        jj = smoothing_factor
        For j = 1 To jj Step 1
            m6.Oversize(wall_oversize, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m6.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m6)
        Next
        For j = 1 To (2 * jj - 1) Step 1
            m6.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            m6.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, m6)
        Next
        m6.Oversize(-wall_oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

        Debug.Print(6)
        ' The outer rings cut away anything that smoothing or bosses pushed past the outline or
        ' route border. The clear-layer shapes in m7 are then removed from both results.
        m1.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m2)

        m3.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m4)

        m6.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m2)

        m3.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m7)

        m1.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m7)

        Dim mask_of_net_traces As Mask = mskeng.Masks.Add
        Dim mask_of_layer_traces As Mask = mskeng.Masks.Add

        Debug.Print(7)


        ' shield_side 0 works on layer 1 and 1 on the last layer (doc.LayerCount). Any other value
        ' places nothing, although the masks are already built. The engine-level BooleanOp returns
        ' a new mask, which replaces m1 or m3. m1 goes to the soldermask placement and m3 to the
        ' copper placement.
        Select Case shield_side 'layer side selection

            Case Is = 0
                If trace_removal Then
                    mask_of_net_traces = get_traces_mask(mask_of_net_traces, 1, net) 'top side layer
                    m1 = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m1, mask_of_net_traces)
                    m3 = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m3, mask_of_net_traces)
                End If
                place_sm_shapes_for_touch_shields(m1, net)
                place_shapes_for_touch_shields(m3, net)

            Case Is = 1
                If trace_removal Then
                    mask_of_layer_traces = get_traces_mask(mask_of_layer_traces, doc.LayerCount, net) 'bottom side layer
                    m1 = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m1, mask_of_layer_traces)
                    m3 = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, m3, mask_of_layer_traces)
                End If
                place_sm_shapes_for_touch_shields(m1, net)
                place_shapes_for_touch_shields(m3, net)

        End Select

        Debug.Print("done")

        ' The engine and mask references are released. DoEvents lets the form repaint the status
        ' text before the method returns.
        mskeng = Nothing
        msk = Nothing
        shp3 = Nothing
        shps = Nothing
        m5 = Nothing
        m1 = Nothing
        m3 = Nothing
        Debug.Print("done with make_wall_with_board_outline")

        lbl_status.Text = "Done adding wall for shield around board outline."
        System.Windows.Forms.Application.DoEvents()

    End Sub


    ''' <summary>
    ''' Place both the soldermask/cutouts using the passed mask and mask the solid copper shapes with the same but deflate the clearance cutouts
    ''' </summary>
    ''' <remarks></remarks>
    Sub place_shapes_for_touch_shields(mask As Mask, net As Net)

        Dim pd1 As PlacementObstruct
        Dim pc1 As ConductorLayerGfx
        Dim pd_points_array As Object
        Dim total_points As Integer
        Dim shp3 As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim propname As String = "SHIELDS"
        Dim propval As String = "True"
        Dim s As String
        Dim ss As Integer
        Dim placed_areas As New List(Of Object)
        Dim placed_obstructs As New List(Of Object)
        Dim k As Integer

        ' All placement runs in one transaction with DRC off. If TransactionStart returns False,
        ' nothing is placed. Every area and obstruct is tagged SHIELDS=True.
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then

            Select Case shield_side 'layer side selection

                Case Is = 0
                    ' The first pass places only solid shapes, so every possible owner already
                    ' exists when holes are handled in the second pass. placed_areas and
                    ' placed_obstructs are appended together, so the same index pairs an area with
                    ' its obstruct.
                    For Each shp3 In mask.Shapes
                        pd_points_array = (shp3(EMaskEngineUnit.emeUnitCurrent))
                        total_points = UBound(pd_points_array, 2) + 1
                        If shp3.Solid Then
                            pc1 = doc.PutConductiveArea(1, net, total_points, pd_points_array, Nothing, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent)
                            pc1.PutProperty(propname, propval)
                            ' The obstruct reuses the solid's points, so each area has an obstruct
                            ' of identical outline.
                            pd1 = doc.PutPlacementObstruct(1, 0.0, total_points, pd_points_array, 0.0, Nothing, EPcbUnit.epcbUnitCurrent)
                            pd1.PutProperty(propname, propval)
                            placed_areas.Add(pc1)
                            placed_obstructs.Add(pd1)
                        End If
                    Next

                    'now deflate clearance cutouts for remaining copper shapes on this layer
                    For Each shp3 In mask.Shapes
                        pd_points_array = (shp3(EMaskEngineUnit.emeUnitCurrent))
                        If shp3.Solid Then

                        Else
                            ' Every hole shape is cut into the area and obstruct of the solid that
                            ' holds it. A failing cutout is reported and skipped, and the
                            ' transaction is still committed.
                            Try
                                ' hole_owner returns an index into placed_areas, and the same hole
                                ' is cut into both the area and the obstruct at that index.
                                k = hole_owner(placed_areas, pd_points_array)
                                pc1 = placed_areas(k)
                                pd1 = placed_obstructs(k)
                                pc1.Geometry.PutCutout(pd_points_array, EPcbUnit.epcbUnitCurrent)
                                pd1.Geometry.PutCutout(pd_points_array, EPcbUnit.epcbUnitCurrent)
                            Catch ex As Exception
                                MsgBox("There is a bad geometry trying to make a cutout in the Soldermask on the top side of the board.", MsgBoxStyle.SystemModal)
                            End Try
                        End If
                    Next

                Case Is = 1

                    For Each shp3 In mask.Shapes
                        pd_points_array = (shp3(EMaskEngineUnit.emeUnitCurrent))
                        total_points = (UBound(pd_points_array, 2) + 1)
                        If shp3.Solid Then
                            ' This mirrors the top branch on the last layer, using 512 as the
                            ' obstruct's layer argument.
                            pc1 = doc.PutConductiveArea(doc.LayerCount, net, total_points, pd_points_array, Nothing, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent)
                            pc1.PutProperty(propname, propval)
                            pd1 = doc.PutPlacementObstruct(512, 0.0, total_points, pd_points_array, 0.0, Nothing, EPcbUnit.epcbUnitCurrent)
                            pd1.PutProperty(propname, propval)
                            placed_areas.Add(pc1)
                            placed_obstructs.Add(pd1)
                        End If
                    Next

                    'now deflate clearance cutouts for remaining copper shapes on this layer
                    For Each shp3 In mask.Shapes
                        pd_points_array = (shp3(EMaskEngineUnit.emeUnitCurrent))
                        If shp3.Solid Then

                        Else

                            Try
                                k = hole_owner(placed_areas, pd_points_array)
                                pc1 = placed_areas(k)
                                pd1 = placed_obstructs(k)
                                pc1.Geometry.PutCutout(pd_points_array, EPcbUnit.epcbUnitCurrent)
                                pd1.Geometry.PutCutout(pd_points_array, EPcbUnit.epcbUnitCurrent)
                            Catch ex As Exception
                                ' The message lists each point's X and Y, one line per point. The
                                ' clipboard receives this text before the closing note is
                                ' appended, so it holds only the geometry.
                                s = "There is a bad geometry trying to make a cutout in the Soldermask on the bottom side of the board." & vbCrLf & vbCrLf

                                s += "Here is a list of the points in the geometry; you may be able to figure out the problem by looking at CLEAR shapes in this area:" & vbCrLf & vbCrLf
                                For ss = 0 To UBound(pd_points_array, 2)
                                    s += "X: " & pd_points_array(0, ss) & vbTab & "Y: " & pd_points_array(1, ss) & vbCrLf
                                Next

                                My.Computer.Clipboard.SetText(s)

                                s += vbCrLf & vbCrLf & "This information has been copied to the Clipboard. You can paste it somewhere else for further review."
                                MsgBox(s, MsgBoxStyle.SystemModal)
                            End Try

                        End If
                    Next

            End Select

            ' The transaction is committed after both passes, even when some cutouts failed.
            doc.TransactionEnd(True)

        End If

    End Sub

End Class
