Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    Function get_component_shapes_2(layer As Integer, mode As Integer) As System.Text.StringBuilder

        Dim dxf_str As New System.Text.StringBuilder
        Dim num_points As Integer
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim myGeom As MGCPCB.Geometry
        Dim part_range_low As Double
        Dim part_range_hi As Double
        Dim part_range_name As String
        Dim part_range_diff As Double
        Dim myShape As Object
        Dim retGfxDoc As MGCPCB.UserLayerGfx
        Dim parts As MGCPCB.Parts
        Dim prt As MGCPCB.Part
        Dim myPOs As MGCPCB.PlacementOutlines
        Dim myPO As MGCPCB.PlacementOutline
        Dim vias As MGCPCB.Vias
        Dim v As MGCPCB.Via
        Dim x_center As Double
        Dim y_center As Double
        Dim shape_before_collapse As Object
        Dim num_collapse_operations As Integer
        Dim shape_after_collapse As Object
        Dim num_points_after_collapse As Integer
        Dim shape_after_collapse_array As Object
        Dim i As Integer
        Dim e As Exception
        Dim x_end As Double
        Dim y_end As Double
        Dim x_start As Double
        Dim y_start As Double
        Dim shape_length As Double
        Dim differential_x As Double
        Dim differential_y As Double
        Dim max_differential As Double
        Dim Mask_orig As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim Mask_sandbox As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim mask_locations_shapes As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim layer_A22 As MGCPCB.UserLayer
        Dim arx_sandbox_layer As MGCPCB.UserLayer
        Dim Mask_final_shell As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim num_shapes_to_process As Integer
        Dim processed_shape_ctr As Integer
        Dim temp_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim mask_sandbox_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim smoothed_shapes As New List(Of pt)
        Dim resize_factor As Double
        Dim shrink_increment As Double
        Dim collapse_diameter As Double
        Dim comp_side As Integer

        'Set up range boundaries for the objects to be analyzed
        'The mode will denote whether we are looking for parts with centroids 0-1mm from PCB ref datums, 1-2mm, or >2mm

        Dim smoothed_shape_list As New List(Of Object)


        lbl_status.Text = "Getting component shapes for layer " & layer & "  . . ."

        ' Any layer other than 1 is treated as the bottom side.
        If layer = 1 Then
            comp_side = MGCPCB.EPcbSide.epcbSideTop
        Else
            comp_side = MGCPCB.EPcbSide.epcbSideBottom
        End If

        Select Case mode

            Case 1

                part_range_low = 0
                part_range_hi = 0.04
                lbl_status.Text = "Working on 0-1mm components"

                part_range_name = "0-1MM_COMPONENTS"
                Application.DoEvents()

            Case 2

                part_range_low = 0.04
                part_range_hi = 0.08
                lbl_status.Text = "Working on 1-2mm components"
                part_range_name = "1-2MM_COMPONENTS"
                Application.DoEvents()

            Case 3

                part_range_low = 0.08
                part_range_hi = 0.5
                lbl_status.Text = "Working on >2mm components"
                part_range_name = "OVER_2MM_COMPONENTS"
                Application.DoEvents()

        End Select

        'Define Documentation layers to place the intermediate shapes
        layer_A22 = pcbdoc.FindUserLayer("a22")
        ' Clearing both user layers first keeps graphics from an earlier run out of this run's
        ' intermediate drawings.
        clear_user_layer("a22", pcbdoc)
        arx_sandbox_layer = pcbdoc.FindUserLayer("ARX_SANDBOX")
        clear_user_layer("ARX_SANDBOX", pcbdoc)

        'Locate Masks holder
        '-------------------
        Mask_orig = mskeng.Masks.Add
        mask_locations_shapes = Mask_orig.Shapes

        Mask_sandbox = mskeng.Masks.Add
        Mask_final_shell = mskeng.Masks.Add

        If comp_side = MGCPCB.EPcbSide.epcbSideTop Then
        Else
            comp_side = MGCPCB.EPcbSide.epcbSideBottom
        End If

        'The small shapes were offset using a 2 mils increment, but the collapse was done using 6.6mil
        'We want the shapes to fit in a 1 mil round aperture so we'll reduce the collapsing operation
        'by 1 mil  (2 mil from the shrinkage increment + 1,  6.6 - 0.02 - 0.02 = 6.56
        'This will account for double the shrinkage (2 mil for each side) so the shapes will be 4 mils shy of
        'fitting in a 1 mil round aperture

        resize_factor = 0.02

        collapse_diameter = 0.066

        ' Ten shrink steps of 0.0066 add up to the full 0.066 collapse diameter.
        shrink_increment = collapse_diameter / 10

        Mask_orig.Clear()

        parts = pcbdoc.Parts("*")

        lbl_status.Text = "Collecting parts . . ."
        Application.DoEvents()

        num_shapes_to_process = parts.Count()
        processed_shape_ctr = 0

        For Each prt In parts

            part_range_diff = prt.Len(MGCPCB.EPcbUnit.epcbUnitCurrent)

            ' Both bounds are inclusive, so a part whose length is exactly 0.04 or 0.08 is
            ' collected by both neighbouring modes. A mode outside 1 to 3 leaves both bounds at
            ' zero, and zero-length parts are skipped below, so nothing is collected.
            If part_range_diff < part_range_low Or part_range_diff > part_range_hi Then

            Else

                ' Zero-length parts are skipped even in mode 1, whose lower bound is zero.
                If part_range_diff <> 0 Then

                    comps = prt.Components

                    For Each comp In comps

                        If comp.Side = comp_side Then

                            If part_range_diff <= part_range_hi Then

                                myPOs = comp.PlacementOutlines

                                For Each myPO In myPOs

                                    myGeom = myPO.Geometry
                                    myShape = myGeom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                    ' Points arrays hold one point per column, so the point count
                                    ' is the upper bound of the second dimension plus one.
                                    num_points = UBound(myShape, 2) + 1
                                    Mask_orig.Shapes.AddByPointsArray(num_points, myShape, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                                Next

                            Else

                            End If

                        End If

                    Next

                End If

            End If

            processed_shape_ctr += 1
            ' This is the percentage of items done, truncated: 37 of 150 gives Int(24.67) = 24.
            ' The loop body never runs when the count is zero, so the division never sees a zero
            ' count.
            pb_status.Value = Int((processed_shape_ctr / num_shapes_to_process) * 100)
            Application.DoEvents()

        Next

        pb_status.Value = 0
        Mask_final_shell.Clear()


        lbl_status.Text = "Resizing masks . . ."
        Application.DoEvents()

        num_shapes_to_process = Mask_orig.Shapes.Count()
        processed_shape_ctr = 0

        For Each temp_shape In Mask_orig.Shapes

            shape_before_collapse = temp_shape.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            x_start = shape_before_collapse(0, 0)

            y_start = shape_before_collapse(1, 0)

            num_points = UBound(shape_before_collapse, 2) + 1

            num_collapse_operations = 10

            ' Retry loop. Each pass shrinks a fresh copy of the outline up to
            ' num_collapse_operations steps. If the surviving points cannot be re-added as a
            ' shape, the pass repeats with one step fewer. Once the step count is zero and the
            ' re-add still fails, the original outline is used unshrunk.
            Do

                Mask_sandbox.Clear()

                Mask_sandbox.Shapes.AddByPointsArray(num_points, shape_before_collapse, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                'Start with an empty array that will be overwritten each time by subsequent
                'oversizes
                shape_after_collapse = New Object(2, 0) {}

                For i = 1 To num_collapse_operations

                    'Shrink the shape by an incremental value
                    Mask_sandbox.Oversize(-shrink_increment, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    'Check if shape collapsed
                    If (Mask_sandbox.Area(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent) < 0.0001) Then

                        Exit For

                    Else

                        ' When a shrink splits the outline into several pieces, each piece is
                        ' drawn on a22, but only the last one enumerated survives in
                        ' shape_after_collapse.
                        For Each mask_sandbox_shape In Mask_sandbox.Shapes
                            'Check validity of shape after oversizing (due to CAM300 defect
                            shape_after_collapse = mask_sandbox_shape.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            num_points_after_collapse = UBound(shape_after_collapse, 2) + 1
                            retGfxDoc = pcbdoc.PutUserLayerGfx(layer_A22, 0, num_points_after_collapse, shape_after_collapse, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)

                        Next

                    End If

                Next

                Mask_sandbox.Clear()
                Try

                    Mask_sandbox.Shapes.AddByPointsArray(num_points_after_collapse, shape_after_collapse, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    Exit Do

                Catch e
                    If num_collapse_operations > 0 Then
                        num_collapse_operations -= 1
                        Continue Do
                    Else
                        shape_after_collapse = shape_before_collapse
                        Exit Do
                    End If
                End Try

            Loop

            'Make sure the  shape collapsed to an area so small it fits in the one mil hole, but not more than 1 mils
            'Compare the first point of the shape before collapse with the first point of the shape after collapse
            'and determine the max differential
            'If the collapse size less the shape length is smaller than the resize factor, oversize by the shape length
            'plus the resize factor, otherwise oversize by the collapse size or by the max differential plus the resize factor

            x_end = shape_after_collapse(0, 0)
            y_end = shape_after_collapse(1, 0)

            differential_x = System.Math.Abs(x_end - x_start)
            differential_y = System.Math.Abs(y_end - y_start)

            If differential_x >= differential_y Then

                max_differential = differential_x

            Else

                max_differential = differential_y

            End If


            shape_length = get_distance(x_start, y_start, x_end, y_end)

            ' The regrow size depends on how far the first point moved while shrinking. With
            ' collapse_diameter 0.066 and resize_factor 0.02, a straight move of 0.05 gives 0.066
            ' - 0.05 = 0.016 < 0.02, so the oversize is 0.07. A move of dx 0.03, dy 0.01 gives a
            ' length of about 0.0316 and max_differential 0.03; since 0.05 < 0.066, the oversize
            ' is 0.066.
            If collapse_diameter - shape_length < resize_factor Then

                Mask_sandbox.Oversize(shape_length + resize_factor, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            Else

                If (max_differential + resize_factor) < collapse_diameter Then

                    Mask_sandbox.Oversize(collapse_diameter, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                Else

                    Mask_sandbox.Oversize(max_differential + resize_factor, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                End If

            End If

            For Each mask_sandbox_shape In Mask_sandbox.Shapes

                shape_after_collapse_array = mask_sandbox_shape.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                num_points = UBound(shape_after_collapse_array, 2) + 1
                ' Each regrown shape is also drawn on ARX_SANDBOX. This drawing does not feed into
                ' the returned DXF text.
                retGfxDoc = pcbdoc.PutUserLayerGfx(arx_sandbox_layer, 0, num_points, shape_after_collapse_array, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)

            Next

            ' Every regrown outline is added to the final shell. In mode 1 the vias join it later
            ' without being shrunk or regrown.
            Mask_final_shell.Shapes.AddByMask(Mask_sandbox, True)

            processed_shape_ctr += 1

            pb_status.Value = Int((processed_shape_ctr / num_shapes_to_process) * 100)
            Application.DoEvents()

            myShape = Nothing
            shape_before_collapse = Nothing
            shape_after_collapse = Nothing


        Next

        pb_status.Value = 0

        'If we are working on the smallest packages (around 1 mm), gather the through hole vias to include them in the mask
        If mode = 1 Then

            'Gather  vias

            vias = pcbdoc.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)

            num_shapes_to_process = vias.Count()
            processed_shape_ctr = 0

            lbl_status.Text = "Gathering vias . . ."
            Application.DoEvents()

            For Each v In vias
                ' Only vias ending on the last layer are taken. The chassis net is excluded by an
                ' exact name match with the combo box text.
                If v.EndLayer <> pcbdoc.LayerCount Then
                Else

                    If v.Net.Name = cbo_chassis_net.Text Then

                    Else

                        x_center = v.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        y_center = v.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        myShape = Nothing
                        ' Vias go straight into the final shell as circles built with
                        ' collapse_diameter, but they still pass through smoothing below.
                        myShape = pcbapp.Utility.CreateCircleXYR(x_center, y_center, collapse_diameter)
                        num_points = UBound(myShape, 2) + 1
                        Mask_final_shell.Shapes.AddByPointsArray(num_points, myShape, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    End If

                End If

                processed_shape_ctr += 1

                pb_status.Value = Int((processed_shape_ctr / num_shapes_to_process) * 100)
                Application.DoEvents()

            Next

            pb_status.Value = 0

        End If


        ' Mask_orig is emptied here and reused to hold the smoothed shapes that become DXF
        ' entities.
        Mask_orig.Clear()

        'Lastly, clear up any small protrusions in the pads by conducting a 5 mil oversize and an undersize of the same 5 mils
        'else, we'll get DRC errors generated because of the narrow slivers we produce in the pad geometry

        num_shapes_to_process = Mask_final_shell.Shapes.Count()
        processed_shape_ctr = 0

        lbl_status.Text = "Smoothing shapes . . ."
        Application.DoEvents()

        layer_A22 = pcbdoc.FindUserLayer("ARX_SANDBOX")

        For Each temp_shape In Mask_final_shell.Shapes

            myShape = temp_shape.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            num_points = UBound(myShape, 2) + 1

            Mask_sandbox.Clear()

            Mask_sandbox.Shapes.AddByPointsArray(num_points, myShape, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            ' Smoothing works on one shape at a time in the sandbox mask. Each returned point
            ' array becomes a separate output shape.
            smoothed_shape_list = do_the_magic(Mask_sandbox, 0.0, 1)

            For Each shape_after_collapse In smoothed_shape_list

                num_points = UBound(shape_after_collapse, 2) + 1

                Mask_orig.Shapes.AddByPointsArray(num_points, shape_after_collapse, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            Next

        Next

        pb_status.Value = 0

        ' Start DXF file generation
        dxf_str = start_dxf(part_range_name)

        lbl_status.Text = "Converting objects to DXF format . . ."
        Application.DoEvents()


        num_shapes_to_process = Mask_orig.Shapes.Count()
        processed_shape_ctr = 0

        For Each temp_shape In Mask_orig.Shapes

            myShape = temp_shape.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            ' Every entity is written with part_range_name, the same name passed to start_dxf, so
            ' each size range produces its own named output.
            dxf_str.Append(convert_shape_to_dxf_entity(myShape, part_range_name))

            processed_shape_ctr += 1
            pb_status.Value = Int((processed_shape_ctr / num_shapes_to_process) * 100)
            Application.DoEvents()

        Next


        pb_status.Value = 0

        dxf_str.Append(end_dxf)

        Return dxf_str

    End Function

End Class
