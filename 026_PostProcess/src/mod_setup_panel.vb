Imports MGCPCB
Imports System.Threading
Imports System.Windows
Imports System.Windows.Automation

Imports LogicNP.CryptoLicensing
Imports System.Security

''' <summary>
''' Places and clears the fabrication legend through either the FabLink document (fabdoc) or the
''' Xpedition document (pcbdoc). It also holds panel outline, border and template cleanup helpers.
''' </summary>
Module mod_setup_panel


#Region "Panel legend"
    ''' <summary>
    ''' Builds the panel legend in FabLink. It reconnects, clears the old legend, widens the panel
    ''' outline if needed, then places the INFOBLK cell, texts and export statement at offsets from
    ''' a grid-snapped origin.
    ''' </summary>
    Public Sub do_infoblk_fablink()
        ' this is the one where the panel legend is done in FabLink with GALROZA assistance
        Call Fab_Disconnect()
        Call Fab_Connect()

        If fab_running = False Then
            MsgBox("Fablink needs to be running on the design for this portion of the tool to work.")
            Exit Sub
        End If

        ' All offsets below (2500, 500, 25, 275 and so on) are in mils. The unit must be set
        ' before any extrema are read.
        fabdoc.CurrentUnit = EPcbUnit.epcbUnitMils

        load_GALROZA_userlayers()

        ' The old legend is cleared before the new one is placed, so a rerun does not stack a
        ' second copy. The clear sets its own "complete" status, so the status is set again after
        ' it.
        Call clear_infoblk_area_fablink()
        MainForm.lbl_status.Text = "Add Legend in progress . . . "
        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        ' Lets the status label and light repaint before the long run of document calls.
        System.Windows.Forms.Application.DoEvents()

        ' This exit comes after the clear, so a failed check leaves the legend area empty.
        If verify_cells_fablink() = False Then
            Exit Sub
        End If

        With fabdoc.EditorControl
            fabdoc.CurrentUnit = EPcbUnit.epcbUnitMils
            .Grid(EPcbGridType.epcbGridComponentPrimary, EPcbUnit.epcbUnitMils) = 25
            .Grid(EPcbGridType.epcbGridComponentSecondary, EPcbUnit.epcbUnitMils) = 25
            .Grid(EPcbGridType.epcbGridDrawing, EPcbUnit.epcbUnitMils) = 25
        End With

        Dim pan_x, pan_y As Double
        With fabdoc.PanelBorder.Extrema()
            ' Worked example in mils: MinX 0 and MaxX 10030 give a centre of 5015, minus 2500 is
            ' 2515, and snapping gives 2500. Int rounds toward minus infinity, so every snap moves
            ' left or down.
            pan_x = Int((.MinX + .MaxX) / 2) - 2500
            pan_x = Int(pan_x / 25) * 25
            ' With MinY -12, -512 snaps to -525 because Int(-20.48) is -21. The block origin
            ' therefore always lands at least 500 mils below the border.
            pan_y = .MinY - 500
            pan_y = Int(pan_y / 25) * 25

        End With

        With fabdoc.PanelOutline
            Dim outline_ymin As Double
            Dim outline_xmin As Double
            Dim outline_xmax As Double
            Dim outline_ymax As Double
            With .Extrema()
                outline_ymin = .MinY()
                outline_xmin = .MinX()
                outline_xmax = .MaxX()
                outline_ymax = .MaxY()
            End With
            Dim o_geo As Geometry = .Geometry()
            ' The points are read in the current unit, which is set to mils above. They compare
            ' directly with the mil extrema and with pan_x and pan_y.
            Dim o_data As Object(,) = o_geo(EPcbUnit.epcbUnitCurrent)
            Dim i As Integer
            ' The outline must reach below pan_y, start at or left of pan_x and run at least 2600
            ' mils right of it. If any of these fails, the outline is reshaped.
            If outline_ymin >= pan_y Or outline_xmin > pan_x Or outline_xmax < pan_x + 2600 Then
                MsgBox("The panel outline will cause a DRC violation with the Info Block.  It will be adjusted slightly by this script.")
                ' Only vertices lying exactly on an extreme value are moved, since the test is an
                ' equality check. Vertices between the extremes keep their coordinates.
                For i = 0 To UBound(o_data, 2)
                    If (o_data(1, i) = outline_ymin) Then
                        o_data(1, i) = pan_y - 200
                    End If
                    If (o_data(0, i) = outline_xmin) Then
                        o_data(0, i) = pan_x - 100
                    End If
                    If (o_data(0, i) = outline_xmax) Then
                        o_data(0, i) = pan_x + 5100
                    End If
                Next
                fabdoc.PutPanelOutline(5, o_data, 2)
            End If
        End With

        ' All placements share one transaction with DRC off. If the transaction cannot start,
        ' nothing is placed and the status stays red and "in progress".
        If fabdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
            Dim temp_comp As Component
            Dim temp_txt As UserLayerText
            Dim temp_fablayer_txt As ConductorLayerText

            ' calling infoblk from the xml info and adding the TOP and BOTTOM layer names if possible
            temp_comp = fabdoc.PutComponent("INFOBLK_2011", False, pan_x, pan_y, 0, "", "")

            ' reusing X and Y to track legend offset.  If we come back and redo these components
            ' while the script is still runnning or if this is part of the automatic
            ' PB workflow, X and Y will already have been moved over and offset!!!
            pan_x = pan_x + 275
            ' From here pan_x and pan_y are a cursor relative to the INFOBLK_2011 origin. Each
            ' placement below depends on the running total, so changing one offset shifts every
            ' later item.
            pan_y = pan_y + 125

            'the closest anyone should be to the outline is 100 mils
            'a11 offset 200 on the top line above the INFOBLK
            'a13 offset 125
            ' Reread from the file
            temp_txt = fabdoc.PutUserLayerText(design_info_data("pcb_material"), pan_x, pan_y, fabdoc.UserLayers("a11"), 56.0#)

            pan_x = pan_x + 1225
            temp_txt = fabdoc.PutUserLayerText(design_info_data("pcb_material_rev"), pan_x, pan_y, fabdoc.UserLayers("a11"), 56.0#)

            ' this is used to note which direction we came from in terms of revision
            pan_x = pan_x + 2575
            Dim t As String = design_info_data("pcb_designer")
            If t <> "" Then
                ' Worked example for "First Last": InStr returns the 1-based 6. Used as a 0-based
                ' index it picks "L", giving "FL". With no space InStr gives 0, so the first
                ' letter is repeated: "Solo" gives "SS".
                t = t.Substring(0, 1) & t.Substring(InStr(t, " "), 1)
                temp_txt = fabdoc.PutUserLayerText(t, pan_x, pan_y, fabdoc.UserLayers("a11"), 56.0#)
            End If

            ' Back to the offset where we want to put the layer text below the INFOBLK
            pan_x = pan_x - 2000
            ' The layer labels all share one position. Each sits on its own user layer, so they do
            ' not overlap within any single layer.
            Const txt_hite As Double = 6.0#
            ' to account for moving UP from the center of the top line
            temp_txt = fabdoc.PutUserLayerText("SILKSCREEN TOP", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SST"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("SILKSCREEN BOTTOM", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SSB"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("SOLDERMASK TOP", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SMT"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("SOLDERMASK BOTTOM", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SMB"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("SOLDERPASTE TOP", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SPT"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("SOLDERPASTE BOTTOM", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SPB"), 56.0#, 0.0#, txt_hite)

            pan_y = pan_y - 225
            pan_x = pan_x + 1500
            temp_txt = fabdoc.PutUserLayerText("SCORING", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_SCORING"), 56.0#, 0.0#, txt_hite)

            pan_x = pan_x - 1500
            pan_y = pan_y + 225
            temp_txt = fabdoc.PutUserLayerText("OUTLINE", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_OUTLINE"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("TOP FIDUCIALS", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_FIDUCIAL_TOP"), 56.0#, 0.0#, txt_hite)
            temp_txt = fabdoc.PutUserLayerText("BOTTOM FIDUCIALS", pan_x, pan_y, fabdoc.UserLayers("GALROZA_TXT_FIDUCIAL_BOT"), 56.0#, 0.0#, txt_hite)

            ' add all the layer names below the OUTLINE LAYERS text
            temp_fablayer_txt = fabdoc.PutConductorLayerText("LAYER 1 TOP", pan_x, pan_y, 1, 56.0#, 0.0#, txt_hite)
            ' Inner layers only, 2 through LayerCount - 1. For a two-layer board the loop is
            ' skipped. For a one-layer board, layer 1 gets both the TOP and the BOTTOM label.
            For i As Integer = 2 To fabdoc.LayerCount - 1
                temp_fablayer_txt = fabdoc.PutConductorLayerText("LAYER " & i, pan_x, pan_y, i, 56.0#, 0.0#, txt_hite)
            Next
            temp_fablayer_txt = fabdoc.PutConductorLayerText("LAYER " & fabdoc.LayerCount & " BOTTOM", pan_x, pan_y, fabdoc.LayerCount, 56.0#, 0.0#, txt_hite)

            ' Net cursor after these steps: x back to the origin (2075 - 2075), y at origin + 125
            ' - 625 = origin - 500. The export statement goes 500 mils below the INFOBLK origin.
            pan_x = pan_x - 2075
            pan_y = pan_y - 625

            ' Exact match on the form text. Any value other than "ITAR" or "EAR" places no
            ' statement.
            If MainForm.itar_ear.Text = "ITAR" Then
                temp_comp = fabdoc.PutComponent("ITAR_STATEMENT_A11", False, pan_x, pan_y, 0, "", "")
            ElseIf MainForm.itar_ear.Text = "EAR" Then
                temp_comp = fabdoc.PutComponent("BIS_STATEMENT_A11", False, pan_x, pan_y, 0, "", "")
            End If
            MainForm.lbl_status.Text = "Add Panel Legend is complete."
            MainForm.cmd_status_light.BackColor = Drawing.Color.Green

            fabdoc.TransactionEnd(True)
        End If

    End Sub

    ''' <summary>
    ''' Xpedition variant of the legend. The origin comes from the board outline instead of the
    ''' panel border, and the outline is never reshaped. Cursor offsets match the FabLink variant
    ''' step for step.
    ''' </summary>
    Public Sub do_infoblk_expedition()
        ' Replacing the existing INFOBLK cell in the PCBDOC file with the content layer by layer!!!
        load_GALROZA_userlayers()

        Call clear_infoblk_area_expedition()
        MainForm.lbl_status.Text = "Add Legend in progress . . . "
        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        ' Using the information stored in the design_info_data dictionary, place the needed texts into the BB drawing area.
        With pcbdoc.EditorControl
            pcbdoc.CurrentUnit = EPcbUnit.epcbUnitMils
            .Grid(EPcbGridType.epcbGridComponentPrimary, EPcbUnit.epcbUnitMils) = 25
            .Grid(EPcbGridType.epcbGridComponentSecondary, EPcbUnit.epcbUnitMils) = 25
            .Grid(EPcbGridType.epcbGridDrawing, EPcbUnit.epcbUnitMils) = 25
        End With

        Dim pan_x, pan_y As Double
        With pcbdoc.BoardOutline.Extrema()
            ' Same snapping as the FabLink variant, but taken from BoardOutline extrema.
            pan_x = Int((.MinX + .MaxX) / 2) - 2500
            pan_x = Int(pan_x / 25) * 25
            pan_y = .MinY - 500
            pan_y = Int(pan_y / 25) * 25
        End With

        If pcbdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
            Dim temp_comp As Component
            Dim temp_txt As UserLayerText
            Dim temp_fablayer_txt As ConductorLayerText

            ' reusing X and Y to track legend offset.  If we come back and redo these components
            ' while the script is still runnning or if this is part of the automatic
            ' PB workflow, X and Y will already have been moved over and offset!!!
            pan_x = pan_x + 275
            pan_y = pan_y + 125

            'the closest anyone should be to the outline is 100 mils
            'a11 offset 200 on the top line above the INFOBLK
            'a13 offset 125
            ' Reread from the file
            temp_txt = pcbdoc.PutUserLayerText(design_info_data("pcb_pn"), pan_x, pan_y, pcbdoc.UserLayers("a11"), 56.0#)

            pan_x = pan_x + 1225
            temp_txt = pcbdoc.PutUserLayerText(design_info_data("pcb_pn_rev"), pan_x, pan_y, pcbdoc.UserLayers("a11"), 56.0#)

            ' this is used to note which direction we came from in terms of revision
            pan_x = pan_x + 2575
            Dim t As String = design_info_data("pcb_designer")
            If t <> "" Then
                t = t.Substring(0, 1) & t.Substring(InStr(t, " "), 1)
                temp_txt = pcbdoc.PutUserLayerText(t, pan_x, pan_y, pcbdoc.UserLayers("a11"), 56.0#)
            End If

            ' Back to the offset where we want to put the layer text below the INFOBLK
            pan_x = pan_x - 2000
            Const txt_hite As Double = 6.0#
            ' to account for moving UP from the center of the top line
            temp_txt = pcbdoc.PutUserLayerText("SILKSCREEN TOP", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SST"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("SILKSCREEN BOTTOM", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SSB"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("SOLDERMASK TOP", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SMT"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("SOLDERMASK BOTTOM", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SMB"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("SOLDERPASTE TOP", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SPT"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("SOLDERPASTE BOTTOM", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SPB"), 56.0#, 0.0#, txt_hite)

            pan_y = pan_y - 225
            pan_x = pan_x + 1500
            temp_txt = pcbdoc.PutUserLayerText("SCORING", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_SCORING"), 56.0#, 0.0#, txt_hite)

            pan_x = pan_x - 1500
            pan_y = pan_y + 225
            temp_txt = pcbdoc.PutUserLayerText("OUTLINE", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_OUTLINE"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("TOP FIDUCIALS", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_FIDUCIAL_TOP"), 56.0#, 0.0#, txt_hite)
            temp_txt = pcbdoc.PutUserLayerText("BOTTOM FIDUCIALS", pan_x, pan_y, pcbdoc.UserLayers("GALROZA_TXT_FIDUCIAL_BOT"), 56.0#, 0.0#, txt_hite)

            ' add all the layer names below the OUTLINE LAYERS text
            temp_fablayer_txt = pcbdoc.PutConductorLayerText("LAYER 1 TOP", pan_x, pan_y, 1, 56.0#, 0.0#, txt_hite)
            For i As Integer = 2 To pcbdoc.LayerCount - 1
                temp_fablayer_txt = pcbdoc.PutConductorLayerText("LAYER " & i, pan_x, pan_y, i, 56.0#, 0.0#, txt_hite)
            Next
            temp_fablayer_txt = pcbdoc.PutConductorLayerText("LAYER " & pcbdoc.LayerCount & " BOTTOM", pan_x, pan_y, pcbdoc.LayerCount, 56.0#, 0.0#, txt_hite)

            pan_x = pan_x - 2075
            pan_y = pan_y - 625

            If MainForm.itar_ear.Text = "ITAR" Then
            ElseIf MainForm.itar_ear.Text = "EAR" Then
            End If
            MainForm.lbl_status.Text = "Add Panel Legend is complete."
            MainForm.cmd_status_light.BackColor = Drawing.Color.Green

            pcbdoc.TransactionEnd(True)
        End If

    End Sub

    ''' <summary>
    ''' Clears the legend in FabLink. It deletes every instance of the legend and statement cells,
    ''' then picks fabrication, conductor and user layer texts inside a fixed box under the panel
    ''' border.
    ''' </summary>
    Public Sub clear_infoblk_area_fablink()
        ' cleraing the panel legend area in FabLink
        Dim obj_fabcell As Cell
        Dim obj_fabcells As Cells
        Dim fablink_txt As FabricationLayerText
        Dim fablink_Conductor_txt As ConductorLayerText
        Dim fablink_Conductor_txts As Object
        Dim fablink_txt_objects As Object
        Dim fablink_UserLayer_txt As UserLayerText
        Dim fablink_UserLayer_txts As Object
        Dim zero_point(4, 2) As Object
        Dim pt1_x, pt1_y, pt2_x, pt2_y As Double

        ' do a Fablink pick method to find and delete things in the text areas below
        On Error Resume Next

        MainForm.lbl_status.Text = "Clear Legend in progress . . . "
        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()


        obj_fabcells = fabdoc.Cells("*")
        For Each obj_fabcell In obj_fabcells
            Select Case obj_fabcell.Name
                Case "INFOBLK"
                    ' Every placed component of these cells is deleted, wherever it sits, not only
                    ' those inside the box.
                    obj_fabcell.Components.Delete()
                Case "INFOBLK_2011"
                    obj_fabcell.Components.Delete()
                Case "BIS_STATEMENT"
                    obj_fabcell.Components.Delete()
                Case "BIS_STATEMENT_A11"
                    obj_fabcell.Components.Delete()
                Case "ITAR_STATEMENT_A11"
                    obj_fabcell.Components.Delete()
                Case "ITAR_STATEMENT"
                    obj_fabcell.Components.Delete()
            End Select
        Next

        With fabdoc.PanelBorder.Extrema()
            ' the legend's spot: centred on the panel border, as do_infoblk_fablink places it
            pt1_x = (.MinX + .MaxX) / 2 - 2600
            pt2_x = (.MinX + .MaxX) / 2 + 2600
            pt2_y = .MinY()
            pt1_y = pt2_y - 5000

        End With

        ' setting all the delete and pick processes inside the zero point area
        fablink_txt_objects = fabdoc.Pick(pt1_x, pt1_y, pt2_x, pt2_y, EPcbObjectClassType.epcbObjectClassFabricationLayerText)
        If fablink_txt_objects Is Nothing Then
        Else
            For Each fablink_txt In fablink_txt_objects
                fablink_txt.Delete()
            Next
        End If
        fablink_Conductor_txts = fabdoc.Pick(pt1_x, pt1_y, pt2_x, pt2_y, EPcbObjectClassType.epcbObjectClassConductorLayerText)
        If fablink_Conductor_txts Is Nothing Then
        Else
            For Each fablink_Conductor_txt In fablink_Conductor_txts
                fablink_Conductor_txt.Delete()
            Next
        End If
        ' Every user layer text in the box is removed, whatever its layer. Only the Xpedition
        ' variant filters by layer.
        fablink_UserLayer_txts = fabdoc.Pick(pt1_x, pt1_y, pt2_x, pt2_y, EPcbObjectClassType.epcbObjectClassUserLayerText)
        If fablink_UserLayer_txts Is Nothing Then
        Else
            For Each fablink_UserLayer_txt In fablink_UserLayer_txts
                fablink_UserLayer_txt.Delete()
            Next
        End If

        MainForm.lbl_status.Text = "Clear Panel Legend is complete."
        MainForm.cmd_status_light.BackColor = Drawing.Color.Green


    End Sub

    ''' <summary>
    ''' Xpedition legend clear. Cell instances are deleted before the transaction starts. The text
    ''' deletes run inside it and are filtered to the GALROZA user layers.
    ''' </summary>
    Public Sub clear_infoblk_area_expedition()
        Dim obj_fabcell As Cell
        Dim obj_fabcells As Cells
        Dim fablink_txt As FabricationLayerText
        Dim fablink_Conductor_txt As ConductorLayerText
        Dim fablink_Conductor_txts As Object
        Dim fablink_txt_objects As Object
        Dim fablink_UserLayer_txt As UserLayerText
        Dim fablink_UserLayer_txts As Object
        Dim zero_point(4, 2) As Object
        Dim pt1_x, pt1_y, pt2_x, pt2_y As Double


        MainForm.lbl_status.Text = "Clear Legend in progress . . . "
        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        ' These deletes happen outside the transaction below, so a rollback there does not restore
        ' them.
        obj_fabcells = pcbdoc.Cells("*")
        For Each obj_fabcell In obj_fabcells
            Select Case obj_fabcell.Name
                Case "INFOBLK"
                    obj_fabcell.Components.Delete()
                Case "INFOBLK_2011"
                    obj_fabcell.Components.Delete()
                Case "BIS_STATEMENT"
                    obj_fabcell.Components.Delete()
                Case "BIS_STATEMENT_A11"
                    obj_fabcell.Components.Delete()
                Case "ITAR_STATEMENT_A11"
                    obj_fabcell.Components.Delete()
                Case "ITAR_STATEMENT"
                    obj_fabcell.Components.Delete()
            End Select
        Next

        Try
            If pcbdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then

                'get extrema data and create a point for the lower left corner
                With pcbdoc.BoardOutline.Extrema()
                    ' the legend's spot: centred on the board outline, as do_infoblk_expedition places it
                    pt1_x = (.MinX + .MaxX) / 2 - 2600
                    pt2_x = (.MinX + .MaxX) / 2 + 2600
                    pt2_y = .MinY()
                    pt1_y = pt2_y - 5000
                End With

                ' setting all the delete and pick processes inside the zero point area
                fablink_txt_objects = pcbdoc.Pick(pt1_x, pt1_y, pt2_x, pt2_y, EPcbObjectClassType.epcbObjectClassFabricationLayerText)
                If fablink_txt_objects Is Nothing Then
                Else
                    For Each fablink_txt In fablink_txt_objects
                        fablink_txt.Delete()
                    Next
                End If
                fablink_Conductor_txts = pcbdoc.Pick(pt1_x, pt1_y, pt2_x, pt2_y, EPcbObjectClassType.epcbObjectClassConductorLayerText)
                If fablink_Conductor_txts Is Nothing Then
                Else
                    For Each fablink_Conductor_txt In fablink_Conductor_txts
                        fablink_Conductor_txt.Delete()
                    Next
                End If

                'need to make sure that we only delete user layer texts on the GALROZA user layer
                ' can't take any chances on eliminating layers that are already part of the design
                ' such as holes for our spacing/fixtureing tool!!!!
                fablink_UserLayer_txts = pcbdoc.Pick(pt1_x, pt1_y, pt2_x, pt2_y, EPcbObjectClassType.epcbObjectClassUserLayerText)
                If fablink_UserLayer_txts Is Nothing Then
                Else
                    ' could use sequantial ID to keep track of the legend objects also.
                    For Each fablink_UserLayer_txt In fablink_UserLayer_txts
                        ' The layer list must be loaded before this runs, as do_infoblk_expedition
                        ' does. Texts on any other user layer in the box are kept.
                        If GALROZA_userlayers.Contains(fablink_UserLayer_txt.UserLayer.Name) Then
                            fablink_UserLayer_txt.Delete()
                        End If
                    Next
                End If
                pcbdoc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' Discards any text deletes already made in this transaction.
            pcbdoc.TransactionEnd(False)
        End Try

        MainForm.lbl_status.Text = "Clear Xpedition Legend area is complete."
        MainForm.cmd_status_light.BackColor = Drawing.Color.Green
    End Sub
#End Region


    ''' <summary>
    ''' Rewrites the panel border with its own points and a line width of 1 mil. The document unit
    ''' is saved first and restored afterward.
    ''' </summary>
    Sub set_panel_border_line_thickness_a()

        Dim was_unit As Integer
        was_unit = fabdoc.CurrentUnit
        fabdoc.CurrentUnit = EPcbUnit.epcbUnitMils
        Dim panelborder0 As PanelBorder = fabdoc.PanelBorder
        With panelborder0
            Dim line_width As Double
            Dim o_geo As Geometry
            o_geo = .Geometry
            line_width = 1.0

            Dim data As Object = o_geo(EPcbUnit.epcbUnitCurrent)
            ' Dimension 2 indexes the points from 0, so the count is UBound + 1.
            Dim points_num As Integer = UBound(data, 2) + 1
            Try
                panelborder0 = fabdoc.PutPanelBorder(points_num, data, line_width, EPcbUnit.epcbUnitCurrent)
            Catch ex As Exception
                MsgBox("unable to reset panel border width . . .")
                ' This exit skips the unit restore, so the document stays in mils.
                Exit Sub
            End Try
        End With

        fabdoc.CurrentUnit = was_unit
    End Sub

    ''' <summary>
    ''' Sets the panel border grow/shrink through the Properties dialog with UI Automation and
    ''' SendKeys, because the border cannot be edited directly here.
    ''' </summary>
    Sub set_panel_border_line_thickness_b()
        ' Select Panel Border >> right click and go to Properties
        ' found out that FabLink does not support selecting the top level of panel border nested boxes
        ' so trying a different approach

        Dim panelborder0 As PanelBorder = fabdoc.PanelBorder
        ' Spins until the border reports selected. Properties only acts on the current selection.
        Do While panelborder0.Selected = False
            panelborder0.Selected = True
        Loop

        ' we always have 2 windows open, so find the 2nd one
        Dim win As AutomationElement
        Dim cur_win As AutomationElement
        Dim cur_win_name As String
        Dim prop_win As AutomationElement

        ' before we use fabdoc to do anything, refering to it with fabapp at the same time
        ' gets rid of problems of trying to change things before the AE has been populated - eliminates the 
        ' null exception problems
        With fabapp.Gui
            .ActiveMode = EPcbMode.epcbModeDrawing

            ' Getting the FabLink window and making sure that it is not already selected
            win = AutomationElement.RootElement
            Dim ctl_type As ControlType = ControlType.Window
            Dim winCollection As AutomationElementCollection = win.FindAll(TreeScope.Children, _
            New PropertyCondition(AutomationElement.ControlTypeProperty, ctl_type))
            For Each win In winCollection
                cur_win = win
                cur_win_name = cur_win.Current.Name.ToString

                If InStr(cur_win_name, "FabLink") > 0 Then
                    Debug.Print("found the Fablink window")
                    Exit For
                End If
            Next

            If (cur_win Is Nothing) Then
                Debug.Print("Fablink window lost. Exiting.")
                Exit Sub
            End If

            cur_win.SetFocus()

            ' Up to 42 Edit->Properties commands, with 41 sleeps of 100 ms between them, about 4.1
            ' s before giving up.
            Dim stopCount As Integer = 0
            Do While True

                Debug.Print("trying to find the properties window")
                prop_win = cur_win.FindFirst(TreeScope.Children, _
                        New PropertyCondition(AutomationElement.NameProperty, "Properties"))
                If Not (prop_win Is Nothing) Then
                    Exit Do
                Else
                    .ProcessCommand("Edit->Properties", True)

                    If stopCount > 40 Then
                        Debug.Print("Couldn't find the properties window. Exiting")
                        Exit Sub
                    Else
                        stopCount = stopCount + 1
                        System.Threading.Thread.Sleep(100)
                    End If
                End If
            Loop

            prop_win.SetFocus()

            Debug.Print("Apparently we have found the Properties dialog window")

            ' Reselects in case opening the dialog cleared the selection.
            Do While panelborder0.Selected = False
                panelborder0.Selected = True
            Loop

            ' now looking for the Line Width box
            Dim gs_box As AutomationElement
            Dim cur_gs_box_name As String

            ' 8/7/2020 the Grow/Shrink box is an edit box
            ctl_type = ControlType.Edit

            winCollection = prop_win.FindAll(TreeScope.Children, _
        New PropertyCondition(AutomationElement.ControlTypeProperty, ctl_type))
            For Each gs_box In winCollection
                cur_gs_box_name = gs_box.Current.Name.ToString
                Debug.Print("name is " & cur_gs_box_name.ToString)
                If InStr(cur_gs_box_name, "Shrink") > 0 Then
                    Debug.Print("and now we have found the Grow/Shrink box")
                    Exit For
                End If
            Next
            Debug.Print("Final gs_box name is " & gs_box.Current.Name.ToString)

            If (gs_box Is Nothing) Then
                Debug.Print("We are unable to locate the Line Width box in the Properties window")
                Exit Sub
            Else
                ' SendKeys types into whatever has focus, so focus and a short pause must come
                ' before each send.
                gs_box.SetFocus()
                System.Threading.Thread.Sleep(100)
                ' send a signal to grow if where minus one to shrink
                ' sending the minus 1 to shrink requires the ^ to pass the complete thing before
                ' being successful!!!!
                SendKeys.SendWait("-1")
                SendKeys.SendWait("^{ENTER}")

                gs_box.SetFocus()
                Debug.Print("We have the properties window and the Line Width box and are about to send the rest of the sendkeys")
                System.Threading.Thread.Sleep(100)

                ' then disable the grow and shrink
                SendKeys.SendWait("1")
                SendKeys.SendWait("^{ENTER}")

                Debug.Print("sendkeys is done")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Places a circle at x, y with radius rad on the GALROZA_Dimensions_Panel user layer and
    ''' returns the new graphic so the caller can attach a dimension to it.
    ''' </summary>
    Public Function get_h_object_for_panel_hole_dimension(ByVal x As Double, ByVal y As Double, ByVal rad As Double) As Object
        ' this places a new circle on the panel layer inside the same area as the panel HOLE area, but instead
        ' uses the rad of the selected hole in the FORM1
        Dim use_layer As IMGCPCBUserLayer
        Dim circle_data(1, 1) As Object
        Dim temp_gfx As UserLayerGfx

        use_layer = fabdoc.UserLayers("GALROZA_Dimensions_Panel")
        circle_data = fabapp.Utility.CreateCircleXYR(x, y, rad)
        temp_gfx = fabdoc.PutUserLayerGfx(use_layer, 0#, 3, circle_data, False)

        Return temp_gfx
    End Function

    ''' <summary>
    ''' Template cleanup. It removes boards, all components, dimensions, fabrication and user layer
    ''' graphics inside the border, then the legend area.
    ''' </summary>
    Sub clear_panel()
        ' this is not part of the standard process, but is useful when creating templates or it's just one of those days . . . .
        ' delete cells, panel hole GFX and panels especially for use with templates . . . but not everything just certain objects
        ' make sure that we are still connected to the FAB DOC at this point to run the commands below . . .
        get_fabdoc()

        ' fabdoc is tested only after get_fabdoc, so the check reflects the fresh lookup.
        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for the Clear Panel function to work.")
            Exit Sub
        End If

        ' *will* delete the panel and the panel cells from the design!

        Dim pbdrs As Boards = fabdoc.Boards(EPcbSelectionType.epcbSelectAll)
        For Each pbdr As Board In pbdrs
            ' Skips entries already invalid, for example removed along with an earlier board.
            If pbdr.IsValid Then
                pbdr.Delete()
            End If
        Next

        ' *will* delete all component groups at layout/design level inside the panel outline, but not the panel holes defined via holes
        Dim lay_comps As Components
        lay_comps = fabdoc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll)
        For Each lay_comp As Component In lay_comps
            lay_comp.Delete()
        Next
        ' *will* delete all panel holes inside the panel outline
        Dim fablink_gfx_objects As Object
        Dim fab_layer_gfx As FabricationLayerGfx

        With fabdoc.PanelBorder.Extrema()
            ' Only fabrication graphics inside the panel border extents are picked. Anything
            ' outside them stays.
            fablink_gfx_objects = fabdoc.Pick(.MinX, .MinY, .MaxX, .MaxY, EPcbObjectClassType.epcbObjectClassFabricationLayerGfx)
            If Not fablink_gfx_objects Is Nothing Then
                For Each fab_layer_gfx In fablink_gfx_objects
                    fab_layer_gfx.Delete()
                Next
            End If

            ' Get rid of any dimensions on the panel.   This is a new step for PB because we are also using the
            ' holes on the panel layer with dimensions for finding the center of the outline.
            Dim fabdimensions As Dimensions = fabdoc.Dimensions(EPcbSelectionType.epcbSelectAll)
            If Not fabdimensions Is Nothing Then
                For Each fabdimension As Dimension In fabdimensions
                    fabdimension.Delete()
                Next
            End If

            ' *will* delete all GALROZA userlayers gfx anywyere in the design
            Dim fablink_UserLayer_gfx_objects As Object
            ' The pick is limited to the panel border extents but covers every user layer, not
            ' only the GALROZA ones.
            fablink_UserLayer_gfx_objects = fabdoc.Pick(.MinX, .MinY, .MaxX, .MaxY, EPcbObjectClassType.epcbObjectClassUserLayerGfx)
            If Not fablink_UserLayer_gfx_objects Is Nothing Then
                For Each fablink_user_layer_gfx As UserLayerGfx In fablink_UserLayer_gfx_objects
                    If fablink_user_layer_gfx.IsValid Then
                        fablink_user_layer_gfx.Delete()
                    End If
                Next
            End If
        End With
        ' if we want to delete all the panel text . . . why not . .. it's just for the templates, not for real panels

        clear_infoblk_area_fablink()

#If DEBUG Then
        Debug.Print("clear_panel is complete")
#End If

        MainForm.lbl_status.Text = "Clear Panel is complete."
        MainForm.cmd_status_light.BackColor = Drawing.Color.Green

    End Sub
End Module
