Imports System.Text
Imports System.IO
Imports System.Math

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds every checked layer in a fixed order: copper, dielectric, components, soldermask,
    ''' silkscreen, RF walls, vias, holes, then board cutouts. DXF files go to support_docs_path
    ''' without the matrev prefix, so each run overwrites them. Part files get the prefix, e.g.
    ''' support_docs_path &amp; matrev &amp; "_HOT_COPPER_TOP.SLDPRT".
    ''' </summary>
    Sub create_3d_board_models_old()
        Dim sw As New Stopwatch
        sw.Start()
        ' Both flags start False on every run, so copper shapes load below only if they are set
        ' True before the checks that follow.
        Me.top_copper = False
        Me.bottom_copper = False
        'create a user layer in the pcb file for sketching
        CreateUserLayer("ARX_SANDBOX", pcbdoc)
        'get all the nets and remove the chassis net
        hot_nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True)
        Dim net As MGCPCB.Net
        ' Walks backwards so Remove(i) cannot shift an index still to be visited. Exit For stops
        ' after the first net with the chassis name. If no net matches, hot_nets keeps every net.
        For i = hot_nets.Count - 1 To 0 Step -1
            net = hot_nets.Item(i)
            If net.Name = Me.cbo_chassis_net.Text Then
                hot_nets.Remove(i)
                Exit For
            End If
        Next
        ' Passes the chassis net name chosen in the combo box as the selection filter for the
        ' ground net set.
        gnd_nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True, Me.cbo_chassis_net.Text)
        ' Fetched by its own call rather than reusing hot_nets, from which the chassis net has
        ' just been removed.
        all_nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True)
        Dim dxf_path As String = support_docs_path
        Dim dxf_name As String = support_docs_path & matrev & "_"

        setup_layers_to_process()
        'load all coppers
        If Me.top_copper Then
            load_copper_layer_shapes(1) 'get TOP shapes
        End If

        If Me.bottom_copper Then
            ' Layers are numbered from 1 (top) to LayerCount (bottom), so LayerCount is the bottom
            ' copper layer.
            load_copper_layer_shapes(pcbdoc.LayerCount) 'get BOTTOM shapes
        End If


        'top copper hot nets
        If Me.chk_hot_copper_top.Checked Then
            Dim board_layer As New board_layer
            board_layer = c_layers(1) 'top copper layer
            board_layer.color = red
            board_layer.nets = hot_nets
            ' The layer number in the file name keeps the top and bottom DXF files for the same
            ' net set apart.
            board_layer.dxf_file = dxf_path & "dxf_hot_copper_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "HOT_COPPER_TOP.SLDPRT"
            board_layer.name = "HOT COPPER TOP"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If
        'top copper for gnd nets
        If Me.chk_ground_copper_top.Checked Then
            Dim board_layer As New board_layer
            board_layer = c_layers(1) 'top copper layer
            board_layer.color = copper
            board_layer.nets = gnd_nets
            board_layer.dxf_file = dxf_path & "dxf_gnd_copper_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "GND_COPPER_TOP.SLDPRT"
            board_layer.name = "GND COPPER TOP"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If
        'copper bottom hot nets
        If Me.chk_hot_copper_bottom.Checked Then
            Dim board_layer As New board_layer
            board_layer = c_layers(pcbdoc.LayerCount) 'bottom copper layer
            board_layer.color = red
            board_layer.nets = hot_nets
            board_layer.dxf_file = dxf_path & "dxf_hot_copper_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "HOT_COPPER_BOTTOM.SLDPRT"
            board_layer.name = "HOT COPPER BOTTOM"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If
        'copper bottom gnd nets
        If Me.chk_ground_copper_bottom.Checked Then
            Dim board_layer As New board_layer
            board_layer = c_layers(pcbdoc.LayerCount) 'bottom copper layer
            board_layer.color = red
            board_layer.nets = gnd_nets
            board_layer.dxf_file = dxf_path & "dxf_gnd_copper_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "GND_COPPER_BOTTOM.SLDPRT"
            board_layer.name = "GND COPPER BOTTOM"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If
        '------------ TOP COPPER LAYER ---------
        Dim back_side_using_default_color As Boolean = True

        'top copper - ALL NETS
        If Me.chk_top_copper_all_nets.Checked Then
            Dim board_layer As New board_layer
            board_layer = c_layers(1) 'TOP copper layer
            board_layer.color = get_random_color()
            board_layer.nets = all_nets
            board_layer.dxf_file = dxf_path & "dxf_all_copper_layer_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "ALL_COPPER_LAYER_" & board_layer.layer_number & ".SLDPRT"
            board_layer.name = "TOP COPPER ALL NETS"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If
        'bottom copper - ALL NETS
        If Me.chk_bottom_copper_all_nets.Checked Then
            Dim board_layer As New board_layer
            board_layer = c_layers(pcbdoc.LayerCount) 'BOTTOM copper layer
            board_layer.color = get_random_color()
            board_layer.nets = all_nets
            board_layer.dxf_file = dxf_path & "dxf_all_copper_layer_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "ALL_COPPER_LAYER_" & board_layer.layer_number & ".SLDPRT"
            board_layer.name = "BOTTOM COPPER ALL NETS"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If
        'internal copper layers
        If Me.chk_internal_copper_layers.Checked Then
            ' Only the inner layers are visited. On a two-layer board the range 2 to 1 is empty
            ' and the loop does not run.
            For i = 2 To pcbdoc.LayerCount - 1
                copper_layer = i
                Dim board_layer As New board_layer
                board_layer = c_layers(i) 'layer
                board_layer.color = get_random_color()
                board_layer.nets = all_nets
                board_layer.dxf_file = dxf_path & "dxf_all_copper_layer_" & board_layer.layer_number & ".dxf"
                board_layer.sw_part_file = dxf_name & "ALL_COPPER_LAYER_" & board_layer.layer_number & ".SLDPRT"
                board_layer.name = "INTERNAL COPPER LAYER " & board_layer.layer_number
                process_board_layers_old(board_layer)
                board_layer = Nothing
            Next
        End If
        '------------ end internal copper -------
        Dim first_dielectric_layer As Boolean = True
        ' dielectric layers
        If Me.chk_dielectric_layers.Checked Then
            ' d_layers is indexed from 1. Each dielectric is named after the copper layers on
            ' either side of it.
            For i = 1 To d_layers.Count
                Dim board_layer As New board_layer
                board_layer = d_layers(i)
                board_layer.color = dielectric_color
                board_layer.nets = Nothing
                ' In VB, + binds tighter than &, so the number is added before it is joined to the
                ' text. For example, layer_number 3 gives "dxf_dielectric_layer_3-4.dxf".
                board_layer.dxf_file = dxf_path & "dxf_dielectric_layer_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".dxf"
                board_layer.sw_part_file = dxf_name & "DIELECTRIC_LAYER_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".SLDPRT"
                board_layer.name = "DIELECTRIC LAYER " & board_layer.layer_number & "-" & board_layer.layer_number + 1
                process_board_layers_old(board_layer)
                board_layer = Nothing
            Next
        End If

        ' components
        back_side_using_default_color = True

        ' The three component bands share layer_number 2 and a bottom-side setup. They differ only
        ' in thickness and file names, so each band writes its own DXF and part file.
        If Me.chk_comps_bottom.Checked Then
            Dim board_layer As New board_layer
            board_layer.type = layer_type.component
            board_layer.thickness = comp_1mm
            board_layer.layer_number = 2
            board_layer.offset = 0
            board_layer.flip_offset = False
            ' Bottom-side items start at the sketch plane with offset 0 and a flipped extrusion.
            ' Top-side items (top silkscreen, RF walls) instead start at the top copper offset
            ' without flipping.
            board_layer.flip_extrusion = True
            board_layer.start_condition = start_condition.sketch_plane
            board_layer.color = dark_blue
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_component_bottom_1mm.dxf"
            board_layer.sw_part_file = dxf_name & "COMPONENTS_BOTTOM_1mm_.SLDPRT"
            board_layer.name = "COMPONENTS <1mm"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        If Me.chk_comps_bottom_1_2_mm.Checked Then
            Dim board_layer As New board_layer
            board_layer.type = layer_type.component
            board_layer.thickness = comp_1_2mm
            board_layer.layer_number = 2
            board_layer.offset = 0
            board_layer.flip_offset = False
            board_layer.flip_extrusion = True
            board_layer.start_condition = start_condition.sketch_plane
            board_layer.color = dark_blue
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_component_bottom_1-2mm.dxf"
            board_layer.sw_part_file = dxf_name & "COMPONENTS_BOTTOM_1-2mm_.SLDPRT"
            board_layer.name = "COMPONENTS 1-2mm"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        If Me.chk_comps_bottom_2mm.Checked Then
            Dim board_layer As New board_layer
            board_layer.type = layer_type.component
            board_layer.thickness = comp_2mm
            board_layer.layer_number = 2
            board_layer.offset = 0
            board_layer.flip_offset = False
            board_layer.flip_extrusion = True
            board_layer.start_condition = start_condition.sketch_plane
            board_layer.color = dark_blue
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_component_bottom_2mm.dxf"
            board_layer.sw_part_file = dxf_name & "COMPONENTS_BOTTOM_2mm_.SLDPRT"
            board_layer.name = "COMPONENTS >2mm"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        ' soldermask
        Dim sm_top_using_default_color As Boolean = True
        If Me.chk_sm_top.Checked Then
            Dim board_layer As New board_layer
            ' Index 1 is the top soldermask and index 2 the bottom.
            board_layer = sm_layers(1) 'top soldermask
            board_layer.color = green
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_soldermask_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "SOLDERMASK_TOP.SLDPRT"
            board_layer.name = "SOLDERMASK TOP"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        If Me.chk_sm_bottom.Checked Then
            Dim board_layer As New board_layer
            board_layer = sm_layers(2) 'bottom soldermask
            board_layer.color = green
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_soldermask_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "SOLDERMASK_BOTTOM.SLDPRT"
            board_layer.name = "SOLDERMASK BOTTOM"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        ' silkscreen
        If Me.chk_ss_top.Checked Then
            Dim board_layer As New board_layer
            board_layer = New board_layer
            board_layer.type = layer_type.silkscreen
            board_layer.thickness = top_ss_thickness
            board_layer.layer_number = 1
            ' Starts at the top copper layer's offset so the silkscreen sits on the top surface.
            board_layer.offset = c_layers(1).offset
            board_layer.flip_offset = False
            board_layer.flip_extrusion = False
            board_layer.start_condition = start_condition.offset
            board_layer.color = white
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_silkscreen_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "SILKSCREEN_TOP.SLDPRT"
            board_layer.name = "SILKSCREEN TOP"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        If Me.chk_ss_bottom.Checked Then
            Dim board_layer As New board_layer
            board_layer = New board_layer
            board_layer.type = layer_type.silkscreen
            board_layer.thickness = bottom_ss_thickness
            board_layer.layer_number = 2
            board_layer.offset = 0
            board_layer.flip_offset = False
            board_layer.flip_extrusion = True
            board_layer.start_condition = start_condition.sketch_plane
            board_layer.color = white
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_silkscreen_" & board_layer.layer_number & ".dxf"
            board_layer.sw_part_file = dxf_name & "SILKSCREEN_BOTTOM.SLDPRT"
            board_layer.name = "SILKSCREEN BOTTOM"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        'RF walls
        Dim first_rf_wall As Boolean = True
        If Me.chk_rf_walls_1.Checked Then
            Dim board_layer As New board_layer
            board_layer = New board_layer
            board_layer.type = layer_type.RF_wall
            board_layer.thickness = sw_rf_wall_thickness
            board_layer.layer_number = 1
            board_layer.offset = c_layers(1).offset
            board_layer.flip_offset = False
            board_layer.flip_extrusion = False
            board_layer.start_condition = start_condition.offset
            board_layer.color = blue
            board_layer.nets = Nothing
            board_layer.dxf_file = dxf_path & "dxf_rf_walls_top.dxf"
            board_layer.sw_part_file = dxf_name & "RF_WALLS_TOP.SLDPRT"
            board_layer.name = "RF WALLS"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        'vias
        Dim first_via_layer As Boolean = True
        If Me.chk_vias.Checked Then
            For i = 1 To v_layers.Count
                Dim board_layer As New board_layer
                board_layer = v_layers(i)
                board_layer.color = get_random_color()
                board_layer.nets = Nothing
                board_layer.dxf_file = dxf_path & "dxf_via_layer_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".dxf"
                board_layer.sw_part_file = dxf_name & "VIA_LAYER_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".SLDPRT"
                board_layer.name = "VIA LAYER " & board_layer.layer_number & "-" & board_layer.layer_number + 1
                process_board_layers_old(board_layer)
                board_layer = Nothing
            Next
        End If
        ' Reuses the via layer ranges but changes the type, so the holes are sent to the non-via
        ' plated hole getter. The file and part names are distinct from the via outputs.
        If Me.chk_non_via_plated_holes.Checked Then 'non-via
            For i = 1 To v_layers.Count
                Dim board_layer As New board_layer
                board_layer = v_layers(i)
                board_layer.color = get_random_color()
                board_layer.nets = Nothing
                board_layer.type = layer_type.non_via_plated_hole
                board_layer.dxf_file = dxf_path & "dxf_non_via_plated_holes_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".dxf"
                board_layer.sw_part_file = dxf_name & "NON_VIA_PLATED_HOLES_LAYER_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".SLDPRT"
                board_layer.name = "NON-VIA PLATED HOLES LAYER " & board_layer.layer_number & "-" & board_layer.layer_number + 1
                process_board_layers_old(board_layer)
                board_layer = Nothing
            Next
        End If
        If Me.chk_non_plated_holes.Checked Then
            For i = 1 To v_layers.Count 'non-plated holes
                Dim board_layer As New board_layer
                board_layer = v_layers(i)
                board_layer.color = get_random_color()
                board_layer.nets = Nothing
                board_layer.type = layer_type.non_plated_hole
                board_layer.dxf_file = dxf_path & "dxf_non_plated_holes_layer_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".dxf"
                board_layer.sw_part_file = dxf_name & "NON_PLATED_HOLES_LAYER_" & board_layer.layer_number & "-" & board_layer.layer_number + 1 & ".SLDPRT"
                board_layer.name = "NON-PLATED HOLES LAYER " & board_layer.layer_number & "-" & board_layer.layer_number + 1
                process_board_layers_old(board_layer)
                board_layer = Nothing
            Next
        End If
        '----- create boards with cutouts ---------
        Dim first_board_cutouts As Boolean = True
        If Me.chk_board_with_cutouts.Checked Then
            'top only here
            Dim board_layer As New board_layer
            ' For board layers the layer number is not used. The getter is called with 1 for the
            ' top and LayerCount for the bottom.
            board_layer.layer_number = 0
            board_layer.flip_extrusion = False
            board_layer.flip_offset = False
            board_layer.start_condition = start_condition.sketch_plane
            board_layer.type = layer_type.board
            board_layer.color = get_random_color()
            board_layer.nets = Nothing
            board_layer.thickness = total_board_thickness
            board_layer.offset = 0
            board_layer.dxf_file = dxf_path & "dxf_board_with_cutouts_top.dxf"
            board_layer.sw_part_file = dxf_name & "BOARD_WITH_CUTOUTS_TOP.SLDPRT"
            board_layer.name = "BOARD WITH CUTOUTS TOP"
            process_board_layers_old(board_layer)
            board_layer = Nothing
            'bottom here
            board_layer = New board_layer
            board_layer.layer_number = 0
            board_layer.flip_extrusion = False
            board_layer.flip_offset = False
            board_layer.start_condition = start_condition.sketch_plane
            board_layer.type = layer_type.board_with_cutouts_bottom
            board_layer.color = get_random_color()
            board_layer.nets = Nothing
            board_layer.thickness = total_board_thickness
            board_layer.offset = 0
            board_layer.dxf_file = dxf_path & "dxf_board_with_cutouts_bottom.dxf"
            board_layer.sw_part_file = dxf_name & "BOARD_WITH_CUTOUTS_BOTTOM.SLDPRT"
            board_layer.name = "BOARD WITH CUTOUTS BOTTOM"
            process_board_layers_old(board_layer)
            board_layer = Nothing
        End If

        ' Set only after every selected layer has been processed.
        proceed = True

        sw.Stop()
        Dim ts As TimeSpan = sw.Elapsed
        ' Minutes is the minutes part of the elapsed time only, and seconds are not zero-padded.
        ' For example, 125 s prints as "2:5".
        Debug.Print("Script completion in " & ts.Minutes & ":" & ts.Seconds)
        lbl_status.Text = "Create Hot Net Data complete"
        lbl_status.ForeColor = Color.DarkRed
        ' Lets the label repaint while the whole run is still on the UI thread.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Gets the DXF text for one board layer according to its type and saves it. Unless DXF-only is
    ''' checked, it then builds the SolidWorks part from that DXF. Trivial dialogs in the PCB
    ''' application are suppressed while this runs.
    ''' </summary>
    Sub process_board_layers_old(bl As board_layer)
        Dim sb As New StringBuilder
        Dim export_path As String

        pcbapp.Gui.SuppressTrivialDialogs = True

        lbl_status.Text = "Processing board layer: " & bl.name
        lbl_status.ForeColor = Color.Black
        Application.DoEvents()

        ' Starts as Nothing so that a layer type no Case handles, or a getter that returns
        ' Nothing, ends at the Exit Sub below and writes no file.
        sb = Nothing

        Select Case bl.type

            Case layer_type.conductor
                Dim layer_name As String = bl.name.Replace(" ", "_")
                ' Layer 1 and LayerCount are the outer copper layers. Every other number uses the
                ' inner-layer getter.
                If bl.layer_number = 1 Or bl.layer_number = pcbdoc.LayerCount Then
                    sb = get_surface_copper_dxfstr(bl.layer_number, bl.nets, layer_name)
                Else
                    sb = get_inner_layer_copper_dxfstr(bl.layer_number, bl.nets, layer_name)
                End If
            Case layer_type.solder_mask
                sb = get_soldermask_shapes(bl.layer_number)
            Case layer_type.silkscreen
                sb = get_silkscreen_shapes_2(bl.layer_number)
            Case layer_type.dielectric
                sb = get_dielectric_shapes(bl.layer_number)
            Case layer_type.via
                sb = get_via_shapes(bl.layer_number)
            Case layer_type.RF_wall
                sb = get_rf_wall_dxf_data()
            Case layer_type.component
                ' The 2 is passed as a constant, while the layer number set on the component layer
                ' is passed separately.
                sb = get_component_shapes_2(2, bl.layer_number) 'assuming all are on bottom
            Case layer_type.non_via_plated_hole
                sb = get_non_via_plated_hole_shapes(bl.layer_number)
            Case layer_type.non_plated_hole
                sb = get_non_plated_hole_shapes(bl.layer_number)
            Case layer_type.board
                sb = get_dxf_for_board_with_cutouts(1)
            Case layer_type.board_with_cutouts_bottom
                sb = get_dxf_for_board_with_cutouts(pcbdoc.LayerCount)
        End Select

        If sb Is Nothing Then Exit Sub
        bl.dxfstr = sb 'set board layer string

        dxf_file = bl.dxf_file
        lbl_status.Text = export_path & "Saving the DXF file . . ."
        save_file(sb.ToString, "", dxf_file)
        ' The DXF is always saved first, because the part step imports it from dxf_file.
        If Not chk_dxf_file_only.Checked Then
            lbl_status.Text = export_path & "Creating the SolidWorks Part file for " & bl.name & " . . ."
            create_copper_dxf_for_image_part(bl) 'imports copper dxf part and generates copper ouline for extrusion and extrudes it
        End If

        pcbapp.Gui.SuppressTrivialDialogs = False

    End Sub

    ''' <summary>
    ''' Fills all_vias with one via_object per via in the design, keyed by UniqueId. Each entry
    ''' records the drill diameter, padstack, start and end layer, and position.
    ''' </summary>
    Sub get_vias()
        'collect layer ranges
        Dim lrs As MGCPCB.LayerRanges
        lrs = pcbdoc.LayerRanges
        Dim c_start_layer, c_end_layer As Integer
        For Each comp_lr As MGCPCB.LayerRange In lrs
            c_start_layer = comp_lr.StartLayer
            c_end_layer = comp_lr.EndLayer
        Next
        'load all vias
        mod_Automation_Module.all_vias.Clear()
        Dim tvias As MGCPCB.Vias
        tvias = pcbdoc.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
        Dim tvia As MGCPCB.Via
        Dim via As New via_object
        Dim top_ps As MGCPCB.Padstack
        Dim hld As MGCPCB.Hole
        Dim hls As MGCPCB.Holes

        Dim sw As New Stopwatch

        sw.Start()
        Dim tot As Integer = tvias.Count
        Dim x As Integer = 0
        lbl_status.Text = "Collecting " & tvias.Count & " Vias . . ."
        For Each tvia In tvias
            ' A new object for each via, so no two entries share state.
            via = New via_object
            top_ps = tvia.CurrentPadstack
            hls = top_ps.Holes
            ' If a padstack has several holes, the last one's diameter is kept. With no holes, drl
            ' stays at its default.
            For Each hld In hls
                ' epcbUnitCurrent returns values in the design's current units, so drl, x and y
                ' share whatever unit the document uses.
                via.drl = hld.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Next
            via.ps = top_ps
            via.sl = tvia.StartLayer
            via.el = tvia.EndLayer
            via.x = tvia.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            via.y = tvia.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            via.id = tvia.UniqueId
            all_vias.Add(tvia.UniqueId, via)
            x = x + 1
            ' For example, 37 of 200 vias gives Int(18.5) = 18. The bar reaches 100 on the last
            ' via. With no vias the loop body never runs, so tot = 0 is never divided by.
            pb_status.Value = Int(x / tot * 100)
        Next
        pb_status.Value = 0
        sw.Stop()
        Dim ts As TimeSpan = sw.Elapsed
        Dim mins As String = ts.Minutes
        Dim sec As String = ts.Seconds
        Dim ms As String = ts.Milliseconds
        Dim st As String = mins & ":" & sec & "." & ms
        lbl_status.Text = "Done collecting " & tvias.Count & " vias, " & st
    End Sub

    Public Function convert_shape_to_dxf_entity(ptary As Object, layer As String) As StringBuilder
        'this function takes in a 2D ptary of points and converts it into a DXF entity, either circle or polyline
        Dim sb As New StringBuilder
        'test for circle
        Dim circle As Boolean = False
        ' A full circle arrives as exactly three points (upper bound 2 on the second dimension)
        ' whose first and last points coincide and whose middle entry in row 2 is nonzero. Any
        ' other shape, including a three-point array with a zero middle entry, is written as a
        ' polyline.
        If UBound(ptary, 2) = 2 Then
            If ptary(0, 0) = ptary(0, 2) Then
                If ptary(1, 0) = ptary(1, 2) Then
                    If Not ptary(2, 1) = 0 Then circle = True
                End If
            End If
        End If
        If circle Then
            sb = get_dxf_circle(ptary, layer)
        Else
            sb = get_dxf_polyline(ptary, layer)
        End If

        Return sb
    End Function
    ''' <summary>
    ''' Writes one DXF CIRCLE entity. Group 0 is the entity type, 8 the layer name, 10/20/30 the
    ''' centre X/Y/Z and 40 the radius.
    ''' </summary>
    Function get_dxf_circle(ptary As Object, layer As String) As StringBuilder
        Dim sb As New StringBuilder

        sb.Append("0" & vbCrLf)
        sb.Append("CIRCLE" & vbCrLf)
        sb.Append("8" & vbCrLf)
        sb.Append(layer & vbCrLf)
        sb.Append("10" & vbCrLf)
        ' The middle point of the array is used as the centre.
        sb.Append(ptary(0, 1) & vbCrLf & "20" & vbCrLf & ptary(1, 1) & vbCrLf)
        ' Z is always 0, so every circle lies in a flat 2D sketch.
        sb.Append("30" & vbCrLf & "0.0" & vbCrLf)
        ' The stored value can be negative, and only its magnitude is written as the DXF radius.
        Dim radius As Double = Math.Abs(ptary(2, 1))
        sb.Append("40" & vbCrLf & radius & vbCrLf)

        Return sb
    End Function

End Class
