Option Explicit On

Imports System.Data.OleDb
Imports System.Text
Imports LogicNP.CryptoLicensing
Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Subtracts the full-height strip from minx to mx from msk, so only the part right of mx
    ''' remains. msk itself is changed and returned.
    ''' </summary>
    Public Function get_left_half_mask(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal mske As mask_extents) As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        ' Points array: row 0 is X, row 1 is Y, and row 2 is 0 for every vertex. There are five
        ' columns because the last vertex repeats the first to close the rectangle.
        Dim pts(2, 4) As Object
        Dim msk2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        msk2 = mskeng.Masks.Add
        shps = msk2.Shapes


        pts(0, 0) = mske.mx
        pts(1, 0) = mske.maxy
        pts(2, 0) = 0
        pts(0, 1) = mske.mx
        pts(1, 1) = mske.miny
        pts(2, 1) = 0
        pts(0, 2) = mske.minx
        pts(1, 2) = mske.miny
        pts(2, 2) = 0
        pts(0, 3) = mske.minx
        pts(1, 3) = mske.maxy
        pts(2, 3) = 0
        pts(0, 4) = mske.mx
        pts(1, 4) = mske.maxy
        pts(2, 4) = 0

        ' The vertex count of 5 must match the columns of pts, and True adds the rectangle as a
        ' solid shape. The extents are taken in the document's current unit.
        shps.AddByPointsArray(5, pts, True, pcbdoc.CurrentUnit)

        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk2)

        Return msk

    End Function
    ''' <summary>
    ''' Subtracts the full-height strip from mx to maxx, so only the part left of mx remains. msk is
    ''' modified in place.
    ''' </summary>
    Public Function get_right_half_mask(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal mske As mask_extents) As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        Dim pts(2, 4) As Object
        Dim msk2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        msk2 = mskeng.Masks.Add
        shps = msk2.Shapes


        pts(0, 0) = mske.mx
        pts(1, 0) = mske.maxy
        pts(2, 0) = 0
        pts(0, 1) = mske.maxx
        pts(1, 1) = mske.maxy
        pts(2, 1) = 0
        pts(0, 2) = mske.maxx
        pts(1, 2) = mske.miny
        pts(2, 2) = 0
        pts(0, 3) = mske.mx
        pts(1, 3) = mske.miny
        pts(2, 3) = 0
        pts(0, 4) = mske.mx
        pts(1, 4) = mske.maxy
        pts(2, 4) = 0

        shps.AddByPointsArray(5, pts, True, pcbdoc.CurrentUnit)

        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk2)

        msk2 = Nothing

        Return msk

    End Function
    ''' <summary>
    ''' Subtracts the full-width band from my up to maxy, leaving the part below my.
    ''' </summary>
    Public Function get_top_half_mask(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal mske As mask_extents) As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        Dim pts(2, 4) As Object
        Dim msk2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        msk2 = mskeng.Masks.Add
        shps = msk2.Shapes


        pts(0, 0) = mske.minx
        pts(1, 0) = mske.my
        pts(2, 0) = 0
        pts(0, 1) = mske.minx
        pts(1, 1) = mske.maxy
        pts(2, 1) = 0
        pts(0, 2) = mske.maxx
        pts(1, 2) = mske.maxy
        pts(2, 2) = 0
        pts(0, 3) = mske.maxx
        pts(1, 3) = mske.my
        pts(2, 3) = 0
        pts(0, 4) = mske.minx
        pts(1, 4) = mske.my
        pts(2, 4) = 0

        shps.AddByPointsArray(5, pts, True, pcbdoc.CurrentUnit)

        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk2)

        msk2 = Nothing

        Return msk

    End Function
    ''' <summary>
    ''' Subtracts the full-width band from miny up to my, leaving the part above my.
    ''' </summary>
    Public Function get_bottom_half_mask(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal mske As mask_extents) As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        Dim pts(2, 4) As Object
        Dim msk2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        msk2 = mskeng.Masks.Add
        shps = msk2.Shapes


        pts(0, 0) = mske.minx
        pts(1, 0) = mske.my
        pts(2, 0) = 0
        pts(0, 1) = mske.maxx
        pts(1, 1) = mske.my
        pts(2, 1) = 0
        pts(0, 2) = mske.maxx
        pts(1, 2) = mske.miny
        pts(2, 2) = 0
        pts(0, 3) = mske.minx
        pts(1, 3) = mske.miny
        pts(2, 3) = 0
        pts(0, 4) = mske.minx
        pts(1, 4) = mske.my
        pts(2, 4) = 0

        shps.AddByPointsArray(5, pts, True, pcbdoc.CurrentUnit)

        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk2)

        msk2 = Nothing

        Return msk

    End Function

    ''' <summary>
    ''' For one layer, maps each net name to the cleaned outline point arrays of that net's pads,
    ''' vias, traces, planes, conductive areas and teardrops. As a side effect, open zero-width
    ''' traces on the layer are deleted from the design.
    ''' </summary>
    Public Sub load_copper_layer_shapes_old(ByVal layer As Integer)

        Dim sb As New System.Text.StringBuilder


        Dim trcs As MGCPCB.Traces
        Dim trc As MGCPCB.Trace

        Dim trcs_2_b_deleted As New List(Of MGCPCB.Trace)

        Dim nts As MGCPCB.Nets
        Dim nt As MGCPCB.Net

        Dim vis As MGCPCB.Vias
        Dim vi As MGCPCB.Via

        Dim pds As MGCPCB.Pads
        Dim pd As MGCPCB.Pad

        Dim pns As MGCPCB.Pins
        Dim pn As MGCPCB.Pin

        Dim padstacks As MGCPCB.Padstacks
        Dim padstack As MGCPCB.Padstack

        Dim pstck_pd As MGCPCB.Pad

        Dim net_name As String

        Dim pl_shps As MGCPCB.PlaneShapes
        Dim pl_shp As MGCPCB.PlaneShape

        Dim gen_pln As MGCPCB.GeneratedPlane
        Dim gen_plns As MGCPCB.GeneratedPlanes

        Dim pl_ashps As MGCPCB.ActualPlaneShapes
        Dim pl_ashp As MGCPCB.ActualPlaneShape

        Dim gms As MGCPCB.Geometries
        Dim gm As MGCPCB.Geometry

        Dim tls As MGCPCB.TieLegs
        Dim tl As MGCPCB.TieLeg

        Dim cas As MGCPCB.ConductiveAreas
        Dim ca As MGCPCB.ConductiveArea

        Dim fds As MGCPCB.Fiducials
        Dim fd As MGCPCB.Fiducial

        Dim pts As Object

        Dim ctr As Integer

        Dim lw As Double

        Dim gm2 As MGCPCB.Geometry
        Dim gm3 As MGCPCB.Geometries

        Dim gm_str As New System.Text.StringBuilder
        Dim i As Integer
        Dim pad_net As Object
        Dim vial_net As Object
        Dim conn_obj As Object

        Dim msk3 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps3 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes


        Dim msk4 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps4 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        Dim msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        Dim shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape

        Dim net_names_done_already As New List(Of String)

        Dim add_it As Boolean
        Dim tdps As MGCPCB.Teardrops
        Dim tdp As MGCPCB.Teardrop

        Dim tdp_dict As New Dictionary(Of String, List(Of MGCPCB.Teardrop))
        Dim tdp_list As New List(Of MGCPCB.Teardrop)


        Dim layer_pts_dict As New Dictionary(Of String, List(Of Object))
        Dim layer_pts_list As New List(Of Object)

        oversize = 0
        oversize = Post_Process.calculate_oversize_factor_by_currentunit(oversize)

        Dim oversize_trace As Single
        Dim oversize_smd_pads As Single
        Dim oversize_thus_pads As Single
        Dim oversize_vias As Single

        ' The scale factor is ThicknessUnit/10000, never below 1. With ThicknessUnit 25400 the
        ' factor is 2.54, giving trace 2.54, SMD pads 2.794, through pads 3.048 and vias 3.302.
        ' Any ThicknessUnit up to 10000 gives the bare factors 1.0 to 1.3.
        oversize_trace = 1.0 * System.Math.Max(pcbdoc.ThicknessUnit / 10000, 1)
        oversize_smd_pads = 1.1 * System.Math.Max(pcbdoc.ThicknessUnit / 10000, 1)
        oversize_thus_pads = 1.2 * System.Math.Max(pcbdoc.ThicknessUnit / 10000, 1)
        oversize_vias = 1.3 * System.Math.Max(pcbdoc.ThicknessUnit / 10000, 1)


        nts = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True)

        tdp_dict.Clear()


        ' Teardrops are fetched once for the layer and grouped by net name, so each net needs only
        ' a dictionary lookup.
        tdps = pcbdoc.Teardrops(MGCPCB.EPcbSelectionType.epcbSelectAll, layer)

        For Each tdp In tdps
            If tdp_dict.ContainsKey(tdp.Net.Name) = False Then
                tdp_list = New List(Of MGCPCB.Teardrop)
                tdp_list.Add(tdp)
                tdp_dict.Add(tdp.Net.Name, tdp_list)
            Else
                tdp_list = tdp_dict(tdp.Net.Name)
                tdp_list.Add(tdp)
                tdp_dict(tdp.Net.Name) = tdp_list
            End If
        Next

        lbl_status.Text = "Getting copper layer shapes for layer " & layer & "  . . ."
        Debug.Print("IN load_copper_layer_shapes for layer " & layer & "  . . .")

        ' msk collects one net's raw shapes, msk3 holds a single shape while it is cleaned, and
        ' msk4 gathers the cleaned result. All three masks are reused across nets.
        msk = mskeng.Masks.Add
        shps = msk.Shapes

        msk3 = mskeng.Masks.Add
        shps3 = msk3.Shapes

        msk4 = mskeng.Masks.Add
        shps4 = msk4.Shapes


        Dim nts_tot As Integer
        Dim nts_counter As Integer
        nts_tot = nts.Count
        nts_counter = 0

        ctr = 1


        Dim shps_checked As Integer

        layer_pts_dict = Nothing
        layer_pts_dict = New Dictionary(Of String, List(Of Object))

        ctr = 1

        For Each nt In nts

            net_name = nt.Name

            ' Empties the previous net's shapes so each net starts from nothing.
            shps.Delete()


            ' Keeps the form responsive during the long per-net loop.
            Application.DoEvents()



            ctr = ctr + 1

            pns = nt.Pins

            For Each pn In pns
                pds = pn.Pads(layer, False)

                For Each pd In pds

                    add_it = True

                    If remove_unused_pins = True Then

                        ' Only inner layers are filtered. A pad there is kept only if some
                        ' connected object lies on this layer. Objects without a layer property
                        ' throw, and the empty Catch ignores them.
                        If layer <> 1 And layer <> pcbdoc.LayerCount Then

                            add_it = False

                            conn_obj = pn.ConnectedObjects

                            For Each conn_obj_2 In conn_obj
                                Try
                                    If conn_obj_2.layer = layer Then add_it = True
                                Catch ex As Exception

                                End Try
                            Next

                        End If

                    End If

                    If add_it = True Then


                        gms = pd.Geometries


                        For Each gm In gms

                            pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                            ' Points arrays are zero-based with one column per vertex, so the
                            ' vertex count is the upper bound of dimension 2 plus one.
                            i = UBound(pts, 2) + 1

                            ' A bad pin geometry is reported and skipped so the remaining pads
                            ' still load.
                            Try
                                shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            Catch ex As Exception
                                MsgBox("Pin " & pn.Name & " on component with ref des: " & pn.Component.RefDes & vbCrLf & vbCrLf & "Part number: " & pn.Component.PartNumber & vbCrLf & vbCrLf & "located at " & pn.Component.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & ", " & pn.Component.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) & vbCrLf & vbCrLf & " has a bad pin geometry." & vbCrLf & vbCrLf & "It's being skipped, but you may want to see about fixing it.")
                            End Try
                        Next

                    End If

                Next

            Next

            vis = nt.Vias

            For Each vi In vis
                pds = vi.Pads(layer, False)
                For Each pd In pds


                    add_it = True

                    If remove_unused_pins = True Then

                        If layer <> 1 And layer <> pcbdoc.LayerCount Then

                            add_it = False

                            conn_obj = vi.ConnectedObjects

                            For Each conn_obj_2 In conn_obj
                                Try
                                    If conn_obj_2.layer = layer Then add_it = True
                                Catch ex As Exception

                                End Try
                            Next

                        End If

                    End If

                    If add_it = True Then


                        gms = pd.Geometries


                        For Each gm In gms

                            pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                            i = UBound(pts, 2) + 1

                            shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        Next

                    End If

                Next

            Next

            trcs = nt.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, layer)

            trcs_2_b_deleted.Clear()

            For Each trc In trcs

                gm = trc.Geometry

                pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                i = UBound(pts, 2) + 1


                ' A closed geometry becomes a filled polygon. An open trace is stroked along its
                ' path at its own line width with round ends.
                If gm.IsClosed = True Then

                    shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                Else

                    lw = gm.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)

                    ' A zero-width path has no area to stroke, so the trace is queued for deletion
                    ' instead.
                    If lw = 0 Then
                        trcs_2_b_deleted.Add(trc)
                    Else

                        shps.AddByPath(i, pts, lw, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    End If

                End If

            Next

            ' Deletion waits until the trace loop ends so the enumerated collection is not changed
            ' mid-loop.
            If trcs_2_b_deleted.Count > 0 Then
                For i = trcs_2_b_deleted.Count - 1 To 0 Step -1
                    trc = trcs_2_b_deleted(i)
                    trc.Delete()
                Next
            End If

            pl_ashps = nt.ActualPlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)

            For Each pl_ashp In pl_ashps
                gen_plns = pl_ashp.GeneratedPlanes

                For Each gen_pln In gen_plns


                    gm = gen_pln.Geometry
                    pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    i = UBound(pts, 2) + 1

                    shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    gms = gm.Cutouts

                    For Each gm In gms

                        pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        i = UBound(pts, 2) + 1

                        ' Cutouts go in as non-solid shapes so they stay holes in the plane
                        ' outline.
                        shps.AddByPointsArray(i, pts, False, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    Next

                Next
            Next

            cas = nt.ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectAll, layer)

            For Each ca In cas

                gm = ca.Geometry
                pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                i = UBound(pts, 2) + 1

                shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            Next

            If tdp_dict.ContainsKey(net_name) = True Then
                tdp_list = tdp_dict.Item(net_name)
                For Each tdp In tdp_list

                    gm = tdp.Geometry
                    pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    i = UBound(pts, 2) + 1

                    shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                Next
            End If


            ' ORing the mask with itself merges the net's overlapping shapes into combined
            ' outlines.
            msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)
            msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)


            nts_counter = nts_counter + 1


            layer_pts_list = Nothing
            layer_pts_list = New List(Of Object)

            msk4.Clear()

            lbl_status.Text = "Cleaning up shapes on " & net_name & ". . ."
            Application.DoEvents()
            ' nts_tot and nts_counter are reused here as shape counts for the progress bar. For
            ' example, shape 3 of 8 shows Int(37.5) = 37. With no shapes the loop does not run, so
            ' there is no division by zero.
            nts_tot = msk.Shapes.Count
            nts_counter = 0
            For Each shp In msk.Shapes
                msk3.Clear()

                shps3.AddByShape(shp, True)

                msk3 = do_the_magic_2(msk3, oversize, oversize_trace, oversize_thus_pads)


                ' Solid results are copied as a mask. For a hole, the results are re-added from
                ' their points as non-solid shapes so they stay holes in msk4.
                If shp.Solid = True Then
                    shps4.AddByMask(msk3, True)
                Else
                    For Each shp2 In msk3.Shapes
                        pts = shp2.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        i = UBound(pts, 2) + 1

                        shps4.AddByPointsArray(i, pts, False, pcbdoc.CurrentUnit)
                    Next
                End If

                nts_counter = nts_counter + 1

                pb_status.Value = Int(nts_counter / nts_tot * 100)

                Application.DoEvents()
            Next

            pb_status.Value = 0


            For Each shp In msk4.Shapes
                pts = shp.PointsArray(pcbdoc.CurrentUnit)
                layer_pts_list.Add(pts)
            Next

            ' Only the first list stored under a net name is kept; a later net with the same name
            ' is dropped.
            If layer_pts_dict.ContainsKey(net_name) = False Then
                layer_pts_dict.Add(net_name, layer_pts_list)
            End If

            layer_pts_list = Nothing

        Next

        pns = Nothing
        pn = Nothing

        pds = Nothing
        pd = Nothing

        fds = pcbdoc.Fiducials(MGCPCB.EPcbSelectionType.epcbSelectAll)

        net_name = "fiducials"

        layer_pts_list = Nothing
        layer_pts_list = New List(Of Object)

        For Each fd In fds

            ' Layer 0 returns the pads on every layer, and the Layer check below keeps only this
            ' layer's pads.
            pds = fd.Pads(0, False)

            For Each pd In pds
                If pd.Layer = layer Then
                    gms = pd.Geometries

                    For Each gm In gms
                        pts = gm.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        i = UBound(pts, 2) + 1
                        shps.AddByPointsArray(i, pts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    Next
                End If

            Next
        Next

        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)
        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)

        ' Dictionary.Add throws if a net named "fiducials" was already stored.
        layer_pts_dict.Add(net_name, layer_pts_list)

        ' Layer 1 fills copper_shapes_top. Every other layer, inner ones included, replaces
        ' copper_shapes_bottom and returns at once.
        If layer = 1 Then
            copper_shapes_top = Nothing
            copper_shapes_top = layer_pts_dict
        Else
            copper_shapes_bottom = Nothing
            copper_shapes_bottom = layer_pts_dict
            Exit Sub
        End If


        layer_pts_dict = Nothing

        shps = Nothing
        msk = Nothing


    End Sub
End Class
