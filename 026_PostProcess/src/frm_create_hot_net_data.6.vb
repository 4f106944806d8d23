Imports System.Text
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib


Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a full DXF for one side's soldermask. It merges board-level soldermask graphics with
    ''' soldermask pads on that side and combines them with the slightly shrunk board outline.
    ''' </summary>
    Function get_soldermask_shapes(ByVal layer As Integer) As System.Text.StringBuilder
        'the purpose of this function is to test the creation of soldermask
        'and silkscreen shapes from the board image itself with the use of
        'pads and traces.  no copper tears.

        Dim fablgfxs As FabricationLayerGfxs
        Dim fablgfx As FabricationLayerGfx
        Dim pobs As PadstackObjects
        Dim pob As PadstackObject
        Dim fpds As FabricationPads
        Dim fpd As FabricationPad
        Dim geos As Geometries
        Dim geo As Geometry
        Dim bdout As BoardOutline

        Dim dxf As New System.Text.StringBuilder

        lbl_status.Text = "Getting soldermask shapes for layer " & layer & "  . . ."
        ' DoEvents lets the label and progress bar repaint during the long loops. Other form
        ' events can also run before this function returns.
        System.Windows.Forms.Application.DoEvents()

        'get the soldermask shapes from whatever is drawn on the pcb document
        'outside of the pads, like the gerber file
        'then, add the copper features here that should be unmasked (smt pads and vias)
        'this technique should get all the unmasked areas

        Dim min_lnxwdth As Double
        Dim scale As Double

        Dim layname As String = "SOLDERMASK_" & layer

        Dim s As Integer

        ' Every layer other than 1 maps to 512. The same value selects board graphics and is
        ' matched against each soldermask pad's Side at 129.
        If layer = 1 Then
            s = 1
        Else
            s = 512
        End If

        ' Both values stay 0 for any unit other than these three. Then zero-width open graphics
        ' become zero-width paths and the outline at 160 is not shrunk. scale is always half of
        ' min_lnxwdth, so 1 mil gives 0.5 mil.
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                min_lnxwdth = 1
                scale = 0.5
            Case EPcbUnit.epcbUnitInch
                min_lnxwdth = 0.001
                scale = 0.0005
            Case EPcbUnit.epcbUnitMM
                min_lnxwdth = 0.0254
                scale = 0.0127
        End Select

        dxf = start_dxf(layname)

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        tmsk = mskeng.Masks.Add
        tshps = tmsk.Shapes

        shps.Delete()

        fablgfxs = pcbdoc.FabricationLayerGfxs(MGCPCB.EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, s, True)

        Dim fablgfx_total As Integer
        Dim fablgfx_tick As Integer
        Dim cvpts As Object
        Dim nvp As Integer
        Dim len As Double

        fablgfx_total = fablgfxs.Count
        fablgfx_tick = 0

        lbl_status.Text = "Processing Board-level Soldermask items . . ."
        System.Windows.Forms.Application.DoEvents()

        For Each fablgfx In fablgfxs
            geo = fablgfx.Geometry
            cvpts = geo(EPcbUnit.epcbUnitCurrent)
            ' Points run along the second dimension, so an upper bound of 4 means 5 vertices.
            nvp = UBound(cvpts, 2) + 1

            If geo.IsClosed = True Then
                shps.AddByPointsArray(nvp, cvpts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            Else
                len = geo.LineWidth(EPcbUnit.epcbUnitCurrent)
                ' A zero-width open line would give a path with no area, so it gets the minimum
                ' width for the unit.
                If len = 0 Then
                    len = min_lnxwdth
                End If
                shps.AddByPath(nvp, cvpts, len, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            End If

            fablgfx_tick = fablgfx_tick + 1
            ' Gives a whole percent, so 3 of 8 items is Int(37.5) = 37. The loop body never runs
            ' when the count is 0, so there is no division by zero.
            pb_status.Value = Int((fablgfx_tick / fablgfx_total) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next

        pb_status.Value = 0

        pobs = get_all_board_level_pads()
        pobs = get_all_parent_slots(pobs)

        fablgfx_total = pobs.Count
        fablgfx_tick = 0

        lbl_status.Text = "Processing All the Board Padstacks . . ."
        System.Windows.Forms.Application.DoEvents()

        For Each pob In pobs

            fpds = pob.FabricationPads

            For Each fpd In fpds
                If fpd.Type = EPcbFabricationPadType.epcbFabPadSoldermask Then
                    If fpd.Side = s Then
                        geos = fpd.Geometries
                        For Each geo In geos
                            cvpts = geo(EPcbUnit.epcbUnitCurrent)
                            nvp = UBound(cvpts, 2) + 1
                            shps.AddByPointsArray(nvp, cvpts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        Next
                    End If
                End If
            Next
            fablgfx_tick = fablgfx_tick + 1
            pb_status.Value = Int((fablgfx_tick / fablgfx_total) * 100)
            System.Windows.Forms.Application.DoEvents()

        Next

        pb_status.Value = 0

        ' Overlapping graphics and pads are merged in msk and copied into mskout. shps is then
        ' cleared so msk can be reused for the board outline.
        shpsout.Delete()
        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
        shpsout.AddByMask(msk, True)
        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
        shps.Delete()

        bdout = pcbdoc.BoardOutline
        geo = bdout.Geometry()
        cvpts = geo(EPcbUnit.epcbUnitCurrent)
        nvp = UBound(cvpts, 2) + 1

        shps.AddByPointsArray(nvp, cvpts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        ' The outline shrinks inward by half the minimum line width. For example, at 0.5 mil in
        ' mils, edges sit just inside the board.
        msk.Oversize(-scale, EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
        ' The result replaces mskout, so the drawing loop below reads the combined mask and not
        ' the copy made at 149.
        mskout = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, msk, mskout)
        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)

        fablgfx_total = mskout.Shapes.Count
        fablgfx_tick = 0

        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."
        System.Windows.Forms.Application.DoEvents()
        For Each shp In mskout.Shapes

            cvpts = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            cvpts = check_pointsarray(cvpts)
            dxf.Append(convert_shape_to_dxf_entity(cvpts, layname))

            fablgfx_tick = fablgfx_tick + 1
            pb_status.Value = Int((fablgfx_tick / fablgfx_total) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next

        pb_status.Value = 0

        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing

        dxf.Append(end_dxf())
        Return dxf

    End Function

    ''' <summary>
    ''' Builds a full DXF for one side's generated silkscreen. Lines are widened to a minimum width,
    ''' then merged.
    ''' </summary>
    Function get_silkscreen_shapes_2(ByVal layer As Integer) As System.Text.StringBuilder
        ' Incomplete function, now cobbled together around the routine for pwb
        ' creates a dxf on the fly (don't need the file version)


        Dim fablgfxs As FabricationLayerGfxs
        Dim fablgfx As FabricationLayerGfx
        Dim geo As Geometry

        Dim dxf As New System.Text.StringBuilder

        Dim MIN_SILK_WIDTH As Double

        Dim layname As String = "SILKSCREEN_" & layer

        lbl_status.Text = "Getting silkscreen shapes for layer " & layer & "  . . ."
        System.Windows.Forms.Application.DoEvents()

        Dim s As Integer

        If layer = 1 Then
            s = 1
        Else
            s = 512
        End If

        ' All four cases are the same 5 mil minimum: 0.005 in, 0.127 mm, 127 um. Other units leave
        ' it 0, so no widening happens.
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                MIN_SILK_WIDTH = 5
            Case EPcbUnit.epcbUnitInch
                MIN_SILK_WIDTH = 0.005
            Case EPcbUnit.epcbUnitMM
                MIN_SILK_WIDTH = 0.127
            Case EPcbUnit.epcbUnitUM
                MIN_SILK_WIDTH = 127
        End Select

        dxf = start_dxf(layname)

        If s <> 1 Then
            s = 512
        End If

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        tmsk = mskeng.Masks.Add
        tshps = tmsk.Shapes

        shps.Delete()

        fablgfxs = pcbdoc.FabricationLayerGfxs(MGCPCB.EPcbFabricationType.epcbFabGeneratedSilkscreen, EPcbSelectionType.epcbSelectAll, s, True)

        Dim fablgfx_total As Integer
        Dim fablgfx_tick As Integer
        Dim cvpts As Object
        Dim nvp As Integer

        fablgfx_total = fablgfxs.Count
        fablgfx_tick = 0

        lbl_status.Text = "Processing silkscreen items . . ."
        System.Windows.Forms.Application.DoEvents()

        Dim line_width As Double

        For Each fablgfx In fablgfxs

            geo = fablgfx.Geometry
            cvpts = geo(EPcbUnit.epcbUnitCurrent)
            nvp = UBound(cvpts, 2) + 1
            line_width = geo.LineWidth(EPcbUnit.epcbUnitCurrent)
            If line_width < MIN_SILK_WIDTH Then
                line_width = MIN_SILK_WIDTH
            End If
            ' This test uses the raw width, not the widened one. A zero-width closed shape is
            ' added as a filled area and a zero-width open line is dropped. Any other width below
            ' the minimum is drawn at the minimum, so a 3 mil line becomes 5 mil.
            If geo.LineWidth(EPcbUnit.epcbUnitCurrent) = 0 Then
                If geo.IsClosed = True Then
                    shps.AddByPointsArray(nvp, cvpts, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                End If
            Else
                shps.AddByPath(nvp, cvpts, line_width, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            End If

            fablgfx_tick = fablgfx_tick + 1
            pb_status.Value = Int((fablgfx_tick / fablgfx_total) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next

        pb_status.Value = 0

        Dim tr As Integer

        'Repeat the merge to fill potential voids introduced
        'by using the larger of the minimum line thickness or the line width.

        For tr = 1 To 5
            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
        Next

        ' shps is msk.Shapes, so this count matches the loop below.
        fablgfx_total = shps.Count
        fablgfx_tick = 0

        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."
        System.Windows.Forms.Application.DoEvents()

        For Each shp In msk.Shapes

            cvpts = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            cvpts = check_pointsarray(cvpts)

            nvp = UBound(cvpts, 2) + 1
            dxf.Append(convert_shape_to_dxf_entity(cvpts, layname))

            fablgfx_tick = fablgfx_tick + 1
            pb_status.Value = Int((fablgfx_tick / fablgfx_total) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next

        pb_status.Value = 0

        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing

        dxf.Append(end_dxf())
        Return dxf

    End Function

    ''' <summary>
    ''' Starts DXF text with a layer table and an open ENTITIES section. The result must be closed
    ''' with end_dxf.
    ''' </summary>
    Function start_dxf(ByVal layername As String) As System.Text.StringBuilder

        Dim dxf As New System.Text.StringBuilder
        Dim indx As Integer

        ' The layer color comes from GetRandom(10, 249), so the same layer can get a different
        ' color on each run.
        indx = GetRandom(10, 249)

        ' Spaces are removed from the layer name so the layer name line holds one token.
        layername = layername.Replace(" ", "")

        dxf.Length = 0
        dxf.AppendLine("0")
        dxf.AppendLine("SECTION")
        dxf.AppendLine("2")
        dxf.AppendLine("TABLES")
        dxf.AppendLine("0")
        dxf.AppendLine("TABLE")
        dxf.AppendLine("2")
        dxf.AppendLine("LAYER")
        ' A maximum of 2 entries is declared: layer 0 and the named layer.
        dxf.AppendLine("70")
        dxf.AppendLine("2")
        dxf.AppendLine("0")
        dxf.AppendLine("LAYER")
        dxf.AppendLine("2")
        dxf.AppendLine("0")
        dxf.AppendLine("70")
        dxf.AppendLine("0")
        dxf.AppendLine("62")
        dxf.AppendLine("7")
        dxf.AppendLine("6")
        dxf.AppendLine("CONTINUOUS")
        dxf.AppendLine("0")
        dxf.AppendLine("LAYER")
        dxf.AppendLine("2")
        dxf.AppendLine(layername)
        dxf.AppendLine("70")
        dxf.AppendLine("0")
        dxf.AppendLine("62")
        dxf.AppendLine(indx)
        dxf.AppendLine("6")
        dxf.AppendLine("CONTINUOUS")
        dxf.AppendLine("0")
        dxf.AppendLine("ENDTAB")
        dxf.AppendLine("0")
        dxf.AppendLine("ENDSEC")
        ' The ENTITIES section is left open. Callers append entities and then end_dxf, which
        ' closes it.
        dxf.AppendLine("0")
        dxf.AppendLine("SECTION")
        dxf.AppendLine("2")
        dxf.AppendLine("ENTITIES")

        Return dxf

    End Function

    Function end_dxf() As String

        Dim dxfstring As String
        ' This closes the ENTITIES section opened by start_dxf. No line break follows EOF.
        dxfstring = "0" & vbCrLf & "ENDSEC" & vbCrLf
        dxfstring = dxfstring & "0" & vbCrLf & "EOF"
        Return dxfstring


    End Function

    ''' <summary>
    ''' Builds a full DXF of the board outline with cutouts removed. Each cutout is widened by its
    ''' line width and subtracted from the outline.
    ''' </summary>
    Function get_dxf_for_board_with_cutouts(ByVal layer As Integer) As StringBuilder

        Dim bdcuts As Contours
        Dim bdcut As MGCPCB.Contour
        Dim bdout As BoardOutline
        Dim layname As String
        Dim topl As Integer
        Dim geo As Geometry
        Dim cvpts As Object
        Dim nvp As Integer
        Dim len As Double
        Dim fablgfx_total As Integer
        Dim fablgfx_tick As Integer


        Dim dxf As New System.Text.StringBuilder

        lbl_status.Text = "Getting dxf for board with cutouts  . . ."
        System.Windows.Forms.Application.DoEvents()

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes
        msk = mskeng.Masks.Add
        shps = msk.Shapes

        ' Top checks the span between layers 1 and 2. For any other layer N, layer drops to N-1,
        ' so the check covers N-1 to N; for example, 6 checks 5 to 6.
        If layer = 1 Then
            layname = "BOARD_WITH_CUTOUTS_TOP"
            topl = 2
        Else
            layname = "BOARD_WITH_CUTOUTS_BOTTOM"
            topl = layer
            layer = layer - 1
        End If

        dxf = start_dxf(layname)

        shps.Delete()
        shpsout.Delete()

        bdout = pcbdoc.BoardOutline
        geo = bdout.Geometry()
        cvpts = geo(EPcbUnit.epcbUnitCurrent)
        nvp = UBound(cvpts, 2) + 1

        shpsout.AddByPointsArray(nvp, cvpts, True, pcbdoc.CurrentUnit)

        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)

        bdcuts = pcbdoc.Contours(EPcbSelectionType.epcbSelectAll)

        For Each bdcut In bdcuts
            ' A cutout is skipped only when both StartLayer and EndLayer are nonzero and it does
            ' not span from layer to layer+1. Otherwise it is cut, so a cutout with a 0 start or
            ' end layer is always cut. For example, with layer 1, a cutout from 1 to 4 is cut and
            ' one from 2 to 4 is skipped.
            If (bdcut.StartLayer >= layer + 1 Or bdcut.EndLayer <= layer) AndAlso (bdcut.StartLayer <> 0 And bdcut.EndLayer <> 0) Then
            Else

                'get the geometry info of this cutout
                geo = bdcut.Geometry
                cvpts = geo(EPcbUnit.epcbUnitCurrent)
                nvp = UBound(cvpts, 2) + 1

                'get the line width of this cutout
                len = geo.LineWidth(EPcbUnit.epcbUnitCurrent)

                'add a shape for it
                shps.Delete()
                shps.AddByPointsArray(nvp, cvpts, True, pcbdoc.CurrentUnit)
                ' The cutout grows by half its line width so the drawn stroke is removed too. For
                ' example, a 10-wide line grows by 5.
                msk.Oversize(len / 2, EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, msk)


            End If
        Next

        ' shpsout is mskout.Shapes, so the count matches the loop.
        fablgfx_total = shpsout.Count
        fablgfx_tick = 0

        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."
        System.Windows.Forms.Application.DoEvents()
        For Each shp In mskout.Shapes

            cvpts = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            cvpts = check_pointsarray(cvpts)

            nvp = UBound(cvpts, 2) + 1

            dxf.Append(convert_shape_to_dxf_entity(cvpts, layname))

            fablgfx_tick = fablgfx_tick + 1
            pb_status.Value = Int((fablgfx_tick / fablgfx_total) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0


        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing

        dxf.Append(end_dxf())

        Return dxf

    End Function


    ''' <summary>
    ''' Every padstack object of the board: pins, vias, fiducials and mounting holes.
    ''' </summary>
    Function get_all_board_level_pads() As PadstackObjects
        Return pcbdoc.PadstackObjects(EPcbPadstackObjectType.epcbPadstackObjectAll, EPcbSelectionType.epcbSelectAll)
    End Function

    ''' <summary>
    ''' The parent padstack objects of the board's slots; on this board every slot's parent is
    ''' already one of the board-level padstack objects, so pobs is handed back whole.
    ''' </summary>
    Function get_all_parent_slots(ByVal pobs As PadstackObjects) As PadstackObjects
        Return pobs
    End Function

End Class
