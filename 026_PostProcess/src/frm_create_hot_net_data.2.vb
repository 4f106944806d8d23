' Builds 3D board layer models from the open PCB design. On load the form lists every net of the
' document as a chassis net choice, ticks the default layer options, sets a minimum mask size in
' the document's unit and starts a mask engine. create_3d_board_models then prepares layers and
' output masks. For each ticked option it takes a named mask from output_layer_masks, attaches it
' to the board_layer returned for a copper layer index, and passes that layer to
' process_board_layer. The Friend collections hold shared working state for the other parts of
' this partial class.
Imports MGCPCB
Imports System.Text
Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    Private WithEvents btn_close As System.Windows.Forms.Button
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents cmd_test As System.Windows.Forms.Button
    Public WithEvents dlg_open As OpenFileDialog
    Private WithEvents dlg_dir As FolderBrowserDialog
    Private WithEvents cmd_add_parts_to_sw_model As System.Windows.Forms.Button
    Private WithEvents lbl_add_parts_to_sw_model As System.Windows.Forms.Label
    Private WithEvents lbl_chassis_net_cbobox_label_2 As System.Windows.Forms.Label
    Private WithEvents lbl_use_total_board_thickness As Label
    Private WithEvents cmd_export_IDF As System.Windows.Forms.Button
    Private WithEvents lbl_export_IDF As Label

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Shapes, masks, layer records and failures gathered during processing are held on the form
    ''' instance, so every method of the partial class sees the same collections for as long as the
    ''' form lives.
    ''' </summary>
    Friend groups As New Dictionary(Of String, Dictionary(Of String, UserLayerGfx))
    Friend singles As New Dictionary(Of String, UserLayerGfx)
    Friend id_group As New Dictionary(Of String, String)
    Friend coord_pairs As New ArrayList
    Friend lngrps As New Dictionary(Of String, Dictionary(Of String, UserLayerGfx))
    Friend lngrps2 As New Dictionary(Of String, Dictionary(Of String, UserLayerGfx))
    Friend min_dist As Double = 0.63
    Friend copper_shapes_top As New Dictionary(Of String, List(Of Object))
    Friend copper_shapes_bottom As New Dictionary(Of String, List(Of Object))
    Friend net_masks_top As New Dictionary(Of String, MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
    Friend net_masks_bottom As New Dictionary(Of String, MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
    Friend extrusion_failures As New List(Of extrusion_failure)
    Friend layer_list As New List(Of Integer)
    Friend source_layer_masks As New List(Of source_layer_mask)
    ''' <summary>
    ''' Keyed by short codes that create_3d_board_models pairs with check boxes: hc1/gc1/ac1 and
    ''' hc2/gc2 for the top and bottom copper options, "ac" plus a layer number for all-net copper,
    ''' and sm1, sm2, rf1, rf2.
    ''' </summary>
    Friend output_layer_masks As New Dictionary(Of String, output_layer_mask)
    Friend board_layers As New List(Of board_layer)
    Friend r_str As New StringBuilder

    Public Sub Frm_create_hot_net_dataLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.cbo_chassis_net.Items.Clear()

        ' Lists every net of the document; the names fill the chassis net combo box in the order
        ' the collection returns them.
        Dim pcb_nets As Nets = pcbdoc.Nets(EPcbSelectionType.epcbSelectAll, False, "*")
        For Each n As Net In pcb_nets
            Me.cbo_chassis_net.Items.Add(n.Name.ToString)
        Next
        ' Index 0 is valid only when the design has at least one net; otherwise the assignment
        ' throws.
        Me.cbo_chassis_net.SelectedIndex = 0

        chk_all_on_off.Checked = True
        chk_ground_copper_bottom.Checked = True
        chk_ground_copper_top.Checked = True
        chk_hot_copper_bottom.Checked = True
        chk_hot_copper_top.Checked = True
        chk_sm_bottom.Checked = True
        chk_sm_top.Checked = True
        chk_remove_unused_pins.Checked = True
        remove_unused_pins = True

        Me.TopMost = True

        create_colors()


            lbl_status.Text = "Ready.  Select layers for 3D model creation."

        ' Picks one physical length expressed in the document's unit: 100 mils = 0.1 in = 2.54 mm
        ' = 2540 um. Any other unit leaves min_mask_dim at its earlier value.
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                min_mask_dim = 100
            Case EPcbUnit.epcbUnitInch
                min_mask_dim = 0.1
            Case EPcbUnit.epcbUnitMM
                min_mask_dim = 2.54
            Case EPcbUnit.epcbUnitUM
                min_mask_dim = 2540
        End Select
        ' The mask engine is created through COM at 1 nm resolution and set to the document's
        ' unit, so coordinates read from pcbdoc can be passed to it without conversion. If
        ' creation fails, mask_engine_load_failure runs instead of the error reaching the caller.
        Try
            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")
            mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit
        Catch ex As Exception
            mask_engine_load_failure()
        End Try

    End Sub
    ''' <summary>
    ''' Runs each ticked layer option in a fixed order: top copper, bottom copper, internal copper,
    ''' solder mask, then RF walls. Each option repeats the same steps: read the mask by key, get
    ''' the board_layer for a layer index, copy the mask onto it and process it.
    ''' </summary>
    Public Sub create_3d_board_models()
        Dim refdes As String
        Dim Layer_index As Integer
        Dim docs_path As String
        Dim bl As New board_layer

        CreateUserLayer("ARX_SANDBOX", pcbdoc)
        CreateUserLayer("a22", pcbdoc)

        docs_path = support_docs_path
        refdes = support_docs_path & matrev & "_"

        Debug.Print("setup layers to process")
        ' These two calls must run first, because every branch below reads output_layer_masks by
        ' key. A key missing from the dictionary raises KeyNotFoundException and stops the
        ' remaining layers.
        setup_layers_to_process()
        Debug.Print("populate_output_layer_masks")
        populate_output_layer_masks()
        ' Top-side copper uses layer index 1.
        If chk_hot_copper_top.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("hc1")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 1)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If
        If chk_ground_copper_top.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("gc1")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 1)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing

        End If

        If chk_top_copper_all_nets.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("ac1")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 1)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If


        If chk_hot_copper_bottom.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("hc2")
            Dim my_board_layer As board_layer = Nothing
            ' The bottom copper layer is the last layer, so its index is pcbdoc.LayerCount; on a
            ' 4-layer board this is 4.
            my_board_layer = get_board_layer(my_outputlayer_mask.name, pcbdoc.LayerCount)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If

        If chk_ground_copper_bottom.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("gc2")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, pcbdoc.LayerCount)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If

        If chk_bottom_copper_all_nets.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            ' The all-net bottom key is built from the layer count, so a 4-layer board reads
            ' "ac4".
            my_outputlayer_mask = output_layer_masks("ac" & pcbdoc.LayerCount)
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, pcbdoc.LayerCount)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If


        If chk_internal_copper_layers.Checked Then
            ' The loop covers only the inner layers. On a 4-layer board x takes 2 and 3 and reads
            ' "ac2" and "ac3"; on a 2-layer board the range 2 To 1 is empty and nothing runs.
            For x = 2 To pcbdoc.LayerCount - 1
                Dim my_outputlayer_mask As output_layer_mask = Nothing
                Layer_index = x
                my_outputlayer_mask = output_layer_masks("ac" & Layer_index)
                Dim my_board_layer As board_layer = Nothing
                my_board_layer = get_board_layer(my_outputlayer_mask.name, Layer_index)
                my_board_layer.mask = my_outputlayer_mask.mask
                process_board_layer(my_board_layer)
                my_board_layer = Nothing
            Next
        End If

        ' Solder mask and RF wall options pass fixed indexes 1 and 2 to get_board_layer, not the
        ' layer count.
        If chk_sm_top.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("sm1")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 1)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If

        If chk_sm_bottom.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("sm2")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 2)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If

        If chk_rf_walls_1.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("rf1")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 1)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing
        End If

        If chk_rf_walls_2.Checked Then
            Dim my_outputlayer_mask As output_layer_mask = Nothing
            my_outputlayer_mask = output_layer_masks("rf2")
            Dim my_board_layer As board_layer = Nothing
            my_board_layer = get_board_layer(my_outputlayer_mask.name, 2)
            my_board_layer.mask = my_outputlayer_mask.mask
            process_board_layer(my_board_layer)
            my_board_layer = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Writes a board_layer's name, sw_part_file and dxf_file to the debug output between blank
    ''' lines, for tracing which files a layer is bound to.
    ''' </summary>
    Public Sub report_bl_info(bl As board_layer)
        Debug.Print(vbNewLine & vbNewLine & "Report bl info: ")
        Debug.Print("bl.name: " & bl.name)
        Debug.Print("bl.sw_part_file: " & bl.sw_part_file)
        Debug.Print("bl.dxf_file: " & bl.dxf_file)
        Debug.Print(vbNewLine & vbNewLine)
    End Sub

End Class
