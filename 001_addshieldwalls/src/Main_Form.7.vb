Imports MGCPCB
Imports System.Runtime.InteropServices.Marshal
Imports System.Environment
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports Microsoft.Win32
Imports MASKENGINEAUTOMATIONCONTROLLERLib  'Needed to set up early binding for Mask Engine


Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private WithEvents PollTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' For each board side, cuts the clear user-layer geometry out of every area carrying the
    ''' SHIELDS property. The shapes cut from conductive areas are collected in a mask, grown, and
    ''' then cut from that side's RF walls layer.
    ''' </summary>
    Public Sub clear_shield_areas()

        'Set up the Mask Engine.  Default to 10nm resolution and set the unit to the active unit of the document.
        Try
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")
            mskeng.Resolution = EMaskEngineResolutionUnit.emeResolutionUnit10nm
            ' The mask unit must match the document unit, because point arrays are read with
            ' epcbUnitCurrent and fed straight into the mask.
            mskeng.CurrentUnit = doc.CurrentUnit
        Catch ex As Exception
            Try
                ' If the plain ProgID fails, a ProgID with prog_id appended is tried. If that
                ' fails too, the first error's message is reported and End stops the whole
                ' application, so nothing below runs without a mask engine.
                mskeng = CreateObject("MGCPCBEngines.MaskEngine." & prog_id.ToString)
                mskeng.Resolution = EMaskEngineResolutionUnit.emeResolutionUnit10nm
                mskeng.CurrentUnit = doc.CurrentUnit
            Catch ex2 As Exception
                mask_engine_error(ex.Message)
                End
            End Try
        End Try

        Dim mask1 As Mask
        Dim mask2 As Mask
        mask1 = mskeng.Masks.Add
        Dim grow_value As Double
        Dim num_pts As Long

        grow_value = soldermask_clearance
        Dim layer_name As String
        Dim planes As ConductiveAreas
        Dim plane As ConductiveArea
        Dim plane_geometry As Geometry
        Dim layer As Integer
        Dim pts As Object
        Dim aShape As Shape ' Mask Engine Shape Object
        Dim usr_lay_gfxs As UserLayerGfxs
        Dim usr_lay_gfx As UserLayerGfx
        Dim elements As MGCPCB.Properties
        Dim elemnt As MGCPCB.Property
        Dim fab_layer_gfxs As FabricationLayerGfxs
        Dim fab_layer_gfx As FabricationLayerGfx
        Dim prop_name As String
        Dim pad As Pad
        Dim pads As Pads
        Dim place_obs As PlacementObstructs


        'Select the RF_WALLS user layer as the source for the clear areas on the signal side RF walls user layer
        usr_lay_gfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, cbo_rf_walls_clear_userlayer.Text, False)

        Dim usr_lay_gfxs2 As UserLayerGfxs
        ' The top side uses clear layer _1 as its second source, and the bottom side uses _2.
        usr_lay_gfxs2 = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, cbo_rf_walls_clear_userlayer_1.Text, False)

        'If this is the first iteration of the shield wall program, then there won't
        'be a user layer with the wall geometry on the rf_walls_output_userlayer user layer.  That is needed as the source geometry for the clearance areas.

        mask1.Clear()

        'Add the top side conductive areas and pads with the SHIELDS property set to the mask
        lbl_status.Text = "Clearing top side Conductive Areas . . . "
        lbl_status.Refresh()
        ' If the transaction cannot start, this side gets no cutouts and the mask stays empty, so
        ' the wall layer below is left unchanged.
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then

            'Select all of the conductive areas on the top layer with the SHIELDS property set
            planes = doc.ConductiveAreas(EPcbSelectionType.epcbSelectAll, 1)

            For Each plane In planes

                elements = plane.Properties

                For Each elemnt In elements

                    prop_name = elemnt.Name

                    ' Only the property name is matched and its value is ignored. Every
                    ' shield-marked area adds the same clear shapes to the mask again, so the mask
                    ' holds one copy per such area.
                    If prop_name = "SHIELDS" Then

                        'Make unions of all of the RF walls and RF walls clear geoms

                        'Add each poly on the wire to the cutout array
                        For Each usr_lay_gfx In usr_lay_gfxs
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            ' PutCutout runs before the mask add. If it throws, the shape is left
                            ' out of the mask as well, and the empty Catch moves on to the next
                            ' shape.
                            Try
                                plane.Geometry.PutCutout(pts)
                                'Add the geometry to the array of shapes to be added to the mask
                                num_pts = UBound(pts, 2) + 1
                                mask1.Shapes.AddByPointsArray(num_pts, pts, True)
                            Catch ex As Exception

                            End Try
                        Next

                        For Each usr_lay_gfx In usr_lay_gfxs2
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                plane.Geometry.PutCutout(pts)
                                'Add the geometry to the array of shapes to be added to the mask
                                num_pts = UBound(pts, 2) + 1
                                mask1.Shapes.AddByPointsArray(num_pts, pts, True)
                            Catch ex As Exception

                            End Try
                        Next

                    End If
                Next
            Next

            'Delete all solder mask areas on top side.  They may
            'be in the way of the RF wall and wall clear user layer geometry.

            lbl_status.Text = "Clearing top side Solder Mask Areas . . . "
            lbl_status.Refresh()
            ' Solder mask areas on this side get the same cutouts but add nothing to the mask.
            fab_layer_gfxs = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTop, False)

            For Each fab_layer_gfx In fab_layer_gfxs

                elements = fab_layer_gfx.Properties

                For Each elemnt In elements

                    prop_name = elemnt.Name

                    If prop_name = "SHIELDS" Then

                        'Make unions of all of the RF walls and RF walls clear geoms

                        'Add each poly on the wire to the cutout array
                        For Each usr_lay_gfx In usr_lay_gfxs
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                fab_layer_gfx.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                        For Each usr_lay_gfx In usr_lay_gfxs2
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                fab_layer_gfx.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                    End If
                Next
            Next

            lbl_status.Text = "Clearing top side Placement Obstructs . . . "
            lbl_status.Refresh()
            'Add top side placement obstructs (this will catch copper bars as well)
            place_obs = doc.PlacementObstructs(EPcbSelectionType.epcbSelectAll, 1)

            Dim place_ob As PlacementObstruct

            For Each place_ob In place_obs

                elements = place_ob.Properties

                For Each elemnt In elements

                    prop_name = elemnt.Name

                    If prop_name = "SHIELDS" Then

                        'Make unions of all of the RF walls and RF walls clear geoms

                        'Add each poly on the wire to the cutout array
                        For Each usr_lay_gfx In usr_lay_gfxs
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                place_ob.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                        For Each usr_lay_gfx In usr_lay_gfxs2
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                place_ob.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                    End If
                Next
            Next

            ' Commits all cutouts made on this side as one step.
            doc.TransactionEnd(True)
        End If

        ' Grows every collected clear shape by soldermask_clearance with rounded corners. For
        ' example, a 2 x 2 square grown by 0.1 becomes about 2.2 x 2.2 with rounded corners. Only
        ' conductive-area shapes are in the mask, so solder mask and obstruct cutouts do not widen
        ' the wall cutouts.
        mask1.Oversize(grow_value, EMaskEngineOversizeType.emeOversizeTypeRound)

        Dim rf_walls_usrlay_gfxs As UserLayerGfxs
        'Oversize the mask and add to the conductive areas as cutouts
        'Add mask to the user layer

        rf_walls_usrlay_gfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, rf_walls_output_userlayer, False)
        ' Every graphic on the RF walls output layer gets every grown shape cut from it. This
        ' runs after TransactionEnd, so these edits are outside that transaction. If the layer is
        ' empty, nothing is cut.
        For Each usr_lay_gfx In rf_walls_usrlay_gfxs
            'Create the inner area using the mask
            For Each aShape In mask1.Shapes
                pts = aShape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                usr_lay_gfx.Geometry.PutCutout(pts)
            Next
        Next

        ' The top mask is released here, and the bottom side builds its own mask so the two sides
        ' never mix.
        mask1 = Nothing


        'Now do the bottom side shields
        ' ****************************************************************************
        mask2 = mskeng.Masks.Add
        usr_lay_gfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, cbo_rf_walls_clear_userlayer.Text, False)

        Dim usr_lay_gfxs3 As UserLayerGfxs
        usr_lay_gfxs3 = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, cbo_rf_walls_clear_userlayer_2.Text, False)

        'If this is the first iteration of the shield wall program, then there won't
        'be a user layer with the wall geometry on the rf_walls_output_userlayer user layer.  That is needed as the source geometry for the clearance areas.

        'Now add the bottom side conductive areas and fills with the SHIELDS property set
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then

            lbl_status.Text = "Clearing bottom side Conductive Areas . . . "
            lbl_status.Refresh()

            'Select all of the conductive areas on the bottom layer
            planes = doc.ConductiveAreas(EPcbSelectionType.epcbSelectAll, doc.LayerCount)

            For Each plane In planes

                elements = plane.Properties

                For Each elemnt In elements

                    prop_name = elemnt.Name

                    If prop_name = "SHIELDS" Then

                        'Make unions of all of the RF walls and RF walls clear geoms

                        'Add each poly on the wire to the cutout array
                        For Each usr_lay_gfx In usr_lay_gfxs
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                plane.Geometry.PutCutout(pts)
                                'Add the geometry to the array of shapes to be added to the mask
                                num_pts = UBound(pts, 2) + 1
                                mask2.Shapes.AddByPointsArray(num_pts, pts, True)
                            Catch ex As Exception

                            End Try
                        Next

                        For Each usr_lay_gfx In usr_lay_gfxs3
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                plane.Geometry.PutCutout(pts)
                                'Add the geometry to the array of shapes to be added to the mask
                                num_pts = UBound(pts, 2) + 1
                                mask2.Shapes.AddByPointsArray(num_pts, pts, True)
                            Catch ex As Exception

                            End Try
                        Next

                    End If

                Next

            Next

            'Delete all solder mask areas on bottom side.  They may
            'be in the way of the RF wall and wall clear user layer geometry.

            lbl_status.Text = "Clearing bottom side Solder Mask Areas . . . "
            lbl_status.Refresh()
            fab_layer_gfxs = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideBottom, False)

            For Each fab_layer_gfx In fab_layer_gfxs

                elements = fab_layer_gfx.Properties

                For Each elemnt In elements

                    prop_name = elemnt.Name

                    If prop_name = "SHIELDS" Then

                        'Make unions of all of the RF walls and RF walls clear geoms

                        'Add each poly on the wire to the cutout array
                        For Each usr_lay_gfx In usr_lay_gfxs
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                fab_layer_gfx.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                        For Each usr_lay_gfx In usr_lay_gfxs3
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                fab_layer_gfx.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                    End If

                Next

            Next

            lbl_status.Text = "Clearing bottom side Placement Obstructs . . . "
            lbl_status.Refresh()
            'Add bottom side placement obstructs (this will catch copper bars as well)

            Dim place_ob2 As PlacementObstruct

            place_obs = doc.PlacementObstructs(EPcbSelectionType.epcbSelectAll, doc.LayerCount)

            For Each place_ob2 In place_obs

                elements = place_ob2.Properties

                For Each elemnt In elements

                    prop_name = elemnt.Name

                    If prop_name = "SHIELDS" Then

                        'Make unions of all of the RF walls and RF walls clear geoms

                        'Add each poly on the wire to the cutout array
                        For Each usr_lay_gfx In usr_lay_gfxs
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                place_ob2.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                        For Each usr_lay_gfx In usr_lay_gfxs3
                            plane_geometry = usr_lay_gfx.Geometry
                            pts = plane_geometry.PointsArray(EPcbUnit.epcbUnitCurrent)

                            Try
                                place_ob2.Geometry.PutCutout(pts)
                            Catch ex As Exception

                            End Try
                        Next

                    End If

                Next

            Next


            doc.TransactionEnd(True)
        End If

        mask2.Oversize(grow_value, EMaskEngineOversizeType.emeOversizeTypeRound)

        'Oversize the mask and add to the conductive areas as cutouts
        'Add mask to the user layer

        rf_walls_usrlay_gfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, rf_walls_output_userlayer & "_2", False)
        For Each usr_lay_gfx In rf_walls_usrlay_gfxs
            'Create the inner area using the mask
            For Each aShape In mask2.Shapes
                pts = aShape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                usr_lay_gfx.Geometry.PutCutout(pts)
            Next
        Next

        lbl_status.Text = "Done clearing conductive areas"

        ' Lets the form repaint, since the status label changes are made while the UI thread is
        ' busy inside this method.
        My.Application.DoEvents()

    End Sub


    Private Sub t1_Tick(sender As Object, e As EventArgs) Handles PollTimer.Tick

        Dim net_name As String
        Dim net_num As Integer
        Dim chassis_net_startup_selection As Integer

        ' Does nothing until loading is complete. Turning PollTimer off at the end means the
        ' pickers are filled only once.
        If nets_load_complete = True Then

            cbo_select_chassis_net.Items.Clear()
            For Each net_name In nets_list
                cbo_select_chassis_net.Items.Add(net_name)
            Next

            'Try to select the "GND" net as default
            For net_num = 0 To cbo_select_chassis_net.Items.Count - 1
                net_name = cbo_select_chassis_net.Items(net_num).ToString
                If InStr(net_name, "GND") > 0 Then
                    chassis_net_startup_selection = net_num
                End If

                If net_name = "GND" Then
                    chassis_net_startup_selection = net_num
                    Exit For
                End If

            Next

            ' Index 0 is used when no name matched, so nets_list must hold at least one net.
            cbo_select_chassis_net.SelectedIndex = chassis_net_startup_selection

            cbo_external_walls_boss_source.Items.Clear()
            cbo_internal_walls_source.Items.Clear()
            cbo_rf_walls_clear_userlayer.Items.Clear()
            cbo_rf_walls_output_userlayer.Items.Clear()
            For Each uls As String In uls_list
                cbo_external_walls_boss_source.Items.Add(uls)
                cbo_internal_walls_source.Items.Add(uls)
                cbo_rf_walls_clear_userlayer.Items.Add(uls)
                cbo_rf_walls_clear_userlayer_1.Items.Add(uls)
                cbo_rf_walls_clear_userlayer_2.Items.Add(uls)
                cbo_rf_walls_output_userlayer.Items.Add(uls)
            Next

            ' Sorting reorders the items already added, so saved indices would not survive. The
            ' saved layer names are applied as text instead.
            cbo_external_walls_boss_source.Sorted = True
            cbo_internal_walls_source.Sorted = True
            cbo_rf_walls_clear_userlayer.Sorted = True
            cbo_rf_walls_clear_userlayer_1.Sorted = True
            cbo_rf_walls_clear_userlayer_2.Sorted = True
            cbo_rf_walls_output_userlayer.Sorted = True

            ' These names become each box's Text, which clear_shield_areas reads to look up the
            ' user layers.
            cbo_external_walls_boss_source.SelectedText = rf_walls_external_walls_source_userlayer
            cbo_internal_walls_source.SelectedText = rf_walls_internal_walls_source_userlayer
            Debug.Print("rf_walls_clear_userlayer is " & rf_walls_clear_userlayer)
            cbo_rf_walls_clear_userlayer.SelectedText = rf_walls_clear_userlayer
            cbo_rf_walls_clear_userlayer_1.SelectedText = rf_walls_clear_userlayer_1
            cbo_rf_walls_clear_userlayer_2.SelectedText = rf_walls_clear_userlayer_2
            cbo_rf_walls_output_userlayer.SelectedText = rf_walls_output_userlayer

            PollTimer.Enabled = False

        End If

    End Sub

    Private Sub rb_shields_touch_CheckedChanged(sender As Object, e As EventArgs) Handles rb_shields_touch.CheckedChanged
        set_shield_mode()
    End Sub

End Class
