Imports System.Math
Imports System.Text
Imports MGCPCB
Imports MGCPCB.EPcbSelectionType
Imports MGCPCB.EPcbUnit
Imports MGCPCBAutomationLicensing
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType
Imports MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit
Imports MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swcommands
Imports SolidWorks.Interop.swconst


Partial Public Class frm_create_hot_net_data
    Inherits Form


    ''' <summary>
    ''' corner_mode 0 uses square steps, 3 uses a square pass then a round pass, and any other value
    ''' uses round steps. The mask is changed in place, and the list holds one points array per
    ''' resulting shape.
    ''' </summary>
    Function do_the_magic(msk As Mask, oversize As Double, corner_mode As Integer) As List(Of Object)
        Dim i As Integer


        Dim outlist = New List(Of Object)
        Dim shp As Shape
        Dim usr_layer As UserLayer = pcbdoc.FindUserLayer("a22")

        lbl_status.Text = "Doing the magic . . ."

        Dim n_circsegments As Double = 6.0

        Dim ovs = ovs_factor

        Debug.Print("in do_the_magic, ovs is: " & ovs)

        Select Case corner_mode
            Case 0  '' sharp
                Dim nsteps As Integer = 2
                ' 2 * 6.0 gives 12 growth steps; the Double result is converted to Integer.
                nsteps = nsteps * n_circsegments
                For i = 1 To nsteps

                    msk.Oversize(ovs, emeOversizeTypeSquare, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now close the small hole.
                ''take back what we just put on

                For i = 1 To 2 * nsteps - 2

                    ' Twelve growth steps of ovs are followed by twenty-two shrink steps of ovs/2,
                    ' which take back eleven ovs. The single -ovs after the loop brings the net
                    ' offset to zero, so the outline ends at its starting size with the merges
                    ' made while grown kept.
                    msk.Oversize(-ovs / 2, emeOversizeTypeSquare, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now we should have a nice smooth wall with no extra on it.
                ''we don't want to take anything from the wall.

                msk.Oversize(-1 * ovs, emeOversizeTypeSquare, emeUnitCurrent)

                '' so we just leave it be right now and worry about overlap later

                ''' bring it to oversize
                If oversize > 0 Then
                    ' A zero or negative oversize leaves the outline at its net-zero size; a
                    ' negative value never shrinks it.
                    msk.Oversize(oversize, emeOversizeTypeSquare, emeUnitCurrent)
                End If

            Case 3  '' chamfered
                ''first, lets' make sure all corners are square
                ''Then we will chamfer the corners

                Dim nsteps As Integer = 2
                nsteps = nsteps * n_circsegments
                For i = 1 To nsteps

                    msk.Oversize(ovs, emeOversizeTypeSquare, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now close the small hole.
                ''take back what we just put on

                For i = 1 To 2 * nsteps - 2

                    msk.Oversize(-ovs / 2, emeOversizeTypeSquare, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now we should have a nice smooth wall with no extra on it.
                ''we don't want to take anything from the wall.

                msk.Oversize(-1 * ovs, emeOversizeTypeSquare, emeUnitCurrent)


                '' so we just leave it be right now and worry about overlap later
                If oversize > 0 Then
                    msk.Oversize(oversize, emeOversizeTypeSquare, emeUnitCurrent)
                End If

                ' nsteps drops to 11, giving eleven round growths, twenty half shrinks (ten ovs)
                ' and the final -ovs, again netting zero. The size set by oversize above is kept.
                nsteps = nsteps - 1
                For i = 1 To nsteps

                    msk.Oversize(ovs, emeOversizeTypeRound, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now close the small hole.
                ''take back what we just put on

                For i = 1 To 2 * nsteps - 2

                    msk.Oversize(-ovs / 2, emeOversizeTypeRound, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                msk.Oversize(-1 * ovs, emeOversizeTypeRound, emeUnitCurrent)

            Case Else ''round
                Dim nsteps As Integer = 2
                nsteps = nsteps * n_circsegments
                For i = 1 To nsteps

                    msk.Oversize(ovs, emeOversizeTypeRound, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now close the small hole.
                ''take back what we just put on

                For i = 1 To 2 * nsteps - 2

                    msk.Oversize(-ovs / 2, emeOversizeTypeRound, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now we should have a nice smooth wall with no extra on it.
                ''we don't want to take anything from the wall.

                msk.Oversize(-1 * ovs, emeOversizeTypeRound, emeUnitCurrent)


                '' so we just leave it be right now and worry about overlap later

                ''' bring it to oversize
                If oversize > 0 Then
                    msk.Oversize(oversize, emeOversizeTypeRound, emeUnitCurrent)
                End If

        End Select

        outlist.Clear()
        For Each shp In msk.Shapes
            Dim pts = shp(emeUnitCurrent)
            outlist.Add(pts)
        Next

        Return outlist


    End Function

    ''' <summary>
    ''' This works on msk in place and returns that same object. With p = pad_hug_coefficient it
    ''' grows 2p*ovs, shrinks (4p-2)*ovs/2 = (2p-1)*ovs, then takes a final -ovs, for a net of zero.
    ''' With p = 0 both loops are skipped and only the final -ovs runs, so the mask shrinks by ovs.
    ''' A corner_mode other than 0 or 1 returns the mask untouched.
    ''' </summary>
    Function do_the_magic_2(msk As Mask, oversize As Double, corner_mode As Integer, pad_hug_coefficient As Integer) As Mask
        ''' this version will write to the mask object itself.
        ''' we will replace all instances of the mask with the mask you imput as output.

        Dim i As Integer

        Dim ovs = ovs_factor

        Select Case corner_mode
            Case 0  '' sharp
                Dim nsteps As Integer = 2
                nsteps = nsteps * pad_hug_coefficient
                For i = 1 To nsteps

                    msk.Oversize(ovs, emeOversizeTypeSquare, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now close the small hole.
                ''take back what we just put on

                For i = 1 To 2 * nsteps - 2

                    msk.Oversize(-ovs / 2, emeOversizeTypeSquare, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now we should have a nice smooth wall with no extra on it.
                ''we don't want to take anything from the wall.

                msk.Oversize(-1 * ovs, emeOversizeTypeSquare, emeUnitCurrent)

                '' so we just leave it be right now and worry about overlap later

                ''' bring it to oversize
                If oversize > 0 Then
                    msk.Oversize(oversize, emeOversizeTypeSquare, emeUnitCurrent)
                End If

            Case 1  ''round
                Dim nsteps As Integer = 2
                nsteps = nsteps * pad_hug_coefficient
                For i = 1 To nsteps

                    msk.Oversize(ovs, emeOversizeTypeRound, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now close the small hole.
                ''take back what we just put on

                For i = 1 To 2 * nsteps - 2

                    msk.Oversize(-ovs / 2, emeOversizeTypeRound, emeUnitCurrent)
                    msk.BooleanOp(emeBooleanOpOR, msk)

                Next

                ''now we should have a nice smooth wall with no extra on it.
                ''we don't want to take anything from the wall.

                msk.Oversize(-1 * ovs, emeOversizeTypeRound, emeUnitCurrent)


                '' so we just leave it be right now and worry about overlap later

                ''' bring it to oversize
                If oversize > 0 Then
                    msk.Oversize(oversize, emeOversizeTypeRound, emeUnitCurrent)
                End If

        End Select

        Return msk


    End Function
    Function get_rf_wall_dxf_data() As StringBuilder
        Dim b As New StringBuilder
        Dim userlayername As String
        Dim usr_layer As UserLayer
        Dim usrgfx As UserLayerGfx
        Dim usrgfxs As UserLayerGfxs
        Dim geom As Geometry
        Dim pntsary As Object
        Dim pntsary_cnt As Integer

        lbl_status.Text = "Getting RF wall shapes . . ."

        ' The loop only ends once FindUserLayer returns a layer for the typed name; any other
        ' outcome prompts again.
        Do
            Try
                ' TopMost is dropped while the input box is shown and set back after the loop.
                TopMost = False
                userlayername = InputBox("What userlayer are the RF Wall shapes on?")
            Catch ex As Exception
                MsgBox("Whatever you entered did not work.  Try again.")
                Continue Do
            End Try

            usr_layer = Nothing
            usr_layer = pcbdoc.FindUserLayer(userlayername)

            If usr_layer Is Nothing Then
                MsgBox(userlayername & " is not a valid userlayer.  Try again.")
                Continue Do
            End If

            Exit Do

        Loop

        TopMost = True

        Dim dxf_layer_name = "RF_WALLS"
        b = start_dxf(dxf_layer_name)

        msk = mskeng.Masks.Add
        shps = msk.Shapes
        ' This clears any shapes in the new mask before the walls are loaded.
        shps.Delete()

        usrgfxs = pcbdoc.UserLayerGfxs(epcbSelectAll, userlayername, True)

        Dim n_shps = usrgfxs.Count
        Dim i = 0

        For Each usrgfx In usrgfxs

            geom = usrgfx.Geometry
            pntsary = geom(epcbUnitCurrent)
            pntsary_cnt = UBound(pntsary, 2) + 1

            ' Open wall graphics are skipped; only closed outlines reach the mask.
            If geom.IsClosed Then
                shps.AddByPointsArray(pntsary_cnt, pntsary, True, emeUnitCurrent)
            End If

            i += 1
            ' This is the percentage done, floored: item 3 of 8 gives Int(37.5) = 37, and the last
            ' item gives 100. An empty collection never enters the loop, so there is no division
            ' by zero.
            pb_status.Value = Int(i / n_shps * 100)
            System.Windows.Forms.Application.DoEvents()


        Next

        pb_status.Value = 0

        ' ORing the mask with itself merges overlapping wall shapes, which changes the shape
        ' count, so it is counted again below.
        msk.BooleanOp(emeBooleanOpOR, msk)

        n_shps = shps.Count
        i = 0

        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."

        For Each shp In msk.Shapes

            pntsary = shp(emeUnitCurrent)

            pntsary = check_pointsarray(pntsary)   ''remove any identical adjacent points

            b.Append(convert_shape_to_dxf_entity(pntsary, dxf_layer_name))

            i += 1
            pb_status.Value = Int(i / n_shps * 100)
            System.Windows.Forms.Application.DoEvents()

        Next

        pb_status.Value = 0

        ' These release the module-level mask and shape references once the DXF text is built.
        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing

        b.Append(end_dxf())

        Return b

    End Function

    Sub add_parts_to_SW_assembly()

    End Sub

    Sub save_parts_as_step()

    End Sub

    ''' <summary>
    ''' This maps a mate error code to text; a code not listed returns Nothing.
    ''' </summary>
    Function get_mate_error_msg(errors As Integer) As String
        Dim s As String

        Select Case errors

            Case 0
                s = "Unknown error occurred"
            Case 1
                s = "Success, no error"
            Case 2
                s = "Unknown mate type or mate type not present in swMateType_e"
            Case 3
                s = "Unknown mate alignment or mate alignmnet is not present in swMateAlign_e"
            Case 4
                s = "Incorrect selections for mate"
            Case 5
                s = "Mate is over-defining the assembly"
            Case 6
                s = "Mate gear ratios are invalid"

        End Select

        Return s

    End Function

    ''' <summary>
    ''' The token from pcbdoc.Validate(0) is passed through the licensing object to get the value
    ''' mskeng.Validate takes, so mskeng must already exist. Only an exception gives False;
    ''' val_result is printed, not tested.
    ''' </summary>
    Function validate_mask_engine_license() As Boolean
        Debug.Print("In validate_mask_engine_license")

        Dim mylicense As Object
        Dim token_value As Integer
        Try

            token_value = pcbdoc.Validate(0)

            '''''New code.   
            mylicense = CreateObject("MGCPCBAutomationLicensing.Application")
            Dim tk As Integer = mylicense.GetToken(token_value)
            Debug.Print("token is: " & tk)
            Dim val_result = mskeng.Validate(tk)
            Debug.Print("validated value is: " & val_result)

        Catch ex As Exception
            Debug.Print("Error: " & ex.Message.ToString)
            Debug.Print("Exiting.")
            Return False
        End Try
        Return True
    End Function

    Sub get_stuff()

        Dim algary As StringBuilder = New StringBuilder
        Dim traceslist As New List(Of Trace)
        Dim pl_shps As PlaneShapes
        Dim pl_shp As PlaneShape
        Dim gp As GeneratedPlane
        Dim gps As GeneratedPlanes
        Dim geoms As Geometries
        Dim geom As Geometry
        Dim tl As TieLeg
        Dim tls As TieLegs
        Dim boardoutlinedict As Dictionary(Of String, List(Of Teardrop)) = New Dictionary(Of String, List(Of Teardrop))
        Dim ptary_list As List(Of Teardrop) = New List(Of Teardrop)
        Dim pntsary As Object
        Dim pntsarycnt As Integer
        Dim ln_width As Double
        Dim cgeom As Geometry
        Dim geomcnt As Integer
        Dim msk As Mask
        Dim shps As Shapes
        Dim dxf_file As String
        Dim sw_part_file As String
        Dim bdlayer As board_layer = New board_layer
        Dim ptarystr As New StringBuilder

        ' This empties the shared r_str, which is written to r_str_b.txt at the end of this run.
        r_str.Length = 0

        get_layer_thicknesses()

        Try
            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")
            ' The unit matches the document, so points read with epcbUnitCurrent mean the same
            ' units when added with emeUnitCurrent.
            mskeng.Resolution = EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit

        Catch ex As Exception
            ' Without a mask engine nothing can be merged, so the run stops here.
            mask_engine_load_failure()
            Exit Sub
        End Try

        dxf_file = support_docs_path & "test_b.dxf"
        sw_part_file = support_docs_path & matrev & "_test.sldprt"

        msk = mskeng.Masks.Add
        shps = msk.Shapes

        lbl_status.Text = "Collecting Planes "

        pl_shps = pcbdoc.PlaneShapes(epcbSelectSelected)

        Dim n_shps = pl_shps.Count
        Dim i = 0

        For Each pl_shp In pl_shps
            tls = pl_shp.TieLegs

            For Each tl In tls
                geom = tl.Geometry
                pntsary = geom(epcbUnitCurrent)
                ' Point arrays hold one point per index of the second dimension, counted from
                ' zero, so the count is the upper bound plus one.
                pntsarycnt = UBound(pntsary, 2) + 1

                If geom.IsClosed Then
                    shps.AddByPointsArray(pntsarycnt, pntsary, True, emeUnitCurrent)
                Else
                    ln_width = geom.LineWidth(epcbUnitCurrent)
                    ' Open tie legs are added as paths of their line width; a width of zero is
                    ' replaced by 1.0 in current units.
                    If ln_width = 0 Then ln_width = 1.0
                    shps.AddByPath(pntsarycnt, pntsary, ln_width, True, emeOversizeTypeRound, emeUnitCurrent)
                End If


            Next

            gps = pl_shp.GeneratedPlaneOutlines

            For Each gp In gps
                geom = gp.Geometry
                pntsary = geom(epcbUnitCurrent)
                pntsarycnt = UBound(pntsary, 2) + 1

                shps.AddByPointsArray(pntsarycnt, pntsary, True, emeUnitCurrent)

                geoms = geom.Cutouts

                For Each cgeom In geoms
                    pntsary = cgeom(epcbUnitCurrent)
                    pntsarycnt = UBound(pntsary, 2) + 1
                    ' Each outline is followed by its own cutouts, added with False where the
                    ' outline used True.
                    shps.AddByPointsArray(pntsarycnt, pntsary, False, emeUnitCurrent)
                Next


            Next
            i += 1
            pb_status.Value = Int(i / n_shps * 100)
            System.Windows.Forms.Application.DoEvents()
        Next

        pb_status.Value = 0


        msk.BooleanOp(emeBooleanOpOR, msk)
        msk.BooleanOp(emeBooleanOpOR, msk)

        ' Round corners, no oversize, pad_hug_coefficient 2: four ovs out, three back in halves,
        ' one more back, net zero.
        msk = do_the_magic_2(msk, 0.00, 1, 2)

        '' now translate the planes to dxf geometry.
        Dim plane_dxf As New StringBuilder

        plane_dxf = start_dxf("plane")
        ''get the points.

        n_shps = msk.Shapes.Count
        i = 0

        For Each shp In msk.Shapes

            pntsary = shp(emeUnitCurrent)

            pntsary = check_pointsarray(pntsary)   ''remove any identical adjacent points

            ptarystr.Append(convert_ptary_to_string(pntsary))

            pntsarycnt = UBound(pntsary, 2) + 1

            plane_dxf.Append(convert_shape_to_dxf_entity(pntsary, "plane"))


            i += 1
            pb_status.Value = Int(i / n_shps * 100)
            System.Windows.Forms.Application.DoEvents()

        Next

        pb_status.Value = 0

        plane_dxf.Append(end_dxf())

        ' The plane DXF text and file paths are stored on c_layers(1) for
        ' create_copper_dxf_for_image_part.
        bdlayer = c_layers(1)
        bdlayer.dxfstr = plane_dxf
        bdlayer.dxf_file = dxf_file
        bdlayer.sw_part_file = sw_part_file
        bdlayer.color = get_random_color()

        save_file(plane_dxf.ToString, "", dxf_file)

        save_file(r_str.ToString, "", support_docs_path & "r_str_b.txt")
        save_file(ptarystr.ToString, "", support_docs_path & "ptarystr_b.txt")

        create_copper_dxf_for_image_part(bdlayer)

        Debug.Print("done with get_stuff")

    End Sub

End Class
