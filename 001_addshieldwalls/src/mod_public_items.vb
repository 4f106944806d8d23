''' <summary>
''' The shield settings the form's boxes store and the shield routines read.
''' </summary>
Module mod_public_items
    ' 0 = top (layer 1), 1 = bottom (layer LayerCount)
    Public shield_side As Integer
    ' 0 = shields touch the board surface, 1 = shields go through cutouts in the board
    Public shield_mode As Integer
    Public trace_removal As Boolean = True
    Public via_removal As Boolean = True
    Public bo_sm_clearance As Boolean
    Public selected_mtg_holes_only As Boolean
    Public wall_thickness As Double
    Public wall_thickness_ext As Double
    Public soldermask_clearance As Double
    Public smoothing_factor As Integer
    Public bend_radius As Double
    Public gate_opening As Double
    Public overall_gate_length As Double
    Public mousehole_clearance As Double
    Public route_border_offset As Double
    Public cutout_clearance As Double
    Public route_clearance As Double
    Public mtg_hole_to_conductive_area As Double
    Public mtg_hole_to_shield_metal As Double
    Public rf_walls_output_userlayer As String = ""
    Public rf_walls_clear_userlayer As String = ""
    Public rf_walls_clear_userlayer_1 As String = ""
    Public rf_walls_clear_userlayer_2 As String = ""
    Public rf_walls_external_walls_source_userlayer As String = ""
    Public rf_walls_internal_walls_source_userlayer As String = ""
    ' The status text the hover help puts back.
    Public status As String

    Public Function verify_numeric_input(ByVal c As Control) As Boolean
        Return IsNumeric(c.Text)
    End Function

    Public Sub mask_engine_error(ByVal msg As String)
        MsgBox("Failure to invoke the Mask Engine with the following error: " & vbCrLf & vbCrLf & msg)
    End Sub
End Module
