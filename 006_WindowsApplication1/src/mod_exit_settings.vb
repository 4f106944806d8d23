' The Exit 45 settings that do_setup reads from the configuration file, and the helpers the exits
' call, as 019_WindowsApplication1 holds them under 006's names.
Public Class closest_object
    Property via As MGCPCB.Via
    Property trace As MGCPCB.Trace
    Property pin As MGCPCB.Pin
    Property d As Double
    Property type As String
    Property uid As String
    Property x As Double
    Property y As Double
End Class

Public Module mod_exit_settings
    Public config_path As String
    Public Tolerance As Double
    Public add_vias As Boolean
    Public via_spacing_mode As Integer
    Public via_spacing As Double
    Public via_name As String
    Public via_to_add As MGCPCB.Via
    Public r2 As Double
    Public via_padstack As MGCPCB.Padstack
    Public via_net_1 As MGCPCB.Net
    Public via_net_2 As MGCPCB.Net
    Public via_pin_spacing_mode As Integer
    Public via_pin_spacing As Double
    Public via1x As Double
    Public via1y As Double
    Public via2x As Double
    Public via2y As Double
    Public span_start As Integer
    Public span_end As Integer
    Public fixlock_mode As Integer
    Public extend_traces As Boolean
    Public extend_traces_distance_mode As Integer
    Public extend_traces_distance As Double
    Public unit As String
    Public offset As Boolean
    Public offset_direction As Integer
    Public offset_distance As Double

    Public Function is_v2_angle_greater_than_v1_angle(ByVal v1 As vector2, ByVal v2 As vector2) As Boolean

        Dim t As Double
        Dim ang As Boolean

        ' Atan2(cross, dot) is the signed angle from v1 to v2. It is positive only when v2 lies
        ' counterclockwise of v1. Example: v1=(1,0) and v2=(0,1) give t=π/2, which returns True.
        ' Parallel vectors give 0 and opposite ones ±π, which return False.
        t = Math.Atan2(v1.X * v2.Y - v1.Y * v2.X, v1.X * v2.X + v1.Y * v2.Y)

        If t > 0 And t < Math.PI Then
            ang = True
        Else
            ang = False
        End If
        Return ang

    End Function

    Public Function clean_xml_line(ByVal str As String, ByVal name As String) As String

        str = str.Replace("</", "")
        str = str.Replace(name, "")
        str = str.Replace("<", "")
        str = str.Replace(">", "")
        Return str

    End Function

    Public Sub get_via_radius(ByVal net As MGCPCB.Net, ByVal layer As Integer)

        Dim via_pads_collection As MGCPCB.Pads
        Dim padstacks As MGCPCB.Padstacks
        Dim padstack As MGCPCB.Padstack
        Dim pads As MGCPCB.Pads
        Dim p As MGCPCB.Pad
        Dim x As Double
        Dim y As Double
        Dim via_extrema As MGCPCB.Extrema
        Dim r As Double
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim nc As MGCPCB.NetClass

        nc = net.NetClass

        'if via_name = default then get default via padstack
        If via_name = "default via" Then
            via_padstack = nc.ViaPadstackToUse(span_start, span_end, "(Master)")
        Else
            'get the user-defined via padstack
            padstacks = doc.Padstacks("*")
            via_padstack = Nothing
            ' The last padstack matching both name and span wins. If none matches, via_padstack
            ' stays Nothing and no vias are added.
            For Each padstack In padstacks
                If padstack.Name = via_name Then
                    vias = padstack.Vias
                    For Each via In vias
                        If via.StartLayer = span_start And via.EndLayer = span_end Then
                            via_padstack = padstack
                        End If
                    Next
                End If
            Next
        End If

        ' With no padstack for the span the user is told, and the exits are drawn without vias.
        If via_padstack Is Nothing Then
            MsgBox("No via padstack """ & via_name & """ was found for layers " & span_start & " to " & span_end & ". The exits are drawn without vias.")
            add_vias = False
            Exit Sub
        End If

        'get the radius of the via pad on the appropriate layer
        pads = via_padstack.Pads(0)

        ' If no pad is on the given layer, r2 keeps its previous value.
        For Each p In pads
            If p.Layer = layer Then
                via_extrema = p.Extrema
                r2 = (via_extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - via_extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
            End If
        Next

    End Sub

    Public Function get_via_spacing_distance(ByVal net1 As MGCPCB.Net, ByVal net2 As MGCPCB.Net, ByVal layer As Integer) As Double

        Dim stackup_extrema As MGCPCB.Extrema
        Dim x_diff As Double
        Dim v1x As Double
        Dim v1y As Double
        Dim v2x As Double
        Dim v2y As Double
        Dim v1 As MGCPCB.Via
        Dim v2 As MGCPCB.Via

        ' Mode 0 measures with temporary vias, mode 1 reads the net class clearance, and mode 2
        ' uses the user value. Any other mode returns 0.
        Select Case via_spacing_mode
            Case 0
                'add two temporary vias to the design to determine the hole-to-hole distance
                'place vias within the board outline
                '<-----* *----->
                stackup_extrema = doc.BoardOutline.Extrema
                x_diff = stackup_extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - stackup_extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                v1x = stackup_extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) + x_diff
                v1y = 0
                v2x = stackup_extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - x_diff
                ' The y offset is four pad radii, two pad diameters. Example: a radius of 10 gives
                ' 40.
                v2y = r2 * 4

                ' Both vias are created and deleted inside one transaction so neither remains in
                ' the design. If the transaction does not start, the result is 0.
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    v1 = doc.PutVia(v1x, v1y, via_padstack, net1, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    v2 = doc.PutVia(v2x, v2y, via_padstack, net2, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    get_via_spacing_distance = doc.Clearance.GetClearanceRule(v1, v2, layer, layer, MGCPCB.EPcbUnit.epcbUnitCurrent)

                    v1.Delete()
                    v2.Delete()
                    doc.TransactionEnd(True)
                End If
            Case 1
                'get the clearance rule between two net classes on the same layer
                get_via_spacing_distance = net1.NetClass.Clearance(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 2

                get_via_spacing_distance = via_spacing
        End Select

    End Function

    Public Function get_via_pin_spacing() As Double

        ' Mode 1 returns the user value. Mode 0 and any other value return 0, the function
        ' default.
        Select Case via_pin_spacing_mode
            Case 0
            Case 1
                get_via_pin_spacing = via_pin_spacing
        End Select


    End Function
End Module
