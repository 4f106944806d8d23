' Runs a one-shot routing helper against a live PCB design session through the MGCPCB automation
' API, with no visible window. It reads routing options from a configuration file, then draws two
' exit traces for a selected pair of vias or pins, optionally placing a via at the end of each
' trace. Control flows from Main_FormLoad to go and do_setup, then to evaluate_2_vias,
' evaluate_2_pins or evaluate_pins. Each of those calls get_open_connection_line and get_ft_side
' to pick a side, builds point arrays with get_points_set_via or get_points_set_pin, and places
' the traces inside a document transaction. The methods share class-level state (doc, Gui, app,
' proceed and the configuration fields), and evaluate_pins hands each pin pair to evaluate_2_pins
' through the design selection rather than through arguments. Point arrays always have three rows
' (x, y, z) and one column per point.
Imports MGCPCB
Imports LogicNP.CryptoLicensing
Imports System.IO

Partial Public Class Main_Form
    Inherits Form

    ''' <summary>
    ''' Builds the designer-created controls only. All of the tool's work starts from Main_FormLoad.
    ''' </summary>
    Public Sub New()

        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

    End Sub


    ''' <summary>
    ''' Runs the whole tool once. It finds the automation registration data, connects to the PCB
    ''' session and, if a session is running, hands off to go before closing the form. proceed is
    ''' the shared success flag that the lookup and connect steps clear when they fail.
    ''' </summary>
    Public Sub Main_FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The form stays hidden for the whole run, so the user only sees message boxes.
        Me.Visible = False

        ' Reset before the lookup and connect steps so that a False value seen by the checks below
        ' comes from this run.
        proceed = True

        get_ver()


        ' 11.5 Get mglaunch
        get_mglaunch()
        Debug.Print(vbCrLf & "prog_id is: " & prog_id)
        Debug.Print(vbCrLf & "mglaunch_path is: " & vbCrLf & mglaunch_path & vbCrLf)

        If proceed = False Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            Me.Close()
        End If


        ' After this call the code reads proceed and pcb_running to decide whether any routing
        ' happens.
        MGCPCB_Connect()

        If proceed = False Then
            MsgBox("Unable to connect to the EXpedition session.")
            Me.Close()
        End If

        ' Without a running PCB session nothing is evaluated, and the form simply closes below.
        If pcb_running = False Then
            Debug.Print("PCB not running")
        Else

            proceed = True 'this means nothing has failed up to this point.

            ' Gui is kept at class level because trace placement and both point builders read its
            ' ActiveRouteLayer.
            Gui = app.Gui


            go()
        End If
        ' Closing here ends the hidden form after go has finished or been skipped.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Validates the tool's license. It reads a license code from a tab-separated text file in a
    ''' folder under the user's local application data, checks it with a CryptoLicense object, and
    ''' closes the form when the code is missing, expired, invalid or lacks the required feature.
    ''' </summary>
    Sub get_license()

        Dim p_key As String = "YOUR_LICENSE_VALIDATION_KEY"
        Dim index As Integer
        Dim al As ArrayList
        Dim lic As CryptoLicense

        Dim l_code As String = ""
        Dim folder_path As String
        Dim license_file As String

        ' The license folder is per user, so each Windows account needs its own license file.
        folder_path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"

        If Directory.Exists(folder_path) Then
            license_file = folder_path & "\Obrorix_License.txt"
            If File.Exists(license_file) Then
                al = New ArrayList
                ' read_file returns the file's lines as an ArrayList, which replaces the empty
                ' list created on the line above.
                al = read_file(license_file)
                For index = 0 To al.Count - 1
                    Debug.Print(al(index))
                    ' InStr returning 1 means the line begins with the key followed by a tab. The
                    ' value is the second tab-separated field, so a line "lic_code<TAB>ABC" yields
                    ' "ABC". If several lines match, the last one wins.
                    If InStr(al(index), "lic_code" & vbTab) = 1 Then
                        l_code = Split(al(index), vbTab)(1)
                    End If

                Next
            End If
        End If


        ' An empty code covers three cases: the folder is missing, the file is missing, or no line
        ' starts with the key.
        If l_code = "" Then
            MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.")
            Me.Close()
            Exit Sub
        End If

        ' The CryptoLicense object validates the code against the validation key. Its Status alone
        ' decides what happens next.
        lic = New CryptoLicense(l_code, p_key)

        ' Valid falls through to the feature check with no action. Expired and every other status
        ' show a message, release the object and leave.
        Select Case lic.Status
            Case LogicNP.CryptoLicensing.LicenseStatus.Valid
            Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                MsgBox("Your license has expired.")
                lic = Nothing
                Me.Close()
                Exit Sub
            Case Else
                MsgBox("License validation failed.")
                lic = Nothing
                Me.Close()
                Exit Sub
        End Select


        ' A license can be valid and still not carry this feature, in which case the tool stops
        ' here.
        If lic.IsFeaturePresentEx(15) = False Then
            MsgBox("Your license does not include the Exit 45 tool.")
            lic = Nothing
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Loads the configuration, then dispatches on what is selected. Exactly two vias go to
    ''' evaluate_2_vias. One via, or three or more, shows a message and returns before pins are
    ''' looked at. Exactly two pins go to evaluate_2_pins. Any other nonzero pin count goes to
    ''' evaluate_pins, which pairs the pins by differential-pair nets.
    ''' </summary>
    Sub go()

        Debug.Print("go")
        ' do_setup must run before any evaluation because the point builders read extend, via and
        ' offset settings and fixlock_mode, which it fills in.
        do_setup()
        ' Both collections are fetched before any evaluation changes the selection, so they
        ' reflect what the user picked.
        Dim sel_vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
        Dim sel_pins As Pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)

        ' A Nothing collection is treated the same as an empty selection.
        If sel_vias Is Nothing = False Then

            If sel_vias.Count > 0 Then

                If sel_vias.Count = 2 Then
                    evaluate_2_vias()
                Else
                    MsgBox("2 vias must be selected.  No more, no less.  Just 2")
                    Exit Sub
                End If

            End If

        End If
        ' The pin check runs even after a via pair has been handled, so a mixed selection of two
        ' vias and some pins processes both.
        If sel_pins Is Nothing = False Then
            If sel_pins.Count > 0 Then

                If sel_pins.Count = 2 Then
                    evaluate_2_pins()
                Else
                    evaluate_pins()
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws two short exit traces from a pair of selected vias. It orders the vias, finds the open
    ''' connection of the first via to choose a side, builds one three-point path per via and places
    ''' both paths on the active route layer inside a transaction.
    ''' </summary>
    Sub evaluate_2_vias()

        Dim ht_layer_perf As New ArrayList
        Dim via_pair_ar As New ArrayList
        Dim ar As New ArrayList
        Dim ps As New points_set


        Dim click_position As Int32
        Debug.Print("in evaluate_vias")

        Dim sel_vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
        Debug.Print("there are " & sel_vias.Count & " vias selected.")


        ' click_position counts the vias as they are enumerated. The first via becomes FirstVia
        ' and each later one overwrites SecondVia, so with exactly two vias (which go guarantees)
        ' each slot gets one.
        click_position = 1

        Dim v1 As MGCPCB.Via
        Dim v2 As MGCPCB.Via
        Dim v As MGCPCB.Via
        Dim vp As New via_pair

        For Each v In sel_vias
            If click_position = 1 Then
                vp.FirstVia = v
            Else
                vp.SecondVia = v
            End If

            click_position = click_position + 1
        Next

        v1 = vp.FirstVia
        Dim n1 As Net = v1.Net

        v2 = vp.SecondVia
        Dim n2 As Net = v2.Net

        v1.Selected = True
        v2.Selected = True

        ' The vias are ordered so that v1 is the left one, or the lower one when both share an X.
        ' Comparing on values rounded to two decimals treats near-equal coordinates as equal: X
        ' values 1.004 and 0.996 both round to 1.00, so the pair counts as vertical and Y decides.
        If Math.Round(v1.PositionX, 2) < Math.Round(v2.PositionX, 2) Then
            Debug.Print("via1 x < via2 x")
        ElseIf Math.Round(v1.PositionX, 2) > Math.Round(v2.PositionX, 2) Then
            v = v1
            v1 = v2
            v2 = v
            v = Nothing
            Debug.Print("via2 x was > than via1 x, now they are switched.")
        ElseIf Math.Round(v1.PositionX, 2) = Math.Round(v2.PositionX, 2) Then
            'vias are oriented vertically
            Debug.Print("vias are oriented vertically.")
            If Math.Round(v1.PositionY, 2) < Math.Round(v2.PositionY, 2) Then
                'v1 < v2 no change necessary
                Debug.Print("via1 is below via2")
            Else
                'v1 > v2 switch them
                v = v1
                v1 = v2
                v2 = v
                v = Nothing
                Debug.Print("via1 was above via2, now they are switched.")
            End If
        End If


        ' The v1-to-v2 line and its angle a1 drive both the side choice and the rotation applied
        ' in get_points_set_via.
        Dim v1x As Double = v1.PositionX
        Dim v1y As Double = v1.PositionY
        Dim v2x1 As Double = v2.PositionX
        Dim v2y1 As Double = v2.PositionY
        Dim pin_via_line As Line = New Line(v1x, v1y, v2x1, v2y1)
        Dim a1 As Double = get_angle(pin_via_line.StartX, pin_via_line.StartY, pin_via_line.EndX, pin_via_line.EndY)

        'Get the open connection line.


        v = v1
        ' Passing p1 as Nothing makes get_open_connection_line take its via branch and measure
        ' from v1 to the nearest other object on v1's net.
        Dim p1 As Pin = Nothing
        Dim via_connected_line_ft As Line = get_open_connection_line(v, p1)

        ' proceed is False when get_open_connection_line could not use the via. In that case
        ' nothing is placed and the vias stay selected.
        If proceed = True Then
            Debug.Print("about to get ft_side")
            ' ft_side ("L" or "R") tells get_points_set_via which side of the via-to-via line the
            ' traces should leave on.
            Dim ft_side As String = get_ft_side(pin_via_line, via_connected_line_ft)

            Debug.Print("about to get pts_set")
            ' ptary1 starts at v1 and ptary2 starts at v2. Each holds three points in design
            ' coordinates.
            ps = get_points_set_via(v1, v2, a1, ft_side)
            Dim pa1 As Object = ps.ptary1
            Dim pa2 As Object = ps.ptary2


            Dim tw As Double
            ' The width comes from v1's net class on the active route layer, and both traces use
            ' it.
            tw = v1.Net.NetClass.TypicalTraceWidth(Gui.ActiveRouteLayer, "(Master)")

            Dim l As Integer

            ' l is the point count given to PutTrace. It matches the three columns of each array
            ' built by get_points_set_via.
            l = 3
            Debug.Print("77")
            Debug.Print("78")


            ' The transaction runs with DRC off. TransactionEnd(True) commits both traces
            ' together.
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                Dim so As Trace
                Dim so2 As Trace
                so = doc.PutTrace(Gui.ActiveRouteLayer, n1, tw, l, pa1, Nothing, EPcbAnchorType.epcbAnchorNone)
                so2 = doc.PutTrace(Gui.ActiveRouteLayer, n2, tw, l, pa2, Nothing, EPcbAnchorType.epcbAnchorNone)
                ' If the first trace did not end up on v1's net, both traces are deleted and
                ' redrawn with the point arrays exchanged between n1 and n2. Each net then gets
                ' the path that starts at its own via.
                If so.Net.Name <> v1.Net.Name Then
                    so.Delete()
                    so2.Delete()
                    so = doc.PutTrace(Gui.ActiveRouteLayer, n1, tw, l, pa2, Nothing, EPcbAnchorType.epcbAnchorNone)
                    so2 = doc.PutTrace(Gui.ActiveRouteLayer, n2, tw, l, pa1, Nothing, EPcbAnchorType.epcbAnchorNone)
                End If
                ' Locking the anchors keeps later automatic routing from moving the new traces.
                so.Anchor = EPcbAnchorType.epcbAnchorLocked
                so2.Anchor = EPcbAnchorType.epcbAnchorLocked
                doc.TransactionEnd(True)
            End If

            ' The vias are deselected so that the finished state leaves no selection behind.
            v1.Selected = False
            v2.Selected = False
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Splits a multi-pin selection into pairs whose nets are differential-pair partners. It then
    ''' runs evaluate_2_pins once per pair by making that pair the only selection.
    ''' </summary>
    Sub evaluate_pins()

        Dim par As New ArrayList
        Dim ppr As pin_pair
        Dim appr As New ArrayList
        Dim arj As New ArrayList
        Dim ps As New points_set

        Dim p As Pin
        Dim p1 As Pin
        Dim p2 As Pin
        Dim n1 As Net
        Dim n2 As Net

        Dim sel_pins As Pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)

        appr.Clear()
        For Each p In sel_pins
            ' One entry is added per pin, so a net name repeats when several selected pins share a
            ' net.
            appr.Add(p.Net.Name)
        Next

        arj.Clear()

        'At this point appr contains a list of every net name in the selected pins.
        'arj will contain the list of net names that have been added to pins_pair_ar

        For c1 = 0 To appr.Count - 1
            ' arj holds the net names already used in a pair. A net that was taken as the partner
            ' of an earlier net is skipped when its own turn comes.
            If arj.Contains(appr(c1)) = False Then
                ppr = New pin_pair
                ' When several selected pins share the net, the last one enumerated becomes
                ' FirstPin.
                For Each p In sel_pins
                    If (p.Net.Name = appr(c1)) Then
                        p1 = p
                        ppr.FirstPin = p1
                        arj.Add(p1.Net.Name)
                    End If
                Next

                For Each p In sel_pins
                    ' A net without a differential partner jumps straight to next_net, so no pair
                    ' is added for it.
                    If p1.Net.DiffPair Is Nothing Then
                        GoTo next_net
                    End If
                    ' The partner pin is found by matching the partner net's name among the
                    ' selected pins. If no selected pin is on the partner net, SecondPin stays
                    ' unset but the pair is still added.
                    If p.Net.Name = p1.Net.DiffPair.Name Then
                        p2 = p
                        ppr.SecondPin = p2
                        arj.Add(p2.Net.Name)
                    End If
                Next

                par.Add(ppr)
            End If
next_net:
        Next

        ' Clearing the whole selection first means evaluate_2_pins sees only the pair selected for
        ' the current pass.
        sel_pins.Selected = False

        For Each ppr In par

            p1 = ppr.FirstPin
            n1 = p1.Net
            p2 = ppr.SecondPin
            n2 = p2.Net

            p1.Selected = True
            p2.Selected = True


            ' evaluate_2_pins reads the design selection instead of taking arguments. Selecting
            ' the pair before the call and deselecting it afterwards is how each pair is handed
            ' over.
            evaluate_2_pins()

            p1.Selected = False
            p2.Selected = False
        Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws two exit traces away from a selected pin pair. It orders the two pins, finds the first
    ''' pin's open connection to choose a side, builds the trace paths with get_points_set_pin, and
    ''' places the traces (and optionally a via at the end of each) in one transaction per pair. At
    ''' the end it closes the form and exits the application.
    ''' </summary>
    Sub evaluate_2_pins()

        Dim sel_pins As Pins
        Dim p1 As Pin
        Dim p As Pin
        Dim v1 As Via
        Dim p2 As Pin
        Dim n1 As Net
        Dim px As Double
        Dim py As Double
        Dim per_x As Double
        Dim per_y As Double
        Dim ft_a As Double

        Dim pr As pin_pair
        Dim ar As New ArrayList

        Dim arj As New ArrayList
        Dim appr As New ArrayList
        Dim ps As New points_set

        sel_pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)

        arj.Clear()
        ' arj collects one net name per selected pin. appr then records which names have already
        ' been paired.
        For Each p In sel_pins
            arj.Add(p.Net.Name)
        Next


        appr.Clear()
        For n = 0 To arj.Count - 1
            If appr.Contains(arj(n)) = False Then
                pr = New pin_pair
                ' When several selected pins share the net, the last one enumerated becomes
                ' FirstPin.
                For Each p In sel_pins
                    If p.Net.Name = arj(n) Then
                        p1 = p
                        pr.FirstPin = p1
                        appr.Add(p1.Net.Name)
                    End If
                Next

                ' SecondPin is the last selected pin on any other net. Both names go into appr so
                ' that the second net does not start a pair of its own. If every selected pin
                ' shares one net, SecondPin stays unset.
                For Each p In sel_pins
                    If p.Net.Name <> p1.Net.Name Then
                        p2 = p
                        pr.SecondPin = p2
                        appr.Add(p2.Net.Name)
                    End If
                Next

                ar.Add(pr)
            End If
        Next

        ' All pins are deselected and each pair is reselected for its own pass below.
        sel_pins.Selected = False

        For n = 0 To ar.Count - 1
            pr = ar(n)

            Debug.Print(pr.FirstPin.Net.Name)
            Debug.Print(pr.SecondPin.Net.Name)

        Next

        For Each pr In ar

            p1 = pr.FirstPin
            n1 = p1.Net
            p2 = pr.SecondPin
            Dim n2 As Net = p2.Net
            p1.Selected = True
            p2.Selected = True


            ' Uses the same ordering rule as the via case: p1 becomes the left pin, or the lower
            ' pin when the rounded X values match.
            If Math.Round(p1.PositionX, 2) < Math.Round(p2.PositionX, 2) Then

            ElseIf Math.Round(p1.PositionX, 2) > Math.Round(p2.PositionX, 2) Then
                p = p1 : p1 = p2 : p2 = p : p = Nothing

            ElseIf Math.Round(p1.PositionX, 2) = Math.Round(p2.PositionX, 2) Then
                'pins are oriented vertically
                If Math.Round(p1.PositionY, 2) < Math.Round(p2.PositionY, 2) Then
                    'p1 < p2 no change necessary
                Else
                    'p1 > p2 switch them
                    p = p1 : p1 = p2 : p2 = p : p = Nothing

                End If
            End If


            px = p1.PositionX
            py = p1.PositionY
            per_x = p2.PositionX
            per_y = p2.PositionY


            via_net_1 = p1.Net
            ' The pin-to-pin line and its angle feed get_ft_side and the rotation chosen inside
            ' get_points_set_pin.
            Dim pin_via_line As New Line(px, py, per_x, per_y)
            Dim a1 As Double = get_angle(px, py, per_x, per_y)
            Debug.Print("a1 is " & a1)

            'Get the open connection line.
            v1 = Nothing
            ' v1 is Nothing, so get_open_connection_line takes its pin branch and measures from
            ' p1.
            Dim via_connected_line_ft As Line = get_open_connection_line(v1, p1)

            If (ft_a = -1) Then
                MsgBox("There are no netlines at the pin origin.")
                Exit Sub
            End If


            Dim ft_side As String = get_ft_side(pin_via_line, via_connected_line_ft)
            ' Cleared so that a via radius from an earlier pair does not carry over. When vias are
            ' added, get_via_radius is called with the first pin's net and layer.
            ViaPadRadius = 0

            If add_vias = True Then
                'need to get the radius of the via pad - ViaPadRadius

                Dim l As Integer
                l = p1.Layer

                get_via_radius(n1, l)

            End If

            ' Each array holds 4 points, 5 when vias are added, or 7 when the offset option is on.
            ps = get_points_set_pin(p1, p2, a1, ft_side)

            Dim pa1 As Object = ps.ptary1
            Dim pa2 As Object = ps.ptary2


            Dim tw As Double
            ' The trace width comes from the first pin's net class on the active route layer and
            ' is used for both traces.
            tw = p1.Net.NetClass.TypicalTraceWidth(app.Gui.ActiveRouteLayer, "(Master)")

            Dim ubin As Integer

            ' Any exception during placement is caught and dropped, so the pins are still
            ' deselected and the loop moves on to the next pair.
            Try
                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                    Dim so As Trace
                    Dim so2 As Trace
                    ' The second dimension of each array indexes points, so the point count is
                    ' UBound + 1. A 3×5 array has UBound 4 and therefore 5 points.
                    ubin = UBound(pa1, 2) + 1
                    so = doc.PutTrace(Gui.ActiveRouteLayer, p1.Net, tw, ubin, pa1, Nothing, fixlock_mode)

                    ubin = UBound(pa2, 2) + 1
                    so2 = doc.PutTrace(Gui.ActiveRouteLayer, p2.Net, tw, ubin, pa2, Nothing, fixlock_mode)

                    ' Uses the same net check as the via case. If the first trace did not end up
                    ' on p1's net, both traces are deleted and redrawn with each array assigned to
                    ' the other pin's net.
                    If so.Net.Name <> p1.Net.Name Then
                        so.Delete()
                        so2.Delete()
                        ubin = UBound(pa1, 2) + 1
                        so = doc.PutTrace(Gui.ActiveRouteLayer, p2.Net, tw, ubin, pa1, Nothing, fixlock_mode)
                        ubin = UBound(pa2, 2) + 1
                        so2 = doc.PutTrace(Gui.ActiveRouteLayer, p1.Net, tw, ubin, pa2, Nothing, fixlock_mode)
                    End If

                    ' via1x/via1y and via2x/via2y were set in design coordinates by
                    ' get_points_set_pin. Both vias use the configured padstack and fixlock_mode.
                    If add_vias = True Then
                        v1 = doc.PutVia(via1x, via1y, via_padstack, p1.Net, Nothing, fixlock_mode)
                        v1 = doc.PutVia(via2x, via2y, via_padstack, p2.Net, Nothing, fixlock_mode)
                    End If

                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception

            End Try

            p1.Selected = False
            p2.Selected = False

        Next

        ' This runs once, after every pair in the selection has been processed.
        Me.Close()

        System.Windows.Forms.Application.Exit()

    End Sub

    ''' <summary>
    ''' Loads the routing options from a text configuration file in a Config folder under the
    ''' design's path, then converts the distance settings when the file's unit differs from the
    ''' design's current unit. The results go into class-level fields that the point builders read.
    ''' </summary>
    Sub do_setup()


        Dim al As New ArrayList
        Dim config_line As String
        Dim index As Integer
        Dim flag_convert_units As Boolean = False

        ' bin_path records the folder the tool was started from.
        bin_path = System.Windows.Forms.Application.StartupPath & "\"
        config_path = doc.Path & "Config\exit_45_configuration.txt"


        ' When the file is missing, only a debug message is written and every setting keeps its
        ' previous value.
        If File.Exists(config_path) = False Then
            Debug.Print("The configuration file, which should be at: " & config_path & " is missing." & vbCrLf & vbCrLf & "Please run the Exit 45 Configuration Utility then start over.")
            Exit Sub
        End If

        al = read_file(config_path)

        ' The file is scanned line by line rather than parsed as XML. Each tag is found with
        ' InStr, its value must be on the same line, and clean_xml_line extracts the value for the
        ' named tag.
        For index = 0 To al.Count - 1

            config_line = al(index)


            If InStr(config_line, "<unit>") > 0 Then
                unit = clean_xml_line(config_line, "unit")
                ' Only a mismatch between the file's unit and doc.CurrentUnit triggers
                ' convertunits after the scan.
                If unit <> doc.CurrentUnit Then
                    'conversion necessary.
                    flag_convert_units = True
                End If

            End If
            If InStr(config_line, "<fixlock_mode>") > 0 Then
                fixlock_mode = clean_xml_line(al(index), "fixlock_mode")
            End If
            ' The traces section is read by an inner loop that advances the shared index until the
            ' closing tag. That tag must be present, or the index runs past the end of the list.
            If InStr(config_line, "<traces>") > 0 Then

                While InStr(config_line, "</traces>") <= 0

                    If InStr(config_line, "<extend_traces>") > 0 Then
                        ' config_line is replaced by the cleaned value. "False" leaves the section
                        ' at once, and its remaining lines go back to the outer loop, which only
                        ' looks for the unit, fixlock_mode, traces and vias tags, so the other
                        ' trace settings are not read.
                        config_line = clean_xml_line(config_line, "extend_traces")
                        If config_line = "False" Then
                            extend_traces = False
                            Exit While
                        Else
                            extend_traces = True
                        End If
                    End If
                    If InStr(config_line, "<extend_traces_distance_mode>") > 0 Then
                        extend_traces_distance_mode = clean_xml_line(config_line, "extend_traces_distance_mode")
                    End If
                    If InStr(config_line, "<extend_traces_distance>") > 0 Then
                        extend_traces_distance = clean_xml_line(config_line, "extend_traces_distance")
                    End If

                    index = index + 1
                    config_line = al(index)
                End While

            End If

            ' After the traces loop, config_line holds the closing-tag line, so this check on the
            ' same pass does not match it.
            If InStr(config_line, "<vias>") > 0 Then

                While InStr(config_line, "</vias>") <= 0

                    ' Uses the same early exit as extend_traces. With add_vias False, the via
                    ' name, spans, spacings and offset settings below are not read.
                    If InStr(config_line, "<add_vias>") > 0 Then
                        config_line = clean_xml_line(config_line, "add_vias")
                        If config_line = "False" Then
                            add_vias = False
                            Exit While
                        Else
                            add_vias = True
                        End If
                    End If
                    If InStr(config_line, "<via_name>") > 0 Then
                        via_name = clean_xml_line(config_line, "via_name")
                    End If
                    If InStr(config_line, "<span_start>") > 0 Then
                        span_start = clean_xml_line(config_line, "span_start")
                    End If
                    If InStr(config_line, "<span_end>") > 0 Then
                        span_end = clean_xml_line(config_line, "span_end")
                    End If
                    If InStr(config_line, "<via_spacing_mode>") > 0 Then
                        via_spacing_mode = clean_xml_line(config_line, "via_spacing_mode")
                    End If
                    If InStr(config_line, "<via_spacing>") > 0 Then
                        via_spacing = clean_xml_line(config_line, "via_spacing")
                    End If
                    If InStr(config_line, "<via_pin_spacing_mode>") > 0 Then
                        via_pin_spacing_mode = clean_xml_line(config_line, "via_pin_spacing_mode")
                    End If
                    If InStr(config_line, "<via_pin_spacing>") > 0 Then
                        via_pin_spacing = clean_xml_line(config_line, "via_pin_spacing")
                    End If
                    ' offset becomes True whenever the section exists. The nested loop moves the
                    ' index to the </offset> line, and the increment below then steps past it.
                    If InStr(config_line, "<offset>") > 0 Then
                        offset = True
                        While (InStr(config_line, "</offset>") <= 0)
                            If InStr(config_line, "<offset_direction>") > 0 Then
                                offset_direction = clean_xml_line(config_line, "offset_direction")
                            End If
                            If InStr(config_line, "<offset_distance>") > 0 Then
                                offset_distance = clean_xml_line(config_line, "offset_distance")
                            End If
                            index = index + 1
                            config_line = al(index)
                        End While
                    End If

                    index = index + 1
                    config_line = al(index)
                End While

            End If
        Next

        ' The conversion runs once, after every line has been read.
        If flag_convert_units = True Then
            convertunits()
        End If

        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Converts the three configured distances in two steps: first from the configuration file's
    ''' unit into mils, then from mils into the design's current unit. For example, a via_spacing of
    ''' 0.5 in a millimetre file becomes 19.685 mils, and then 0.019685 in an inch design.
    ''' </summary>
    Sub convertunits()

        Select Case unit 'This will always be inches or mils because that's how the configuration file is written.
            Case 2 'mils

            Case 3 'inch
                ' There are 1000 mils in an inch, so 0.02 inch becomes 20 mils.
                extend_traces_distance = extend_traces_distance * 1000
                via_spacing = via_spacing * 1000
                via_pin_spacing = via_pin_spacing * 1000

            Case 4 'mm

                ' There are about 39.37 mils in a millimetre, so 0.5 mm becomes about 19.685 mils.
                extend_traces_distance = extend_traces_distance * 39.3700787401575
                via_spacing = via_spacing * 39.3700787401575
                via_pin_spacing = via_pin_spacing * 39.3700787401575

            Case 5 'um
                ' One micrometre is about 0.03937 mils, so 100 µm becomes about 3.937 mils.
                extend_traces_distance = extend_traces_distance * 0.0393700787401575
                via_spacing = via_spacing * 0.0393700787401575
                via_pin_spacing = via_pin_spacing * 0.0393700787401575
        End Select


        'Now convert from mils to whatever the file unit is.
        Select Case doc.CurrentUnit

            Case EPcbUnit.epcbUnitInch
                ' Going from mils to inches divides by 1000: 19.685 mils becomes 0.019685.
                extend_traces_distance = extend_traces_distance * 0.001
                via_spacing = via_spacing * 0.001
                via_pin_spacing = via_pin_spacing * 0.001

            Case EPcbUnit.epcbUnitMM
                ' One mil is 0.0254 mm, so 20 mils becomes 0.508 mm.
                extend_traces_distance = extend_traces_distance * 0.0254
                via_spacing = via_spacing * 0.0254
                via_pin_spacing = via_pin_spacing * 0.0254

            Case EPcbUnit.epcbUnitUM
                ' One mil is 25.4 µm, so 20 mils becomes 508 µm.
                extend_traces_distance = extend_traces_distance * 25.4
                via_spacing = via_spacing * 25.4
                via_pin_spacing = via_pin_spacing * 25.4

            Case EPcbUnit.epcbUnitMils


        End Select

        ' The value shown is the one after both conversion steps.
        MsgBox("via_spacing is " & via_spacing)

    End Sub

    ''' <summary>
    ''' Returns a Line from the given via or pin to the nearest other object on the same net. The
    ''' callers use it as the direction of the existing connection when choosing a side. A valid via
    ''' takes priority. Otherwise a valid pin is used. With neither, proceed is set False and
    ''' Nothing is returned.
    ''' </summary>
    Function get_open_connection_line(ByVal via As Via, ByVal pin As Pin) As Line

        Dim net_vias As Vias
        Dim v As Via
        Dim net_traces As Traces
        Dim tr As Trace
        Dim trace_segments As TraceSegments
        Dim trace_segment As TraceSegment
        Dim net_pins As Pins
        Dim fts As New List(Of FromTo)
        Dim fts_com As New List(Of Object)
        Dim ar As New ArrayList
        Dim a2 As Line
        Dim m1 As Double
        Dim n As Double
        Dim px2x As Double
        Dim px2y As Double
        Dim px1x As Double
        Dim px1y As Double


        Dim a1(3) As Double

        'logic:
        'For the passed pin, get the open ended connection
        Dim conn_net As Net
        ' The pin is only tried when the via is missing or invalid.
        If via Is Nothing OrElse via.IsValid() = False Then

            If pin Is Nothing = False AndAlso pin.IsValid() Then
                GoTo pin_section
            End If

            proceed = False
            Return Nothing
        End If

        conn_net = via.Net
        px1x = via.PositionX
        px1y = via.PositionY

        net_traces = conn_net.Traces(EPcbSelectionType.epcbSelectAll)
        net_pins = conn_net.Pins(EPcbSelectionType.epcbSelectAll)
        net_vias = conn_net.Vias(EPcbSelectionType.epcbSelectAll)
        Dim ctc As New closest_object
        ' The large starting distance makes the first candidate always win. Because every update
        ' uses a strict <, a tie keeps the object found earlier.
        ctc.Distance = 1000000000000000.0

        ' Trace endpoints come first, taken only from traces not attached to this via. Vias and
        ' pins checked afterwards must be strictly closer to replace the result.
        ctc = get_closest_trace_to_via(px1x, px1y, ctc, via)

        For Each v In net_vias

            ' The via itself is skipped, since it would always be at distance zero.
            If v.UniqueId <> via.UniqueId Then

                px2x = v.PositionX
                px2y = v.PositionY

                n = get_distance_between_points(px1x, px1y, px2x, px2y)

                If n < ctc.Distance Then
                    ctc.NearestVia = v
                    ctc.trace = Nothing
                    ctc.NearestPin = Nothing
                    ctc.ObjectType = "via"
                    ctc.Uid = v.UniqueId
                    ctc.Distance = n
                    ctc.X = px2x
                    ctc.Y = px2y
                End If
            End If

        Next

        ' Every pin on the net is a candidate here. Only the via itself is excluded, in the loop
        ' above.
        For Each p As Pin In net_pins

            px2x = p.PositionX
            px2y = p.PositionY

            n = get_distance_between_points(px1x, px1y, px2x, px2y)

            If n < ctc.Distance Then
                ctc.NearestVia = Nothing
                ctc.trace = Nothing
                ctc.NearestPin = p
                ctc.ObjectType = "pin"
                ctc.Uid = p.UniqueId
                ctc.Distance = n
                ctc.X = px2x
                ctc.Y = px2y
            End If
        Next

        m1 = get_angle(px1x, px1y, ctc.X, ctc.Y)

        ' The line runs from the via centre to the chosen point, so its direction is what
        ' get_ft_side compares against.
        a2 = New Line(px1x, px1y, ctc.X, ctc.Y)

        Return a2

' Reached only by the GoTo above when a valid pin was passed instead of a via.
pin_section:

        'This is when a pin has been passed into the function
        Debug.Print("in pin_section")
        conn_net = pin.Net
        px1x = pin.PositionX
        px1y = pin.PositionY

        net_traces = conn_net.Traces(EPcbSelectionType.epcbSelectAll)
        net_pins = conn_net.Pins(EPcbSelectionType.epcbSelectAll)
        net_vias = conn_net.Vias(EPcbSelectionType.epcbSelectAll)

        Dim ctc1 As New closest_object
        ctc1.Distance = 1000000000000000.0

        ' Unlike the via branch, this branch measures to both endpoints of every trace segment on
        ' the net, including traces that end at the pin itself.
        For Each tr In net_traces
            trace_segments = tr.Segments(EPcbSelectionType.epcbSelectAll)

            For Each trace_segment In trace_segments
                px2x = trace_segment.Point1X
                px2y = trace_segment.Point1Y
                n = get_distance_between_points(px1x, px1y, px2x, px2y)

                If n < ctc1.Distance Then
                    ctc1.trace = tr
                    ctc1.NearestVia = Nothing
                    ctc1.NearestPin = Nothing
                    ctc1.ObjectType = "trace"
                    ctc1.Uid = tr.UniqueId
                    ctc1.Distance = n
                    ctc1.X = px2x
                    ctc1.Y = px2y
                End If

                px2x = trace_segment.Point2X
                px2y = trace_segment.Point2Y
                n = get_distance_between_points(px1x, px1y, px2x, px2y)

                If n < ctc1.Distance Then
                    ctc1.trace = tr
                    ctc1.NearestVia = Nothing
                    ctc1.NearestPin = Nothing
                    ctc1.ObjectType = "trace"
                    ctc1.Uid = tr.UniqueId
                    ctc1.Distance = n
                    ctc1.X = px2x
                    ctc1.Y = px2y
                End If
            Next

        Next

        ' The via parameter is reused as the loop variable. On this path it was Nothing or invalid
        ' anyway.
        For Each via In net_vias

            px2x = via.PositionX
            px2y = via.PositionY

            n = get_distance_between_points(px1x, px1y, px2x, px2y)

            If n < ctc1.Distance Then
                ctc1.NearestVia = via
                ctc1.trace = Nothing
                ctc1.NearestPin = Nothing
                ctc1.ObjectType = "via"
                ctc1.Uid = via.UniqueId
                ctc1.Distance = n
                ctc1.X = px2x
                ctc1.Y = px2y
            End If
        Next

        For Each p As Pin In net_pins
            ' The pin itself is skipped. Other pins must be strictly closer than the best trace or
            ' via found so far.
            If p.UniqueId <> pin.UniqueId Then
                px2x = p.PositionX
                px2y = p.PositionY

                n = get_distance_between_points(px1x, px1y, px2x, px2y)

                If n < ctc1.Distance Then
                    ctc1.NearestVia = Nothing
                    ctc1.trace = Nothing
                    ctc1.NearestPin = p
                    ctc1.ObjectType = "pin"
                    ctc1.Uid = p.UniqueId
                    ctc1.Distance = n
                    ctc1.X = px2x
                    ctc1.Y = px2y
                End If
            End If
        Next

        m1 = get_angle(px1x, px1y, ctc1.X, ctc1.Y)

        a2 = New Line(px1x, px1y, ctc1.X, ctc1.Y)
        Return a2
    End Function

    ''' <summary>
    ''' Updates co with the nearest segment endpoint among the traces on the via's net that are not
    ''' attached to the via. co comes in with a large starting distance, so the first endpoint found
    ''' always replaces it. It is returned whether or not anything closer was found.
    ''' </summary>
    Function get_closest_trace_to_via(ByVal x As Double, ByVal y As Double, ByVal co As closest_object, ByVal via As Via) As closest_object

        Dim net_traces As Traces
        Dim tr As Trace
        Dim ar As New List(Of String)
        Dim n As Double
        Dim px1x As Double
        Dim px1y As Double
        Dim objs As Objects
        Dim obj As Object
        Dim trace_segments As TraceSegments

        Dim ht_net_it_anchor As New Dictionary(Of String, Integer)

        'need to get all the traces in the net.
        'then i need to get all the objects that are attached to the via.
        'Then i need get get all the traces, start and end points.
        'measuring to the start and end points of each trace, determine the closest point.

        'First lets get all the traces:
        net_traces = via.Net.Traces(EPcbSelectionType.epcbSelectAll)

        'Store all the it and anchor states in a HT
        ht_net_it_anchor.Clear()
        For Each tr In net_traces
            ht_net_it_anchor.Add(tr.UniqueId, tr.Anchor)
        Next

        'Get the identities of all the traces connected to the via.  Store in an AL
        objs = via.ConnectedObjects
        ar.Clear()
        ' An exception while walking the connected objects ends that scan quietly. Trace ids
        ' gathered before it still exclude their traces.
        Try
            For Each obj In objs
                If obj.type2 = 20 Then 'trace object type
                    tr = obj
                    ar.Add(tr.UniqueId)
                End If
            Next

        Catch ex As Exception

        End Try

        'Get all the traces in the net
        net_traces = via.Net.Traces(EPcbSelectionType.epcbSelectAll)
        For Each tr In net_traces
            ' Traces already attached to the via are skipped, so the result points to the open end
            ' of the connection rather than the via's own routing.
            If ar.Contains(tr.UniqueId) = False Then
                trace_segments = tr.Segments(EPcbSelectionType.epcbSelectAll)
                For Each tss As TraceSegment In trace_segments
                    px1x = tss.Point1X
                    px1y = tss.Point1Y
                    n = get_distance_between_points(x, y, px1x, px1y)
                    ' Both ends of each segment are tested, and each update needs a strictly
                    ' shorter distance.
                    If n < co.Distance Then
                        co.trace = tr
                        co.NearestVia = Nothing
                        co.NearestPin = Nothing
                        co.ObjectType = "trace"
                        co.Uid = tr.UniqueId
                        co.Distance = n
                        co.X = px1x
                        co.Y = px1y
                    End If
                    px1x = tss.Point2X
                    px1y = tss.Point2Y
                    n = get_distance_between_points(x, y, px1x, px1y)
                    If n < co.Distance Then
                        co.trace = tr
                        co.NearestVia = Nothing
                        co.NearestPin = Nothing
                        co.ObjectType = "trace"
                        co.Uid = tr.UniqueId
                        co.Distance = n
                        co.X = px1x
                        co.Y = px1y
                    End If
                Next

            End If
        Next
        Return co

    End Function

    ''' <summary>
    ''' Chains the traces of a net into continuous point lists by joining exactly matching end and
    ''' start points. It then updates co with the nearest chain end that does not lie exactly at (x,
    ''' y).
    ''' </summary>
    Function get_closest_trace_old(ByVal x As Double, ByVal y As Double, ByVal co As closest_object, ByVal net As Net) As closest_object

        Debug.Print("in get_closest_trace")
        Dim net_traces As Traces
        Dim tr As Trace
        Dim trace_ar As New List(Of Object)
        Dim ar1 As Object
        Dim ar2 As Object
        Dim ar3 As Object

        net_traces = net.Traces(EPcbSelectionType.epcbSelectAll)

        Dim geom As Geometry

        ' A net with no traces leaves co unchanged.
        If net_traces.Count = 0 Then
            Return co
        End If

        trace_ar.Clear()
        For Each tr In net_traces
            geom = tr.Geometry
            ' Each PointsArray has rows 0, 1 and 2 for x, y and z, and one column per point.
            trace_ar.Add(geom.PointsArray(EPcbUnit.epcbUnitCurrent))
        Next

        Dim connection_type As Integer
        Dim lock As Boolean
        Dim p1_uid As Integer
        Dim p2_uid As Integer

' Scanning restarts from here after every merge because the list has changed. It ends when a full
' pass finds no pair of touching ends.
join_traces:
        For n1 = 0 To trace_ar.Count - 1

            For n2 = 0 To trace_ar.Count - 1

                If n2 <> n1 Then
                    lock = False
                    ar2 = trace_ar(n1)
                    ar3 = trace_ar(n2)
                    Dim s2x As Double
                    Dim s2y As Double
                    Dim s2z As Double
                    Dim s3x As Double
                    Dim s3y As Double
                    Dim s3z As Double
                    Dim last_index As Integer

                    ' Join type 0 applies when the last point of chain n1 exactly matches (x, y
                    ' and z) the first point of chain n2.
                    last_index = UBound(ar2, 2)
                    s2x = ar2(0, last_index)
                    s2y = ar2(1, last_index)
                    s2z = ar2(2, last_index)
                    s3x = ar3(0, 0)
                    s3y = ar3(1, 0)
                    s3z = ar3(2, 0)

                    If s2x = s3x And s2y = s3y And s2z = s3z Then
                        lock = True
                        connection_type = 0
                        p1_uid = n1
                        p2_uid = n2
                    Else
                        ' Join type 1 applies when the first point of chain n1 matches the last
                        ' point of chain n2.
                        last_index = UBound(ar3, 2)
                        s2x = ar2(0, 0)
                        s2y = ar2(1, 0)
                        s2z = ar2(2, 0)
                        s3x = ar3(0, last_index)
                        s3y = ar3(1, last_index)
                        s3z = ar3(2, last_index)

                        If s2x = s3x And s2y = s3y And s2z = s3z Then
                            lock = True
                            connection_type = 1
                            p1_uid = n1
                            p2_uid = n2
                        End If
                    End If


                    If lock = True Then
                        Dim i As Integer

                        Select Case connection_type
                            Case 0
                                Dim x1 As Integer

                                x1 = UBound(ar2, 2)
                                ' Growing the array keeps the shared point once. If ar2 has 3
                                ' points (UBound 2) and ar3 has 4 (UBound 3), the new UBound is
                                ' 2+3+1 = 6, giving 7 points, and copying starts at ar3 column 1.
                                ReDim Preserve ar2(2, UBound(ar2, 2) + UBound(ar3, 2) + 1)

                                For n3 = x1 + 1 To UBound(ar2, 2) 'these are the points to be added.
                                    i = n3 - x1
                                    ar2(0, n3) = ar3(0, i)
                                    ar2(1, n3) = ar3(1, i)
                                    ar2(2, n3) = ar3(2, i)
                                    trace_ar.RemoveAt(p2_uid)
                                    trace_ar(p1_uid) = ar2
                                Next

                            Case 1

                                Dim x1 As Integer
                                x1 = UBound(ar3, 2)
                                ' This is the mirror of the case above: ar2's points after its
                                ' first are appended to ar3, which then replaces the chain at
                                ' p1_uid.
                                ReDim Preserve ar3(2, UBound(ar3, 2) + UBound(ar2, 2) + 1)

                                For n3 = x1 + 1 To UBound(ar3, 2)
                                    i = n3 - x1
                                    ar3(0, n3) = ar2(0, i)
                                    ar3(1, n3) = ar2(1, i)
                                    ar3(2, n3) = ar2(2, i)
                                Next
                                trace_ar.RemoveAt(p2_uid)
                                trace_ar(p1_uid) = ar3
                        End Select
                        GoTo join_traces
                    End If
                End If

            Next
        Next

        'Now that we've put all the ends of traces together, go through each set of points and determine if one
        'of the start points or end points is the one we're looking for.

        Dim start_x As Double
        Dim start_y As Double
        Dim end_x As Double
        Dim end_y As Double

        ' Only the two ends of each merged chain are candidates.
        For n1 = 0 To trace_ar.Count - 1

            Dim lock_trace As Boolean
            lock_trace = False
            ar1 = trace_ar(n1)
            start_x = ar1(0, 0)
            start_y = ar1(1, 0)
            ' A chain with an end exactly at (x, y) is skipped, since it is the connection that
            ' starts at the point being measured from.
            If start_x = x And start_y = y Then
                lock_trace = True
            End If
            end_x = ar1(0, UBound(ar1, 2))
            end_y = ar1(1, UBound(ar1, 2))


            If end_x = x And end_y = y Then
                lock_trace = True
            End If

            If lock_trace = False Then
                'if neither start point nor end point are the one we're looking for, then check to see
                'which one of the two is closest to the given x,y of the via
                'for the start point

                Dim distance As Double
                distance = get_distance_between_points(x, y, start_x, start_y)
                If distance < co.Distance Then
                    ' trace and Uid are cleared because a merged chain may combine several traces
                    ' and so has no single trace or id.
                    co.trace = Nothing
                    co.NearestVia = Nothing
                    co.NearestPin = Nothing
                    co.ObjectType = "trace"
                    co.Uid = ""
                    co.Distance = distance
                    co.X = start_x
                    co.Y = start_y
                End If

                distance = get_distance_between_points(x, y, end_x, end_y)
                If distance < co.Distance Then
                    co.trace = Nothing
                    co.NearestVia = Nothing
                    co.NearestPin = Nothing
                    co.ObjectType = "trace"
                    co.Uid = ""
                    co.Distance = distance
                    co.X = end_x
                    co.Y = end_y
                End If
            End If

        Next

        get_closest_trace_old = co

    End Function

    ''' <summary>
    ''' Returns "L" when is_v2_angle_greater_than_v1_angle reports true for the open-connection
    ''' vector against the pin or via line vector, and "R" otherwise. The point builders use this
    ''' letter to mirror the exit paths to one side.
    ''' </summary>
    Function get_ft_side(ByVal via_pin_line As Line, ByVal ft_line As Line) As String


        ' The vectors must be set from each line's endpoints before their Vector properties are
        ' compared.
        via_pin_line.set_vector()
        ft_line.set_vector()

        If is_v2_angle_greater_than_v1_angle(via_pin_line.Vector, ft_line.Vector) = True Then
            Return "L"
        Else
            Return "R"
        End If

    End Function

    ''' <summary>
    ''' Chooses "L" or "R" from two angles in degrees, a1 for the pin or via line and ft_a for the
    ''' open connection, using one rule per range of a1.
    ''' </summary>
    Function get_ft_side_old(ByVal a1 As Double, ByVal ft_a As Double) As String

        'This means that the trace with first tap will be entering the area between the pin and via.  It needs to be moved
        'down below the line.
        'This is when the ft_side is relevant.

        If a1 >= 0 And a1 < 90 Then
            ' For a1 in [0, 90) the split is at a1 + 180. With a1 = 30, ft_a = 100 gives "L" and
            ' ft_a = 250 gives "R".
            If ft_a < a1 + 180 Then
                get_ft_side_old = "L"
            Else
                get_ft_side_old = "R"
            End If
        ElseIf a1 < 360 And a1 > 270 Then
            ' For a1 in (270, 360) the split is at a1 − 180. With a1 = 300, ft_a = 200 gives "R"
            ' and ft_a = 100 gives "L".
            If ft_a > (a1 - 180) Then
                get_ft_side_old = "R"
            Else
                get_ft_side_old = "L"
            End If
        Else
            ' Every other a1, from 90 through 270, gives "L" when ft_a lies in [90, 270].
            If ft_a >= 90 And ft_a <= 270 Then
                get_ft_side_old = "L"
            Else
                get_ft_side_old = "R"
            End If
        End If

        Debug.Print("ft_side is " & get_ft_side_old)
    End Function

    ''' <summary>
    ''' Builds two three-point paths leaving a via pair side by side. The points are laid out in a
    ''' local frame with the vias on the y axis about the origin, then rotated by an angle derived
    ''' from a1 and shifted to the pair's midpoint. ptary1 starts at via1 and ptary2 at via2.
    ''' </summary>
    Function get_points_set_via(ByVal via1 As Via, ByVal via2 As Via, ByVal a1 As Double, ByVal ft_side As String) As points_set
        Dim ps As New points_set
        Dim ar1(2, 2) As Object
        Dim ar2(2, 2) As Object
        Dim p1x As Double
        Dim p1y As Double
        Dim p2x As Double
        Dim p2y As Double
        Dim px As Double
        Dim py As Double
        Dim nc As NetClass
        Dim thickness As Double
        Dim distance As Double
        Dim offset As Double
        Dim distance_d As Double
        Dim r As Double
        Dim a As Double
        Dim units As MGCPCB.EPcbUnit
        Dim conv_factor As Double


        ' conv_factor is 0.001 mil expressed in the current unit: 0.001 in mils, 1e-6 in inches,
        ' 2.54e-5 in mm and 0.0254 in µm.
        units = doc.CurrentUnit

        Select Case units
            Case EPcbUnit.epcbUnitMils
                conv_factor = 1 / 1000
            Case EPcbUnit.epcbUnitInch
                conv_factor = 1 / 1000 / 1000
            Case EPcbUnit.epcbUnitMM
                conv_factor = 0.0254 / 1000
            Case EPcbUnit.epcbUnitUM
                conv_factor = 0.0254
        End Select

        Debug.Print("in get_points_set")


        Dim layer As Integer
        layer = Gui.ActiveRouteLayer

        Debug.Print("got layer " & layer)
        nc = via1.Net.NetClass
        ' The width from the net class on the active layer, in current units, sets the trace
        ' centrelines below.
        thickness = nc.TypicalTraceWidth(layer, "(Master)", EPcbUnit.epcbUnitCurrent)
        Dim via_pads As Pads
        Dim via_pad As Pad
        Dim radius As Double
        Dim geoms As Geometries
        Dim geom As Geometry
        ' The radius comes from a circular pad on the active layer in via1's first pad set. If
        ' several circles match, the last one wins. With no circle, radius stays 0.
        via_pads = via1.Pads(0)

        For Each via_pad In via_pads
            If via_pad.Layer = layer Then
                geoms = via_pad.Geometries
                For Each geom In geoms
                    If geom.IsCircle() = True Then
                        radius = Math.Round(geom.CircleR, 3)
                    End If
                Next
            End If
        Next

        Dim via1_via2_distance As Double

        ' This is the via pad diameter. The x1 growth loop below compares against it.
        via1_via2_distance = radius * 2

        ' Exactly orthogonal angles use the net class spacing as is. Any other angle adds
        ' conv_factor, so a spacing of 5 at 45° in a mils design becomes 5.001.
        Select Case a1
            Case 0
                distance = nc.Spacing(layer, "(Master)")

            Case 90
                distance = nc.Spacing(layer, "(Master)")
            Case 180
                distance = nc.Spacing(layer, "(Master)")
            Case 270
                distance = nc.Spacing(layer, "(Master)")
            Case Else
                distance = nc.Spacing(layer, "(Master)") + conv_factor

        End Select


        p1x = via1.PositionX
        p1y = via1.PositionY
        p2x = via2.PositionX
        p2y = via2.PositionY

        ' This is the centre-to-centre distance between the vias, used to place each path's first
        ' point at ±distance_d/2.
        distance_d = ((p2x - p1x) ^ 2 + (p2y - p1y) ^ 2) ^ 0.5

        px = (p1x + p2x) / 2
        py = (p1y + p2y) / 2

        ' offset is half of the centre distance left after one spacing and one trace width. With
        ' distance_d 40, spacing 5 and thickness 5, offset is 15.
        offset = (distance_d - distance - thickness) / 2


        Dim x1 As Double
        Dim y1 As Double
        x1 = offset
        y1 = offset

        ' x1 starts at offset and grows by 10% per step until the point (x1, offset) is at least
        ' 0.91 pad diameters from the origin. With offset 5 and a diameter of 20 the target is
        ' 18.2, and x1 reaches about 18.99 after 14 steps.
        r = (offset ^ 2 + offset ^ 2) ^ 0.5

        While r < via1_via2_distance * 0.91
            x1 = x1 * 1.1
            r = (x1 ^ 2 + y1 ^ 2) ^ 0.5
        End While

        Debug.Print("layer is " & layer)
        Debug.Print("spacing is " & distance)
        Debug.Print("thickness is " & thickness)
        Debug.Print("distance d is " & distance_d)
        Debug.Print("center point is " & px & "," & py)
        Debug.Print("r is " & offset)

        ' The rotation angle a turns the local y-axis layout onto the via line. a1 = 45 gives a =
        ' 315 and a1 = 300 gives a = 210. An a1 from 90 through 270 leaves a at 0.
        Select Case a1
            Case Is < 90
                a = 360 - (90 - a1)
            Case Is > 270
                a = a1 - 90.0
        End Select


        ' The centrelines sit at ±(distance + thickness)/2, so the edge-to-edge gap between the
        ' two traces equals the spacing. With spacing 5 and thickness 5 the centres are at ±5, the
        ' edges at ±2.5, and the gap is 5. "L" builds toward negative x.
        Select Case ft_side
            Case "L"

                '------------ left
                'p1------------
                'p3---------- via1
                '------------ via2
                'p2------------
                ar1(0, 0) = 0
                ar1(1, 0) = -distance_d / 2
                ar1(2, 0) = 0

                ar1(0, 1) = -x1
                ar1(1, 1) = -distance / 2 - thickness / 2
                ar1(2, 1) = 0

                ' The third point continues the parallel leg a further offset/2 beyond x1.
                ar1(0, 2) = -x1 - offset / 2
                ar1(1, 2) = -distance / 2 - thickness / 2
                ar1(2, 2) = 0

                'p1------------
                'p3------------ via1
                '------------ via2
                'p2------------
                ar2(0, 0) = 0
                ar2(1, 0) = distance_d / 2
                ar2(2, 0) = 0

                ar2(0, 1) = -x1
                ar2(1, 1) = distance / 2 + thickness / 2
                ar2(2, 1) = 0

                ar2(0, 2) = -x1 - offset / 2
                ar2(1, 2) = distance / 2 + thickness / 2
                ar2(2, 2) = 0


            ' "R" mirrors the "L" layout to positive x. The y values are unchanged.
            Case "R"

                'p1------------
                '------------ via1
                'p3---------- via2
                'p2------------
                ar1(0, 0) = 0
                ar1(1, 0) = -distance_d / 2
                ar1(2, 0) = 0

                ar1(0, 1) = x1
                ar1(1, 1) = -distance / 2 - thickness / 2
                ar1(2, 1) = 0

                ar1(0, 2) = x1 + offset / 2
                ar1(1, 2) = -distance / 2 - thickness / 2
                ar1(2, 2) = 0

                'p1------------
                'p3------------ via2
                '------------  via1
                'p2------------


                ar2(0, 0) = 0
                ar2(1, 0) = distance_d / 2
                ar2(2, 0) = 0

                ar2(0, 1) = x1
                ar2(1, 1) = distance / 2 + thickness / 2
                ar2(2, 1) = 0

                ar2(0, 2) = x1 + offset / 2
                ar2(1, 2) = distance / 2 + thickness / 2
                ar2(2, 2) = 0

        End Select

        Dim ca1 As Integer
        Dim r1(1) As Double

        ' Every point is rotated about the origin by a and then shifted to the via midpoint (px,
        ' py).
        For ca1 = 0 To 2
            r1 = get_rotated_coordinate(ar1(0, ca1), ar1(1, ca1), a)
            ar1(0, ca1) = r1(0) + px
            ar1(1, ca1) = r1(1) + py

            r1 = get_rotated_coordinate(ar2(0, ca1), ar2(1, ca1), a)
            ar2(0, ca1) = r1(0) + px
            ar2(1, ca1) = r1(1) + py

        Next


        ' The first points are replaced with the exact via positions so that each trace starts on
        ' its via centre regardless of rounding in the rotation.
        ar1(0, 0) = via1.PositionX
        ar1(1, 0) = via1.PositionY
        ar2(0, 0) = via2.PositionX
        ar2(1, 0) = via2.PositionY


        ps.ptary1 = ar1
        ps.ptary2 = ar2


        Return ps
    End Function

    ''' <summary>
    ''' Builds the two exit paths for a pin pair in a local frame with the pins at (0, ∓half_d).
    ''' Each path steps sideways off its pad, angles to its channel centreline, runs out to a
    ''' computed distance and, depending on the configuration, jogs by offset_distance and ends at a
    ''' via. The points are then rotated by a12 and moved to the pin midpoint. It also sets
    ''' via1x/via1y/via2x/via2y, which evaluate_2_pins uses for PutVia.
    ''' </summary>
    Function get_points_set_pin(ByVal pin1 As MGCPCB.Pin, ByVal pin2 As MGCPCB.Pin, ByVal a1 As Double, ByVal ft_side As String) As points_set
        Dim ps As New points_set
        Dim ar1(2, 3) As Object
        Dim ar2(2, 3) As Object
        Dim pin_net As Net
        Dim net2 As Net

        Dim px1 As Double
        Dim py1 As Double

        Dim px2 As Double
        Dim py2 As Double

        Dim nc As NetClass

        Dim p2p_distance As Double
        Dim thickness As Double
        Dim spacing As Double

        Dim pin_to_pin As Double
        Dim distance As Double
        Dim half_d As Double
        Dim px As Double
        Dim py As Double
        Dim r As Double
        Dim conv_factor As Double
        Dim r1(1) As Double
        Dim pad_dims As New pin_dims

        'This function just determines the locations of the apexes

        Dim units As MGCPCB.EPcbUnit


        units = doc.CurrentUnit

        ' conv_factor is 0.001 mil in the current unit, the same as in get_points_set_via.
        Select Case units
            Case EPcbUnit.epcbUnitMils
                conv_factor = 1 / 1000
            Case EPcbUnit.epcbUnitInch
                conv_factor = 1 / 1000 / 1000
            Case EPcbUnit.epcbUnitMM
                conv_factor = 0.0254 / 1000
            Case EPcbUnit.epcbUnitUM
                conv_factor = 0.0254
        End Select

        Dim layer As Integer
        layer = Gui.ActiveRouteLayer

        pin_net = pin1.Net
        nc = pin_net.NetClass
        thickness = nc.TypicalTraceWidth(layer, "(Master)")


        ' Mode 0 uses the configured distance as a length and mode 1 as a multiple of the trace
        ' width. With extension off, the length is one trace width. Distance 3 in mode 1 with
        ' thickness 5 gives 15.
        Dim extend_distance As Double = extend_traces_distance
        If extend_traces = True Then
            Select Case extend_traces_distance_mode
                Case 0
                    'Nothing to do here.
                Case 1
                    extend_distance = extend_traces_distance * thickness
            End Select
        Else
            extend_distance = thickness
        End If

        ' As in the via builder, off-axis angles add 0.001 mil to the spacing.
        Select Case a1
            Case 0
                p2p_distance = nc.Spacing(layer, "(Master)")

            Case 90
                p2p_distance = nc.Spacing(layer, "(Master)")
            Case 180
                p2p_distance = nc.Spacing(layer, "(Master)")
            Case 270
                p2p_distance = nc.Spacing(layer, "(Master)")
            Case Else
                p2p_distance = nc.Spacing(layer, "(Master)") + conv_factor

        End Select
        Dim a11 As Double
        Dim a12 As Double
        ' a12 is the rotation applied to the whole layout, and a11 is compared with the pin's
        ' orientation to decide whether the pad is turned. With a1 = 30, "L" gives a11 = 120 and
        ' a12 = 300, while "R" gives a11 = 300 and a12 = 300. An a1 outside [0, 90] and [270, 360]
        ' leaves both at 0.
        Select Case ft_side
            Case "L"
                Select Case a1

                    Case 0 To 90
                        a11 = a1 + 90
                        a12 = 360 - (90 - a1)
                    Case 270 To 360
                        a11 = a1 - 270
                        a12 = a1 - 90

                End Select

            Case "R"
                Select Case a1
                    Case 0 To 90
                        a11 = a1 + 270
                        a12 = 360 - (90 - a1)
                    Case 270 To 360
                        a11 = a1 - 90
                        a12 = a1 - 90
                End Select

        End Select


        px1 = pin1.PositionX
        py1 = pin1.PositionY

        px2 = pin2.PositionX
        py2 = pin2.PositionY

        ' This is the pin centre distance. Half of it (half_d) places the pins on the local y
        ' axis.
        pin_to_pin = ((px2 - px1) ^ 2 + (py2 - py1) ^ 2) ^ 0.5

        ' spacing is each trace centreline's distance from the pair axis. The two traces' edges
        ' are therefore exactly p2p_distance apart.
        spacing = (p2p_distance + thickness) / 2

        px = (px1 + px2) / 2
        py = (py1 + py2) / 2

        half_d = pin_to_pin / 2

        ' r is how far each pin centre lies outside its trace centreline.
        r = half_d - spacing


        ' Only the first pad set of pin1's original padstack is read. When it holds several pads,
        ' the last pad's size and shape win.
        Dim pin_pads As Pads = pin1.OriginalPadstack.Pads(0)
        Dim pin_pad As Pad
        Dim geoms As Geometries
        Dim geom As Geometry
        Debug.Print("status1")
        Dim geom_ptary(,) As Object

        Dim pin_width As Double
        Dim pin_height As Double
        Dim pad_half_width As Double
        Dim pad_half_height As Double
        Dim pin_oblong As Boolean

        For Each pin_pad In pin_pads
            geoms = pin_pad.Geometries
            For Each geom In geoms
                geom_ptary = geom.PointsArray(EPcbUnit.epcbUnitCurrent)
                For i = 0 To UBound(geom_ptary, 2)

                Next
            Next

            ' get_pad_dims supplies the x extent, y extent, half x extent and half y extent, in
            ' that order, as stored in these four variables.
            pad_dims = get_pad_dims(pin_pad)

            pin_width = pad_dims.Diameter
            pin_height = pad_dims.InnerDiameter
            pad_half_width = pad_dims.OuterDiameter
            pad_half_height = pad_dims.Thickness

            pin_oblong = False

            If pin_pad.ShapeType = EPcbShapeType.epcbShapeOblong Then
                pin_oblong = True
            End If
        Next

        Dim np As Double
        ' np measures how far the pin is turned from a11. When it is not a multiple of 180 the
        ' pad's width and height are swapped. With a11 = 120, an orientation of 30 gives 90 and
        ' swaps them, while an orientation of 300 gives 180 and does not.
        np = Math.Round(Math.Abs(a11 - pin1.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)), 0)

        If np <> 0 Then
            If np Mod 180 <> 0 Then
                'need to switch pin_width and pin_height
                Dim n1 As Double
                n1 = pin_width
                pin_width = pin_height
                pin_height = n1
                Dim n2 As Double
                n2 = pad_half_width
                pad_half_width = pad_half_height
                pad_half_height = n2
            End If


        End If


        Dim spacing2 As Double
        Dim local_offset As Double
        Dim half_spacing As Double
        Dim exit_r As Double
        Dim offset_pad_distance As Double

        ' These values place the sideways step and the angled leg off the pad. With pad halves of
        ' 30 × 10 and r = 40: local_offset = 30, exit_r = 60 and offset_pad_distance = 20.
        local_offset = r - pad_half_height
        exit_r = pad_half_width + local_offset
        offset_pad_distance = exit_r - r

        If pin_oblong = True Then
            ' The factor is applied after offset_pad_distance has been computed, so only the
            ' angled leg's end moves out (60 becomes 69).
            exit_r = exit_r * 1.15
        End If

        ' With vias, half_spacing is half the via-to-via spacing plus the via pad radius. spacing2
        ' is how far out the via sits. distance then sets the end of the straight leg so that the
        ' last leg can fan out to the via positions.
        If add_vias = True Then
            half_spacing = get_via_spacing_distance(pin_net, net2, layer) / 2 + ViaPadRadius
            via_pin_spacing = get_via_pin_spacing()
            spacing2 = pad_half_width + via_pin_spacing + ViaPadRadius
            distance = spacing2 - (half_spacing - spacing)
        Else
            ' Without vias, the straight leg simply ends extend_distance beyond the angled leg.
            distance = exit_r + extend_distance
        End If


        Dim radius As Double
        Dim added_dist_one_taper As Double
        Dim one_taper As Double
        Dim two_taper As Double
        Dim total_distance_offset As Double
        Dim extra_off_center_for_track_able_to_turn As Double

        ' offset here is the class-level flag set by do_setup. The jog points use tan(22.5°) ≈
        ' 0.4142 times (thickness + spacing). With thickness 5, spacing 5, exit_r 60 and
        ' offset_distance 10: one_taper 65, added_dist_one_taper ≈ 69.14, two_taper ≈ 79.14, the
        ' inner jog end 75 and the total ≈ 84.14.
        If offset = True Then
            radius = 22.5
            radius = radius * Math.PI / 180
            radius = Math.Tan(radius)
            radius = radius * (thickness + p2p_distance)
            one_taper = exit_r + thickness
            added_dist_one_taper = one_taper + radius
            two_taper = added_dist_one_taper + offset_distance
            extra_off_center_for_track_able_to_turn = one_taper + offset_distance
            total_distance_offset = two_taper + thickness

            ' If the jog needs more room than the straight leg provides, the tool reports the
            ' shortfall and exits the application.
            If total_distance_offset > distance Then
                MsgBox("The specified offset distance will not fit with the pin to via spacing.  Increase the pin to via spacing by at least " & total_distance_offset - distance & " and try again.")
                System.Windows.Forms.Application.Exit()
                Me.Close()
            End If
        End If

        If offset = False Then

            ' The arrays are recreated with 4 points each, and their z row is set to 0.
            ReDim ar1(2, 3) 'When the line starts at the top of the pin.
            ReDim ar2(2, 3)

            For i = 0 To 3
                ar1(2, i) = 0
                ar2(2, i) = 0

            Next

            'we now have the 4 apexes for each of the traces that exit the pins.
            Select Case ft_side

                ' Each path starts at its pin, steps offset_pad_distance sideways at the pin's y,
                ' angles to (−exit_r, ∓spacing) and runs straight to −distance. ptary1 is the −y
                ' path and ptary2 the +y path.
                Case "L"
                    ar1(0, 0) = 0
                    ar1(1, 0) = -half_d

                    ar1(0, 1) = -offset_pad_distance
                    ar1(1, 1) = -half_d

                    ar1(0, 2) = -exit_r
                    ar1(1, 2) = -spacing

                    ar1(0, 3) = -distance
                    ar1(1, 3) = -spacing

                    ar2(0, 0) = 0
                    ar2(1, 0) = half_d

                    ar2(0, 1) = -offset_pad_distance
                    ar2(1, 1) = half_d

                    ar2(0, 2) = -exit_r
                    ar2(1, 2) = spacing

                    ar2(0, 3) = -distance
                    ar2(1, 3) = spacing

                    ' A fifth point at the via position is added, and the same local coordinates
                    ' are kept in via1x and via2x so they can be rotated below.
                    If add_vias = True Then
                        ReDim Preserve ar1(2, 4)
                        ar1(0, 4) = -spacing2
                        ar1(1, 4) = -half_spacing
                        ar1(2, 4) = 0

                        ReDim Preserve ar2(2, 4)
                        ar2(0, 4) = -spacing2
                        ar2(1, 4) = half_spacing
                        ar2(2, 4) = 0

                        via1x = -spacing2
                        via1y = -half_spacing
                        via2x = -spacing2
                        via2y = half_spacing

                    End If

                ' This is the "L" layout mirrored to positive x.
                Case "R"
                    ar1(0, 0) = 0
                    ar1(1, 0) = -half_d

                    ar1(0, 1) = offset_pad_distance
                    ar1(1, 1) = -half_d

                    ar1(0, 2) = exit_r
                    ar1(1, 2) = -spacing

                    ar1(0, 3) = distance
                    ar1(1, 3) = -spacing

                    ar2(0, 0) = 0
                    ar2(1, 0) = half_d

                    ar2(0, 1) = offset_pad_distance
                    ar2(1, 1) = half_d

                    ar2(0, 2) = exit_r
                    ar2(1, 2) = spacing

                    ar2(0, 3) = distance
                    ar2(1, 3) = spacing

                    If add_vias = True Then
                        ReDim Preserve ar1(2, 4)
                        ar1(0, 4) = spacing2
                        ar1(1, 4) = -half_spacing
                        ar1(2, 4) = 0

                        ReDim Preserve ar2(2, 4)
                        ar2(0, 4) = spacing2
                        ar2(1, 4) = half_spacing
                        ar2(2, 4) = 0

                        via1x = spacing2
                        via1y = -half_spacing
                        via2x = spacing2
                        via2y = half_spacing

                    End If
            End Select
        Else

            ' With the jog there are always 7 points per path, the last one at (±spacing2, …).
            ReDim ar1(2, 6)
            ReDim ar2(2, 6)

            For i = 0 To 6
                ar1(2, i) = 0
                ar2(2, i) = 0

            Next

            Select Case ft_side

                Case "L"
                    Select Case offset_direction

                        ' Both paths shift by offset_distance in the same y direction. The path on
                        ' the side the pair moves toward jogs first (one_taper to the inner jog
                        ' end), and the other path jogs later (added_dist_one_taper to two_taper),
                        ' so their separation holds through the jog.
                        Case 0
                            'down and away
                            ar1(0, 0) = 0
                            ar1(1, 0) = -half_d

                            ar1(0, 1) = -offset_pad_distance
                            ar1(1, 1) = -half_d

                            ar1(0, 2) = -exit_r
                            ar1(1, 2) = -spacing

                            ar1(0, 3) = -one_taper
                            ar1(1, 3) = -spacing

                            ar1(0, 4) = -extra_off_center_for_track_able_to_turn
                            ar1(1, 4) = -spacing - offset_distance

                            ar1(0, 5) = -distance
                            ar1(1, 5) = -spacing - offset_distance

                            ar1(0, 6) = -spacing2
                            ar1(1, 6) = -half_spacing - offset_distance
                            via1x = -spacing2
                            via1y = -half_spacing - offset_distance

                            ar2(0, 0) = 0
                            ar2(1, 0) = half_d

                            ar2(0, 1) = -offset_pad_distance
                            ar2(1, 1) = half_d

                            ar2(0, 2) = -exit_r
                            ar2(1, 2) = spacing

                            ar2(0, 3) = -added_dist_one_taper
                            ar2(1, 3) = spacing

                            ar2(0, 4) = -two_taper
                            ar2(1, 4) = spacing - offset_distance

                            ar2(0, 5) = -distance
                            ar2(1, 5) = spacing - offset_distance

                            ar2(0, 6) = -spacing2
                            ar2(1, 6) = half_spacing - offset_distance
                            via2x = -spacing2
                            via2y = half_spacing - offset_distance

                        Case 1


                            ar1(0, 0) = 0
                            ar1(1, 0) = -half_d

                            ar1(0, 1) = -offset_pad_distance
                            ar1(1, 1) = -half_d

                            ar1(0, 2) = -exit_r
                            ar1(1, 2) = -spacing

                            ar1(0, 3) = -added_dist_one_taper
                            ar1(1, 3) = -spacing

                            ar1(0, 4) = -two_taper
                            ar1(1, 4) = -spacing + offset_distance

                            ar1(0, 5) = -distance
                            ar1(1, 5) = -spacing + offset_distance

                            ar1(0, 6) = -spacing2
                            ar1(1, 6) = -half_spacing + offset_distance
                            via1x = -spacing2
                            via1y = -half_spacing + offset_distance

                            ar2(0, 0) = 0
                            ar2(1, 0) = half_d

                            ar2(0, 1) = -offset_pad_distance
                            ar2(1, 1) = half_d

                            ar2(0, 2) = -exit_r
                            ar2(1, 2) = spacing

                            ar2(0, 3) = -one_taper
                            ar2(1, 3) = spacing

                            ar2(0, 4) = -extra_off_center_for_track_able_to_turn
                            ar2(1, 4) = spacing + offset_distance

                            ar2(0, 5) = -distance
                            ar2(1, 5) = spacing + offset_distance

                            ar2(0, 6) = -spacing2
                            ar2(1, 6) = half_spacing + offset_distance
                            via2x = -spacing2
                            via2y = half_spacing + offset_distance
                    End Select
                ' This is the "R" side with x mirrored. Within each direction the early and late
                ' jog roles are assigned to the two paths as the y-shift sign requires.
                Case "R"
                    Select Case offset_direction
                        Case 0 'down and away.
                            ar1(0, 0) = 0
                            ar1(1, 0) = -half_d

                            ar1(0, 1) = offset_pad_distance
                            ar1(1, 1) = -half_d

                            ar1(0, 2) = exit_r
                            ar1(1, 2) = -spacing

                            ar1(0, 3) = added_dist_one_taper
                            ar1(1, 3) = -spacing

                            ar1(0, 4) = two_taper
                            ar1(1, 4) = -spacing + offset_distance

                            ar1(0, 5) = distance
                            ar1(1, 5) = -spacing + offset_distance

                            ar1(0, 6) = spacing2
                            ar1(1, 6) = -half_spacing + offset_distance
                            via1x = spacing2
                            via1y = -half_spacing + offset_distance

                            ar2(0, 0) = 0
                            ar2(1, 0) = half_d

                            ar2(0, 1) = offset_pad_distance
                            ar2(1, 1) = half_d

                            ar2(0, 2) = exit_r
                            ar2(1, 2) = spacing

                            ar2(0, 3) = one_taper
                            ar2(1, 3) = spacing

                            ar2(0, 4) = extra_off_center_for_track_able_to_turn
                            ar2(1, 4) = spacing + offset_distance

                            ar2(0, 5) = distance
                            ar2(1, 5) = spacing + offset_distance

                            ar2(0, 6) = spacing2
                            ar2(1, 6) = half_spacing + offset_distance
                            via2x = spacing2
                            via2y = half_spacing + offset_distance

                        Case 1 'Up and away

                            ar1(0, 0) = 0
                            ar1(1, 0) = -half_d

                            ar1(0, 1) = offset_pad_distance
                            ar1(1, 1) = -half_d

                            ar1(0, 2) = exit_r
                            ar1(1, 2) = -spacing

                            ar1(0, 3) = one_taper
                            ar1(1, 3) = -spacing

                            ar1(0, 4) = extra_off_center_for_track_able_to_turn
                            ar1(1, 4) = -spacing - offset_distance

                            ar1(0, 5) = distance
                            ar1(1, 5) = -spacing - offset_distance

                            ar1(0, 6) = spacing2
                            ar1(1, 6) = -half_spacing - offset_distance
                            via1x = spacing2
                            via1y = -half_spacing - offset_distance

                            ar2(0, 0) = 0
                            ar2(1, 0) = half_d

                            ar2(0, 1) = offset_pad_distance
                            ar2(1, 1) = half_d

                            ar2(0, 2) = exit_r
                            ar2(1, 2) = spacing

                            ar2(0, 3) = added_dist_one_taper
                            ar2(1, 3) = spacing

                            ar2(0, 4) = two_taper
                            ar2(1, 4) = spacing - offset_distance

                            ar2(0, 5) = distance
                            ar2(1, 5) = spacing - offset_distance

                            ar2(0, 6) = spacing2
                            ar2(1, 6) = half_spacing - offset_distance
                            via2x = spacing2
                            via2y = half_spacing - offset_distance
                    End Select
            End Select

        End If

        Dim ca1 As Integer

        ' Looping to UBound covers the 4-, 5- and 7-point arrays alike. Each point is rotated by
        ' a12 and shifted to the pin midpoint.
        For ca1 = 0 To UBound(ar1, 2)
            r1 = get_rotated_coordinate(ar1(0, ca1), ar1(1, ca1), a12)
            ar1(0, ca1) = r1(0) + px
            ar1(1, ca1) = r1(1) + py

            r1 = get_rotated_coordinate(ar2(0, ca1), ar2(1, ca1), a12)
            ar2(0, ca1) = r1(0) + px
            ar2(1, ca1) = r1(1) + py
        Next

        ' The via positions receive the same rotation and shift, so PutVia in evaluate_2_pins gets
        ' design coordinates.
        r1 = get_rotated_coordinate(via1x, via1y, a12)
        via1x = r1(0) + px
        via1y = r1(1) + py

        r1 = get_rotated_coordinate(via2x, via2y, a12)
        via2x = r1(0) + px
        via2y = r1(1) + py

        ' The first points are set to the exact pin centres so that each trace starts on its pin
        ' regardless of rounding in the rotation.
        ar1(0, 0) = pin1.PositionX
        ar1(1, 0) = pin1.PositionY
        ar2(0, 0) = pin2.PositionX
        ar2(1, 0) = pin2.PositionY

        ps.ptary1 = ar1
        ps.ptary2 = ar2

        Return ps
    End Function

    ''' <summary>
    ''' Measures a pad from its Extrema. Diameter holds the x extent, InnerDiameter the y extent,
    ''' and OuterDiameter and Thickness their halves. Extrema from −30 to 30 in x and −10 to 10 in y
    ''' give 60, 20, 30 and 10.
    ''' </summary>
    Function get_pad_dims(ByVal pad As Pad) As pin_dims

        Dim dims As New pin_dims
        Dim min_x As Double = 1000000000.0
        Dim min_y As Double = 1000000000.0
        Dim max_x As Double = -10000000000.0
        Dim max_y As Double = -10000000000.0

        ' The starting sentinel values are replaced at once, so every result comes from the pad's
        ' extrema.
        min_x = pad.Extrema.MinX
        min_y = pad.Extrema.MinY
        max_x = pad.Extrema.MaxX
        max_y = pad.Extrema.MaxY

        dims.Diameter = max_x - min_x
        dims.InnerDiameter = max_y - min_y
        dims.OuterDiameter = dims.Diameter / 2
        dims.Thickness = dims.InnerDiameter / 2

        Return dims
    End Function

End Class
