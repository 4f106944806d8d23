#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports psimport.psimport
Imports System.Text


#End Region


Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form


    Public Function get_board_layer(ByVal name As String, ByVal layer As Integer) As board_layer
        'sub provides parameters for each board layer
        Dim bl As New board_layer
        Dim temp, temp_1 As String
        Dim cnt As Integer


        temp = support_docs_path
        temp_1 = support_docs_path & matrev & "_"

        ' see if we are talking about an all copper layer
        If InStr(name, "ac", CompareMethod.Binary) > 0 Then

            bl = c_layers(layer)
            bl.color = get_random_color()
            bl.dxf_file = temp & "dxf_all_copper_layer_" & bl.layer_number & ".dxf"
            bl.sw_part_file = temp_1 & "ALL_COPPER_LAYER_" & bl.layer_number & ".SLDPRT"
            If layer = 1 Then
                bl.name = "TOP COPPER ALL NETS"
            ElseIf layer = pcbdoc.LayerCount Then
                bl.name = "BOTTOM COPPER ALL NETS"
            Else
                bl.name = "INTERNAL COPPER LAYER " & CStr(layer)
            End If

            Return bl

        End If


        Select Case name

            Case "hc1"
                bl = c_layers(1)
                bl.color = red
                bl.dxf_file = temp & "dxf_hot_copper_layer_" & bl.layer_number & ".dxf"
                bl.sw_part_file = temp_1 & "HOT_COPPER_LAYER_" & bl.layer_number & ".SLDPRT"
                bl.name = "HOT COPPER TOP"

            Case "gc1"
                bl = c_layers(1)
                bl.color = copper
                bl.dxf_file = temp & "dxf_gnd_copper_" & bl.layer_number & ".dxf"
                bl.sw_part_file = temp_1 & "GND_COPPER_LAYER_" & bl.layer_number & ".SLDPRT"
                bl.name = "GND COPPER TOP"

            Case "hc2"
                ' The bottom keys look up c_layers by LayerCount, which is the bottom signal
                ' layer.
                bl = c_layers(pcbdoc.LayerCount)
                bl.color = red
                bl.dxf_file = temp & "dxf_hot_copper_" & bl.layer_number & ".dxf"
                bl.sw_part_file = temp_1 & "HOT_COPPER_LAYER_" & bl.layer_number & ".SLDPRT"
                bl.name = "HOT COPPER BOTTOM"

            Case "gc2"
                bl = c_layers(pcbdoc.LayerCount)
                bl.color = red
                bl.dxf_file = temp & "dxf_gnd_copper_" & bl.layer_number & ".dxf"
                bl.sw_part_file = temp_1 & "GND_COPPER_LAYER_" & bl.layer_number & ".SLDPRT"
                bl.name = "GND COPPER BOTTOM"

            Case "sm1"
                bl = sm_layers(1)
                bl.color = green
                bl.nets = Nothing
                bl.dxf_file = temp & "dxf_soldermask_" & bl.layer_number & ".dxf"
                bl.sw_part_file = temp_1 & "SOLDERMASK_LAYER_" & bl.layer_number & ".SLDPRT"
                bl.name = "SOLDERMASK TOP"

            Case "sm2"
                bl = sm_layers(2)
                bl.color = green
                bl.nets = Nothing
                bl.dxf_file = temp & "dxf_soldermask_" & bl.layer_number & ".dxf"
                bl.sw_part_file = temp_1 & "SOLDERMASK_LAYER_" & bl.layer_number & ".SLDPRT"
                bl.name = "SOLDERMASK BOTTOM"

            Case "rf1"
                bl = New board_layer
                bl.type = layer_type.RF_wall
                bl.thickness = sw_rf_wall_thickness
                bl.layer_number = 1  ' actually refers to the signal layer the rf walls are against, not rf walls themselves
                bl.offset = c_layers(1).offset
                bl.flip_offset = False
                bl.flip_extrusion = False
                bl.start_condition = start_condition.offset
                bl.color = blue
                bl.nets = Nothing
                bl.dxf_file = temp & "dxf_rf_walls_top.dxf"
                bl.sw_part_file = temp_1 & "RF_WALLS_TOP.SLDPRT"
                bl.name = "RF WALLS TOP"

            Case "rf2"
                bl = sm_layers(2)
                bl.type = layer_type.RF_wall
                bl.thickness = sw_rf_wall_thickness
                bl.layer_number = pcbdoc.LayerCount  ' actually refers to the signal layer the rf walls are against, not rf walls themselves
                bl.color = blue
                bl.nets = Nothing
                bl.dxf_file = temp & "dxf_rf_walls_bottom.dxf"
                bl.sw_part_file = temp_1 & "RF_WALLS_BOTTOM.SLDPRT"
                bl.name = "RF WALLS BOTTOM"

        End Select

        ' A key that matches no case returns a new board_layer with no fields set.
        Return bl

    End Function
    ''' <summary>
    ''' Reads the checkboxes, fills source_layer_masks, and builds one mask per net for each source
    ''' layer. This must run before populate_output_layer_masks, which reads the nets and
    ''' source_layer_masks set here.
    ''' </summary>
    Public Sub setup_layers_to_process()

        Dim net As MGCPCB.Net

        Dim nets As MGCPCB.Nets
        Dim lyrs As New List(Of Integer)
        Dim layer As Integer
        Dim slm As source_layer_mask
        Dim olm As output_layer_mask


        Dim net_layer_masks As New Dictionary(Of String, MASKENGINEAUTOMATIONCONTROLLERLib.Mask)

        layer_list.Clear()

        top_copper = False
        bottom_copper = False
        inner_copper = False

        do_gnd_nets = False
        do_hot_nets = False
        do_all_nets = False


        Dim sel_top_hot, sel_top_gnd, sel_top_all As Boolean
        Dim sel_bottom_hot, sel_bottom_gnd, sel_bottom_all As Boolean
        Dim sel_internal As Boolean

        If chk_hot_copper_top.Checked = True Then
            sel_top_hot = True
        Else
            sel_top_hot = False
        End If

        If chk_ground_copper_top.Checked = True Then
            sel_top_gnd = True
        Else
            sel_top_gnd = False
        End If

        If chk_top_copper_all_nets.Checked = True Then
            sel_top_all = True
        Else
            sel_top_all = False
        End If

        If chk_hot_copper_bottom.Checked = True Then
            sel_bottom_hot = True
        Else
            sel_bottom_hot = False
        End If

        If chk_ground_copper_bottom.Checked = True Then
            sel_bottom_gnd = True
        Else
            sel_bottom_gnd = False
        End If


        If chk_bottom_copper_all_nets.Checked = True Then
            sel_bottom_all = True
        Else
            sel_bottom_all = False
        End If

        If chk_internal_copper_layers.Checked = True Then
            sel_internal = True
        Else
            sel_internal = False
        End If

        Debug.Print(vbCrLf & vbCrLf & "Collecting nets . . .")

        hot_nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True, "*")
        net = pcbdoc.FindNet(cbo_chassis_net.Text)
        ' Removing the chassis net keeps hot_nets and gnd_nets from sharing a net. all_nets is
        ' fetched by its own call below instead of reusing hot_nets, which no longer holds the
        ' chassis net.
        hot_nets.Remove(cbo_chassis_net.Text)
        gnd_nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True, cbo_chassis_net.Text)
        all_nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, True, "*")

        Debug.Print("Done collecting nets . . ." & vbCrLf & vbCrLf)


        source_layer_masks.Clear()

        ' combine nets and determine which source masks to make on top
        If (sel_top_hot And sel_top_gnd) Or (sel_top_all) Then

            Debug.Print("All nets top copper")
            slm = New source_layer_mask
            slm.type = layer_type.conductor
            slm.layer = 1
            slm.nets = all_nets
            source_layer_masks.Add(slm)

        Else

            ' This branch runs only when top hot and top ground are not both selected and top
            ' all-nets is off, so at most one of the two masks below is added.
            If sel_top_gnd And sel_top_hot = False And sel_top_all = False Then

                Debug.Print("GND net top copper only")
                slm = New source_layer_mask
                slm.type = layer_type.conductor
                slm.layer = 1
                slm.nets = gnd_nets
                source_layer_masks.Add(slm)

            End If

            If sel_top_hot And sel_top_gnd = False And sel_top_all = False Then
                Debug.Print("HOT nets top copper only")
                slm = New source_layer_mask
                slm.type = layer_type.conductor
                slm.layer = 1
                slm.nets = hot_nets
                source_layer_masks.Add(slm)
            End If

        End If


        'determine the bottom masks
        If (sel_bottom_hot And sel_bottom_gnd) Or (sel_bottom_all) Then
            Debug.Print("All nets bottom copper")

            slm = New source_layer_mask
            slm.type = layer_type.conductor
            slm.layer = pcbdoc.LayerCount
            slm.nets = all_nets
            source_layer_masks.Add(slm)

        Else


            If sel_bottom_gnd And sel_bottom_hot = False And sel_bottom_all = False Then
                Debug.Print("GND net bottom copper only")
                slm = New source_layer_mask
                slm.type = layer_type.conductor
                slm.layer = pcbdoc.LayerCount
                slm.nets = gnd_nets
                source_layer_masks.Add(slm)
            End If

            If sel_bottom_hot And sel_bottom_gnd = False And sel_bottom_all = False Then
                Debug.Print("HOT nets bottom copper only")
                slm = New source_layer_mask
                slm.type = layer_type.conductor
                slm.layer = pcbdoc.LayerCount
                slm.nets = hot_nets
                source_layer_masks.Add(slm)
            End If

        End If


        ' add all inner layers if it is desired
        If sel_internal = True Then
            ' On a two-layer board this range is empty and no inner layer masks are added.
            For lyr As Integer = 2 To pcbdoc.LayerCount - 1
                slm = New source_layer_mask
                slm.type = layer_type.conductor
                slm.layer = lyr
                slm.nets = all_nets
                source_layer_masks.Add(slm)
            Next
        End If


        ' ************* MAKE SURE WE REFRESH ANY TEARDROP DATA *********************************
        net_teardrops.Clear()

        Dim tdrps As MGCPCB.Teardrops
        Dim tdrp As MGCPCB.Teardrop
        Dim tdrp_list As List(Of MGCPCB.Teardrop)
        Dim net_name As String

        ' net_teardrops was cleared above, so only teardrops in the current design are grouped by
        ' net name before the net layer masks are built below.
        tdrps = pcbdoc.Teardrops(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        For Each tdrp In tdrps

            net_name = tdrp.Net.Name
            If net_teardrops.ContainsKey(net_name) = True Then
                tdrp_list = net_teardrops.Item(net_name)
                tdrp_list.Add(tdrp)
                net_teardrops.Item(net_name) = tdrp_list
            Else
                tdrp_list = New List(Of MGCPCB.Teardrop)
                tdrp_list.Add(tdrp)
                net_teardrops.Add(net_name, tdrp_list)
            End If

        Next


        ' ******************************************************************************************************

        For Each slm In source_layer_masks

            ' Each source mask gets a new dictionary, so each slm.masks holds only the net masks
            ' of its own layer and no two source masks share one.
            net_layer_masks = Nothing
            net_layer_masks = New Dictionary(Of String, MASKENGINEAUTOMATIONCONTROLLERLib.Mask)

            layer = slm.layer
            nets = slm.nets

            For Each net In nets
                Dim layer_mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
                layer_mask = get_net_layer_mask(net, layer)
                ' If a net name comes up twice, its first mask is kept. The later mask is still
                ' built but is not stored.
                If net_layer_masks.ContainsKey(net.Name) = False Then _
                    net_layer_masks.Add(net.Name, layer_mask)
            Next

            slm.masks = net_layer_masks

        Next

    End Sub

    ''' <summary>
    ''' Builds one output mask for each checked box, keyed "hc1", "gc1", "ac1", "hc2", "gc2",
    ''' "ac" plus the layer number (the bottom's too), "sm1", "sm2", "rf1" and "rf2", then runs do_the_magic_2 on each.
    ''' Dictionary.Add throws if a key is already present.
    ''' </summary>
    Public Sub populate_output_layer_masks()


        Dim nets As MGCPCB.Nets
        Dim olm As output_layer_mask
        Dim onm As String
        Dim msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim kvp As KeyValuePair(Of String, output_layer_mask)

        ' ************* CREATE THE OUTPUT LAYER DATA AND NETS*******************************
        Dim layer As Integer

        Dim to_mils As Double
        Dim pulled_array, shrink_array As Integer
        Dim keys As List(Of String)

        keys = New List(Of String)

        output_layer_masks.Clear()


        layer = 1

        If chk_hot_copper_top.Checked = True Then
            nets = hot_nets
            olm = Nothing
            olm = create_output_layer_mask_object(layer, nets)
            olm.name = "hc1"
            output_layer_masks.Add("hc1", olm)
        End If

        If chk_ground_copper_top.Checked = True Then
            nets = gnd_nets
            olm = Nothing
            olm = create_output_layer_mask_object(layer, nets)
            olm.name = "gc1"
            output_layer_masks.Add("gc1", olm)
        End If

        If chk_top_copper_all_nets.Checked = True Then
            nets = all_nets
            olm = Nothing
            olm = create_output_layer_mask_object(layer, nets)
            olm.name = "ac1"
            output_layer_masks.Add("ac1", olm)
        End If

        layer = pcbdoc.LayerCount

        If chk_hot_copper_bottom.Checked = True Then
            nets = hot_nets
            olm = Nothing
            olm = create_output_layer_mask_object(layer, nets)
            olm.name = "hc2"
            output_layer_masks.Add("hc2", olm)
        End If

        If chk_ground_copper_bottom.Checked = True Then
            nets = gnd_nets
            olm = Nothing
            olm = create_output_layer_mask_object(layer, nets)
            olm.name = "gc2"
            output_layer_masks.Add("gc2", olm)
        End If

        If chk_bottom_copper_all_nets.Checked = True Then
            nets = all_nets
            olm = Nothing
            olm = create_output_layer_mask_object(layer, nets)
            olm.name = "ac" & pcbdoc.LayerCount
            output_layer_masks.Add("ac" & pcbdoc.LayerCount, olm)
        End If


        If chk_internal_copper_layers.Checked = True Then

            For i As Integer = 2 To pcbdoc.LayerCount - 1
                layer = i
                nets = all_nets
                olm = Nothing
                olm = create_output_layer_mask_object(layer, nets)
                ' The key carries the layer number; layer 3 gives "ac3", which get_board_layer
                ' treats as an all-copper key.
                olm.name = "ac" & layer
                output_layer_masks.Add("ac" & layer, olm)
            Next

        End If

        If chk_sm_top.Checked = True Then
            olm = Nothing
            ' The argument picks top (1) or bottom (2) soldermask; it is not a copper layer
            ' number.
            olm = get_sm_mask(1)
            output_layer_masks.Add("sm1", olm)
        End If

        If chk_sm_bottom.Checked = True Then
            olm = Nothing
            olm = get_sm_mask(2)
            output_layer_masks.Add("sm2", olm)
        End If


        ' BE SURE TO SETUP RF WALLS BEFORE CONTINUING

        If chk_rf_walls_1.Checked = True Then
            olm = Nothing
            ' As with soldermask, 1 means top and 2 means bottom.
            olm = get_rf_wall_mask(1)
            output_layer_masks.Add("rf1", olm)
        End If

        If chk_rf_walls_2.Checked = True Then
            olm = Nothing
            olm = get_rf_wall_mask(2)
            output_layer_masks.Add("rf2", olm)
        End If


        lbl_status.Text = "Preparing all output layer data for 3d model creation . . ."
        Application.DoEvents()


        Debug.Print("doing magic on all output_layer_masks masks")

        to_mils = 0
        to_mils = calculate_oversize_factor_by_currentunit(to_mils)

        pulled_array = 1
        shrink_array = 2

        'load up all of the dictionary keys into a list since we may need to change the
        'value of them, which is not permitted in vb.net if done within the scope of the loop
        keys.Clear()
        For Each kvp In output_layer_masks
            keys.Add(kvp.Key)
        Next

        ' If output_layer_mask is a structure, Item returns a copy, so the processed mask is kept
        ' only because olm is written back below.
        For Each onm In keys

            'get the dictonary entry
            olm = output_layer_masks.Item(onm)

            'get the mask of it
            msk = Nothing
            msk = olm.mask

            'process it/change it
            msk = do_the_magic_2(msk, to_mils, pulled_array, shrink_array)

            'reset the mask in the dictionary entry
            olm.mask = msk

            'put it back into the dictonary and replace the original
            output_layer_masks.Item(onm) = olm

            msk = Nothing

        Next

        Debug.Print("magic done on all output_layer_masks masks")


    End Sub
    ''' <summary>
    ''' Builds the combined mask of the given nets on one layer from the first source mask for that
    ''' layer. If no source mask has that layer, the loop ends without a Return and the result is
    ''' Nothing.
    ''' </summary>
    Public Function create_output_layer_mask_object(ByVal layer As Integer, ByVal nets As MGCPCB.Nets) As output_layer_mask

        Debug.Print("Creating output_layer_mask_object with layer: " & CStr(layer) & ", and " & CStr(nets.Count) & " nets")

        Dim b As output_layer_mask
        Dim slm As source_layer_mask
        Dim net As MGCPCB.Net
        ' get the layer mask object from the dictonary


        Dim target_layer_mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim temp_net_mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        target_layer_mask = mskeng.Masks.Add
        temp_net_mask = mskeng.Masks.Add

        For Each slm In source_layer_masks

            If slm.layer = layer Then

                target_layer_mask.Clear()

                For Each net In nets
                    ' Every net in nets must have a key in slm.masks, or this lookup throws.
                    ' setup_layers_to_process keeps this true: hot and ground selected on one
                    ' layer become a single all-nets source mask, and all_nets covers both
                    ' hot_nets and gnd_nets.
                    temp_net_mask = slm.masks.Item(net.Name)
                    target_layer_mask.Shapes.AddByMask(temp_net_mask, True)

                Next

                target_layer_mask.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, target_layer_mask)
                target_layer_mask.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, target_layer_mask)

                b = New output_layer_mask
                b.layer = layer
                b.nets = nets
                b.mask = target_layer_mask
                Return b

            End If

        Next

        target_layer_mask = Nothing
        temp_net_mask = Nothing

    End Function
    Public Sub process_board_layer(ByVal bl As board_layer)

        Dim temp As String
        Dim msks As List(Of MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
        Dim dxfstrs As New Dictionary(Of String, StringBuilder)
        Dim sb As StringBuilder

        temp = support_docs_path
        Debug.Print(vbCrLf & vbCrLf & "processing board_layer " & bl.name)
        lbl_status.Text = "Processing board_layer " & bl.name
        Application.DoEvents()
        CreateUserLayer("a22", pcbdoc)
        CreateUserLayer("ARX_SANDBOX", pcbdoc)

        msk = Nothing
        msk = bl.mask
        sb = get_dxfstr_for_mask(msk)
        save_file(sb.ToString, "", bl.dxf_file)

    End Sub


    Public Function divide_mask(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask) As List(Of MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
        '
        ' chunks the mask up into parts that can be more easily dxf'd to the file so that solidworks can process the dxf
        '
        ' For each item in the Mask shapes
        ' add the object to a new list item
        ' Once the list hits 100 items, start a new mask
        '
        ' Repeat until all of the shapes have been captured
        '
        Dim sh As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim mask_list As New List(Of MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
        Dim new_msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim ps_cntr As Integer
        Dim shape_list As New List(Of MASKENGINEAUTOMATIONCONTROLLERLib.Shape)

        '*****************************************************************************************************************
        'load the shape list up with all the shapes
        '*****************************************************************************************************************

        For Each sh In msk.Shapes
            shape_list.Add(sh)
        Next

        '*****************************************************************************************************************
        ' we will now pass over all of the shapes and add all the pretty shapes into masks for processing
        '*****************************************************************************************************************

        For i As Integer = 0 To shape_list.Count - 1
            ps_cntr = 0
            new_msk = Nothing
            new_msk = mskeng.Masks.Add
            ' Each new mask takes up to 100 shapes. The inner loop moves i forward itself, and the
            ' step back after it undoes the extra increment before Next adds one. For example, 250
            ' shapes give masks of 100, 100 and 50. A mask with no shapes gives an empty list.
            Do While ps_cntr < 100 And i < shape_list.Count
                sh = shape_list.Item(i)
                new_msk.Shapes.AddByShape(sh, True)
                ps_cntr += 1
                i += 1
            Loop
            i -= 1
            mask_list.Add(new_msk)
        Next


        Return mask_list

    End Function
    Public Function add_dxf_to_existing_part(ByVal bl As board_layer, ByVal num As Integer) As Object

    End Function

    Public Function create_solidworks_part_from_board_layer_object(ByVal bl As board_layer) As Boolean

        Dim units As Integer
        Dim resolution As Double


        ' A unit not listed here leaves units and resolution at 0.
        Select Case pcbdoc.CurrentUnit

            Case MGCPCB.EPcbUnit.epcbUnitMils
                units = 9 '' 0.2 MM in MILS
                resolution = 0.2

            Case MGCPCB.EPcbUnit.epcbUnitInch
                units = 3
                resolution = 0.0002

            Case MGCPCB.EPcbUnit.epcbUnitMM
                units = 0
                resolution = 0.005

            Case MGCPCB.EPcbUnit.epcbUnitUM
                units = 8
                resolution = 5

        End Select

        Dim processes() As Process
        processes = Process.GetProcessesByName("SLDWORKS")

        ' Every running process named SLDWORKS is ended. A failure to end one is ignored, and the
        ' loop carries on with the rest.
        For Each pr As Process In processes

            Try
                pr.Kill()

            Catch ex As Exception

            End Try

        Next

        dxf_file = bl.dxf_file

        save_file(bl.dxfstr.ToString, "", dxf_file)

        ' The result is always True.
        Return True

    End Function

End Class
