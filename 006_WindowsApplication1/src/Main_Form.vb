' Runs as a hidden, one-shot automation client: on load it connects to a running PCB design
' session, reads what the user has selected, and draws a pair of locked escape traces (and, for
' pins, optional vias) leading away from two selected vias or from differential-pair pins.
' do_setup fills module-level settings such as extend_traces, add_vias, via spacing and offset
' values from a configuration text file, and the geometry routines read them later. For each pair
' the code orders the two objects left to right, finds the nearest open connection point to pick
' which side of the pair the traces leave on, builds points in a local frame centered on the pair
' midpoint, rotates them into board coordinates, and writes them inside a transaction with DRC
' off. State such as proceed, doc, gui, app, r2 and via1x..via2y is shared through module-level
' variables rather than parameters, so each method depends on the ones called before it.
Imports System.IO

Public Class Main_Form

    ''' <summary>
    ''' Load handler that drives the whole run: it checks proceed after the lookup step and again
    ''' after connecting, then calls go only when pcb_running is set, and closes the form at the end
    ''' either way.
    ''' </summary>
    Public Sub Main_FormLoad(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The form has no interactive role, so it is hidden before any work starts.
        Me.Visible = False
        ' proceed starts True here; get_ver, get_mglaunch and MGCPCB_Connect are checked only
        ' through this flag, so it must be reset before they run.
        proceed = True
        get_ver()
        get_mglaunch()
        Debug.Print(vbCrLf + "prog_id is: " & prog_id)
        Debug.Print(vbCrLf & "mglaunch_path is: " & vbCrLf & mglaunch_path & vbCrLf)

        ' A False flag here shows a message about missing registry keys and asks the form to
        ' close.
        If proceed = False Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            Me.Close()
        End If

        ' The connection step reports failure through the same proceed flag, which is checked
        ' right after.
        MGCPCB_Connect()

        If proceed = False Then
            MsgBox("Unable to connect to the EXpedition session.")
            Me.Close()
        End If

        ' go runs only when a design session is reported as running; otherwise the form just
        ' prints a debug line and closes.
        If pcb_running = False Then
            Debug.Print("PCB not running")
        Else

            proceed = True
            ' gui is cached from the application object because the evaluation and point-set
            ' routines read gui.ActiveRouteLayer to pick the routing layer and trace widths.
            gui = app.Gui

            go()
        End If

        ' Closing here ends the run after go returns, whether or not any traces were placed.
        Me.Close()

    End Sub


    ''' <summary>
    ''' Reads a license code from a tab-separated text file under the user's local application data
    ''' folder, builds a CryptoLicense from it together with the validation key in li, and requires
    ''' both a Valid status and feature 15; expired, invalid or feature-less licenses each show a
    ''' message and close the form.
    ''' </summary>
    Sub get_license()
        Dim li As String = "LICENSE_VALIDATION_KEY_PLACEHOLDER"


        Dim initDone As Boolean

        Dim spath As String
        Dim lpath As String
        Dim lic_data As String = ""

        ' The folder path is built from LocalApplicationData plus a fixed subfolder name; the
        ' license file inside it is looked for only when that folder exists.
        spath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" & "ObroRix"

        Dim lic1 As LogicNP.CryptoLicensing.CryptoLicense
        If Directory.Exists(spath) Then
            lpath = spath + "\Obrorix_License.txt"
            If File.Exists(lpath) Then
                Dim lines As New ArrayList
                lines = read_file(lpath)
                For i As Integer = 0 To lines.Count - 1
                    Debug.Print(lines(i))
                    ' InStr returning 1 means the line starts with "lic_code" followed by a tab;
                    ' for a line "lic_code<TAB>abc" Split gives words(1) = "abc". When several
                    ' such lines exist, the last one wins.
                    If InStr(lines(i), "lic_code" + vbTab) = 1 Then
                        Dim words() As String
                        words = Split(lines(i), vbTab)
                        ' Only the second tab-separated field is used; anything after a second tab
                        ' is ignored.
                        lic_data = words(1)
                    End If
                Next
            End If
        End If

        ' lic_data stays empty when the folder, the file or a lic_code line is missing, which all
        ' lead to the same "no license code" message.
        If lic_data = "" Then
            MsgBox("No license code has been applied.  " & _
                   "Please use the ObroRix Licensing tool to apply your license code.")
            Me.Close()
        End If

        ' The license object is constructed from the stored code and the validation key; its
        ' Status then decides the branch below.
        lic1 = New LogicNP.CryptoLicensing.CryptoLicense(lic_data, li)
        ' Valid falls through to the feature check; Expired and every other status show their own
        ' message, drop the license object and return.
        Select Case (lic1.Status)
            Case LogicNP.CryptoLicensing.LicenseStatus.Valid

            Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                MsgBox("Your license has expired.")
                lic1 = Nothing
                Me.Close()
                Return
            Case Else
                MsgBox("License validation failed.")
                lic1 = Nothing
                Me.Close()
                Return
        End Select

        ' Even a valid license is rejected when feature number 15 is absent from it.
        If Not lic1.IsFeaturePresentEx(15) Then
            MsgBox("Your license does not include the Exit 45 tool.")
            lic1 = Nothing
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Entry point for the actual work: loads the configuration, then dispatches on the current
    ''' selection, vias first and pins second.
    ''' </summary>
    Sub go()
        Debug.Print("go")
        ' do_setup must run before any evaluation because the point-set routines read
        ' extend_traces, add_vias, offset and the spacing values it fills in.
        do_setup()
        Dim vias As MGCPCB.Vias
        Dim pins As MGCPCB.Pins

        ' Both collections hold only objects currently selected in the design, so the user's
        ' selection defines what gets routed.
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        ' Any via selection other than exactly two shows a message and returns at once, so pins
        ' selected alongside the wrong number of vias are not processed either.
        If Not vias Is Nothing Then
            If vias.Count > 0 Then
                If vias.Count = 2 Then
                    evaluate_2_vias()
                Else
                    MsgBox("2 vias must be selected.  No more, no less.  Just 2")
                    Return
                End If
            End If
        End If

        ' Exactly two selected pins are treated as one pair; any other non-zero count goes to
        ' evaluate_pins, which groups pins into differential pairs by net.
        If Not pins Is Nothing Then
            If pins.Count > 0 Then
                If pins.Count = 2 Then
                    evaluate_2_pins()
                Else
                    evaluate_pins()
                End If
            End If
        End If

        ' Builds two fixed test lines and prints the result of comparing their vector angles to
        ' the debug output; nothing here touches the design.
        Dim t1 As New line(7, -10, -5, 1)
        Dim t2 As New line(2, 2, 11, 3)
        t1.set_vector()
        t2.set_vector()
        Debug.Print(is_v2_angle_greater_than_v1_angle(t1.vect, t2.vect).ToString)


    End Sub

    ''' <summary>
    ''' Handles two selected vias: orders them, finds the side on which their existing connection
    ''' leaves, computes two three-point traces with get_points_set_via, and places them on the two
    ''' vias' nets inside one transaction, locking both traces.
    ''' </summary>
    Sub evaluate_2_vias()
        Debug.Print("in evaluate_vias")
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via, via1 As MGCPCB.Via, via2 As MGCPCB.Via
        Dim object1, object2
        Dim pin1 As MGCPCB.Pin
        Dim net3 As MGCPCB.Net, net1 As MGCPCB.Net, net2 As MGCPCB.Net
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double, a1 As Double, d2 As Double
        Dim vs As Double
        Dim npos As Long
        Dim ncls As MGCPCB.NetClass
        Dim r1 As Double
        Dim dps As MGCPCB.DifferentialPairs
        Dim dp As MGCPCB.DifferentialPair
        Dim m As Integer
        Dim trace1_ary As Object
        Dim trace2_ary As Object

        Dim trace1 As MGCPCB.Trace, trace2 As MGCPCB.Trace
        Dim net_1 As MGCPCB.Net

        Dim vp As via_pair
        Dim vp_ary As New ArrayList

        Dim vias_ary As New ArrayList
        Dim trace_1_cnt As Integer
        Dim seg_pos As Integer

        Dim nls1_ary As New ArrayList

        Dim ft_side As String
        Dim via_line As line
        Dim pts_set As New points_set


        ' go has already checked that exactly two vias are selected, so the loop below fills both
        ' slots of the via_pair.
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Debug.Print("there are " & vias.Count & " vias selected.")
        trace_1_cnt = 1
        vp = New via_pair
        ' trace_1_cnt is just a position counter: the first via enumerated goes into via1 and
        ' every later one into via2.
        For Each via In vias
            If trace_1_cnt = 1 Then
                vp.via1 = via
            Else
                vp.via2 = via
            End If
            trace_1_cnt = trace_1_cnt + 1
        Next


        ' net1 and net2 are read before the vias may be swapped below, so they stay tied to the
        ' enumeration order, not to the left/right order.
        via1 = vp.via1
        net1 = via1.Net
        via2 = vp.via2
        net2 = via2.Net


        ' The vias are kept selected while the traces are built and deselected at the end of the
        ' method.
        via1.Selected = True
        via2.Selected = True

        ' Positions are rounded to two decimals before comparing so that nearly equal X values
        ' count as a vertical pair; the aim is via1 leftmost, or lowest when X matches. Example:
        ' via1 at (10.004, 5) and via2 at (10.001, 8) both round to X 10.00, so the Y test decides
        ' and via1 stays first.
        If Math.Round(via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) < Math.Round(via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then
            Debug.Print("via1 x < via2 x")
        ElseIf Math.Round(via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) > Math.Round(via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then
            via = via1
            via1 = via2
            via2 = via
            via = Nothing
            Debug.Print("via2 x was > than via1 x, now they are switched.")
        ElseIf Math.Round(via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) = Math.Round(via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then
            Debug.Print("vias are oriented vertically.")

            ' For a vertical pair a via with Y not below the other one is swapped, so equal
            ' positions also lead to a swap.
            If Math.Round(via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) < Math.Round(via2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then
                Debug.Print("via1 is below via2")
            Else
                via = via1
                via1 = via2
                via2 = via
                via = Nothing
                Debug.Print("via1 was above via2, now they are switched.")
            End If
        End If
        ' Unrounded positions are used from here on; rounding was only for choosing the order.
        x1 = via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = via2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim via_line1 As New line(x1, y1, x2, y2)
        ' a1 is the direction of the via1-to-via2 line and later selects the rotation and the
        ' spacing adjustment in get_points_set_via.
        a1 = get_angle(via_line1.x1, via_line1.y1, via_line1.x2, via_line1.y2)

        via = via1
        pin1 = Nothing
        ' With pin set to Nothing, get_open_connection_line takes its via branch and returns the
        ' line from via1 to the nearest other object on its net that is not a trace already
        ' attached to via1.
        via_line = get_open_connection_line(via, pin1)

        ' proceed is cleared inside get_open_connection_line when neither argument is a valid
        ' object.
        If proceed = False Then
            Return
        End If

        Debug.Print("about to get ft_side")
        ' get_ft_side compares the via pair direction with the open-connection direction and
        ' answers "L" or "R", which chooses the side the new traces are drawn on.
        ft_side = get_ft_side(via_line1, via_line)
        Debug.Print("about to get pts_set")
        ' The returned set holds two three-point arrays, one starting at each via.
        pts_set = get_points_set_via(via1, via2, a1, ft_side)

        Dim ptary1
        Dim ptary2

        ptary1 = pts_set.ptary1
        ptary2 = pts_set.ptary2

        ' r1 is the typical trace width of via1's net class on the active route layer, using the
        ' "(Master)" rule set; both traces use it.
        r1 = via1.Net.NetClass.TypicalTraceWidth(gui.ActiveRouteLayer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
        ' seg_pos is the point count passed to PutTrace and must match the three points per array
        ' built in get_points_set_via.
        seg_pos = 3
        Debug.Print("77")
        Debug.Print("78")
        ' The transaction runs with DRC off; everything below is skipped if it cannot be started.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
            trace1 = doc.PutTrace(gui.ActiveRouteLayer, net1, r1, seg_pos, ptary1, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)

            trace2 = doc.PutTrace(gui.ActiveRouteLayer, net2, r1, seg_pos, ptary2, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)


            ' When the created trace reports a net other than via1's, both traces are deleted and
            ' redrawn with the two point arrays exchanged between the nets, so each net gets the
            ' path that starts at its own via.
            If trace1.Net.Name <> via1.Net.Name Then
                trace1.Delete()
                trace2.Delete()
                trace1 = doc.PutTrace(gui.ActiveRouteLayer, net1, r1, seg_pos, ptary2, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                trace2 = doc.PutTrace(gui.ActiveRouteLayer, net2, r1, seg_pos, ptary1, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)

            End If
            ' Both new traces are locked so later automatic routing leaves them in place.
            trace1.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked
            trace2.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked
            ' TransactionEnd(True) commits the traces placed above.
            doc.TransactionEnd(True)
        End If


        ' The vias selected at the start are deselected so the selection does not stay set after
        ' the run.
        via1.Selected = False
        via2.Selected = False


        Me.Close()
    End Sub

    ''' <summary>
    ''' Splits a larger pin selection into differential pairs: for each net not yet handled it takes
    ''' the pin on that net and the pin on its DiffPair partner net, then selects each pair in turn
    ''' and runs evaluate_2_pins on it.
    ''' </summary>
    Sub evaluate_pins()
        Dim pin1 As MGCPCB.Pin
        Dim pins As MGCPCB.Pins
        Dim pin2 As MGCPCB.Pin
        Dim pin3 As MGCPCB.Pin
        Dim net1 As MGCPCB.Net, net2 As MGCPCB.Net
        Dim pins_ary1 As New ArrayList
        Dim pin_pair_1 As pin_pair
        Dim pin_ds As New ArrayList
        Dim pins_ary As New ArrayList
        Dim pts_set1 As New points_set


        ' pin_ds collects one net name per selected pin, in enumeration order, and drives the
        ' grouping loop.
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        pin_ds.Clear()
        For Each pin1 In pins
            pin_ds.Add(pin1.Net.Name)
        Next

        pins_ary.Clear()

        ' pins_ary records every net name already placed in a pair. Example: pins on A_P, A_N, B_P
        ' and B_N, with A_P paired to A_N, give pin_ds = A_P, A_N, B_P, B_N; i=0 builds the A pair
        ' and records both names, i=1 is skipped, and i=2 builds the B pair.
        For i As Integer = 0 To pin_ds.Count - 1

            ' An empty Then branch means a net already used as either half of a pair is skipped.
            If pins_ary.Contains(pin_ds(i)) Then
            Else
                pin_pair_1 = New pin_pair
                ' When several selected pins share the net, the last one enumerated becomes pin1
                ' of the pair.
                For Each pin1 In pins
                    If pin1.Net.Name = pin_ds(i) Then
                        pin2 = pin1
                        pin_pair_1.pin1 = pin2
                        pins_ary.Add(pin2.Net.Name)
                    End If
                Next
                For Each pin1 In pins
                    ' A net with no differential partner jumps past the Add, so no pair is stored
                    ' for it, although its name is already in pins_ary.
                    If pin2.Net.DiffPair Is Nothing Then
                        GoTo leoutofhere
                    End If

                    If pin1.Net.Name = pin2.Net.DiffPair.Name Then
                        pin3 = pin1
                        pin_pair_1.pin2 = pin3
                        pins_ary.Add(pin3.Net.Name)
                    End If

                Next
                ' A pair is stored even when no pin on the partner net was selected, in which case
                ' its pin2 stays unset.
                pins_ary1.Add(pin_pair_1)
leoutofhere:
            End If
        Next

        ' Every pin is deselected first because evaluate_2_pins reads the current selection and
        ' must see only the two pins of one pair.
        pins.Selected = False


        ' Each pair is selected, evaluated and deselected in turn, so evaluate_2_pins always finds
        ' exactly that pair selected.
        For Each pin_pair_1 In pins_ary1
            pin2 = pin_pair_1.pin1
            net1 = pin2.Net
            pin3 = pin_pair_1.pin2
            net2 = pin3.Net
            pin2.Selected = True
            pin3.Selected = True
            evaluate_2_pins()
            pin2.Selected = False
            pin3.Selected = False
        Next
        Me.Close()

    End Sub

    ''' <summary>
    ''' Routes one pair of selected pins: pairs them by net, orders them left to right, finds the
    ''' side of the existing connection, computes the escape geometry with get_points_set_pin, then
    ''' places two traces and, when add_vias is on, two vias inside a transaction.
    ''' </summary>
    Sub evaluate_2_pins()
        Dim pins As MGCPCB.Pins
        Dim pin1 As MGCPCB.Pin
        Dim via As MGCPCB.Via
        Dim pin2 As MGCPCB.Pin
        Dim pin3 As MGCPCB.Pin
        Dim net1 As MGCPCB.Net
        Dim net2 As MGCPCB.Net
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim a1 As Double
        Dim b1 As Double
        Dim i As Integer
        Dim j As Integer
        Dim trace1 As MGCPCB.Trace
        Dim trace2 As MGCPCB.Trace
        Dim pins_ary1 As New ArrayList
        Dim pin_pair_1 As pin_pair
        Dim pin_ds As New ArrayList
        Dim pins_ary As New ArrayList
        Dim pts_set1 As New points_set


        ' The selection is read again here, so this method works both when called from go and when
        ' called per pair from evaluate_pins.
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        pin_ds.Clear()
        For Each pin1 In pins
            pin_ds.Add(pin1.Net.Name)
        Next

        pins_ary.Clear()

        ' With two selected pins on different nets this yields a single pair: i=0 builds it and
        ' records both names, and i=1 is skipped because its name is already recorded.
        For i = 0 To pin_ds.Count - 1

            If pins_ary.Contains(pin_ds(i)) Then
            Else
                pin_pair_1 = New pin_pair
                For Each pin1 In pins
                    If pin1.Net.Name = pin_ds(i) Then
                        pin2 = pin1
                        pin_pair_1.pin1 = pin2
                        pins_ary.Add(pin2.Net.Name)
                    End If
                Next
                ' pin2 of the pair is any selected pin whose net differs from pin1's; with more
                ' than two selected pins the last such pin enumerated wins.
                For Each pin1 In pins
                    If pin1.Net.Name = pin2.Net.Name Then
                    Else
                        pin3 = pin1
                        pin_pair_1.pin2 = pin3
                        pins_ary.Add(pin3.Net.Name)
                    End If

                Next
                ' The pair is stored only for a net name not yet seen, so each net appears at most
                ' once.
                pins_ary1.Add(pin_pair_1)
            End If
        Next

        ' Pins are deselected before the loop below selects each pair individually.
        pins.Selected = False

        ' Prints both net names of each pair to the debug output only.
        For i = 0 To pins_ary1.Count - 1
            pin_pair_1 = pins_ary1(i)
            Debug.Print(pin_pair_1.pin1.Net.Name)
            Debug.Print(pin_pair_1.pin2.Net.Name)
        Next

        ' pin2 and pin3 are reused here as the first and second pin of the current pair, then
        ' swapped by the rounded position tests so pin2 is leftmost, or lowest when X values
        ' match.
        For Each pin_pair_1 In pins_ary1

            pin2 = pin_pair_1.pin1
            net1 = pin2.Net
            pin3 = pin_pair_1.pin2
            net2 = pin3.Net
            pin2.Selected = True
            pin3.Selected = True

            'swapped to create long lines for existing counting logic
            If Math.Round(pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) < _
            Math.Round(pin3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then

            ElseIf Math.Round(pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) > _
            Math.Round(pin3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then

                pin1 = pin2
                pin2 = pin3
                pin3 = pin1
                pin1 = Nothing
            ElseIf Math.Round(pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) = _
            Math.Round(pin3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then
                If Math.Round(pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) < _
                Math.Round(pin3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), 2) Then

                Else
                    pin1 = pin2
                    pin2 = pin3
                    pin3 = pin1
                    pin1 = Nothing
                End If
            End If

            ' Coordinates are read after the swap, so (x1, y1) always belongs to the left or lower
            ' pin.
            x1 = pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y1 = pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x2 = pin3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y2 = pin3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            ' via_net_1 is a shared variable set to the first pin's net for use outside this
            ' method.
            via_net_1 = pin2.Net

            Dim pin_line As New line(x1, y1, x2, y2)

            ' a1 is the direction from the first pin to the second and selects rotation, offset
            ' angle and spacing in get_points_set_pin.
            a1 = get_angle(x1, y1, x2, y2)
            Debug.Print("a1 is " & a1)

            ' find points on traces at A1

            via = Nothing
            Dim ft_line As line
            ' via is Nothing here, so get_open_connection_line takes its pin branch and measures
            ' from the first pin to the nearest trace end, via or other pin on its net.
            ft_line = get_open_connection_line(via, pin2)

            If b1 = -1 Then
                MsgBox("There are no netlines at the pin origin.")
                Return
            End If

            Dim ft_side As String
            ' The returned "L" or "R" decides whether get_points_set_pin builds the escape on the
            ' negative or positive side of its local frame.
            ft_side = get_ft_side(pin_line, ft_line)
            ' r2 is shared with get_points_set_pin, which adds it into the via positions; it is
            ' cleared here so a value from a previous pair does not carry over when get_via_radius
            ' is not called.
            r2 = 0
            ' get_via_radius runs only when the configuration enabled add_vias, for the first
            ' pin's net and layer.
            If add_vias Then
                Dim layer As Integer
                layer = pin2.Layer
                get_via_radius(net1, layer)

            End If

            ' get_points_set_pin also writes the shared via1x, via1y, via2x and via2y used by
            ' PutVia below.
            pts_set1 = get_points_set_pin(pin2, pin3, a1, ft_side)

            Dim ptary1
            Dim ptary2


            ptary1 = pts_set1.ptary1
            ptary2 = pts_set1.ptary2

            Dim seg_len As Double
            Dim seg_pos As Integer

            ' Despite its name, seg_len holds the net class's typical trace width on the active
            ' layer and is passed as the trace width.
            seg_len = pin2.Net.NetClass.TypicalTraceWidth(app.Gui.ActiveRouteLayer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)

            Try


                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then

                    ' UBound on the second dimension plus one is the point count: 4 for a plain
                    ' escape, 5 when vias are added without offset, 7 when the offset block is
                    ' enabled.
                    seg_pos = UBound(ptary1, 2) + 1 'get number of coordinates in array

                    ' fixlock_mode comes from the configuration file and is passed as the anchor
                    ' type of each new trace and via.
                    trace1 = doc.PutTrace(gui.ActiveRouteLayer, pin2.Net, seg_len, seg_pos, ptary1, _
                                          Nothing, fixlock_mode, MGCPCB.EPcbUnit.epcbUnitCurrent)

                    seg_pos = UBound(ptary2, 2) + 1 'get number of coordinates in array

                    trace2 = doc.PutTrace(gui.ActiveRouteLayer, pin3.Net, seg_len, seg_pos, ptary2, _
                                        Nothing, fixlock_mode, MGCPCB.EPcbUnit.epcbUnitCurrent)


                    ' When the first trace comes back on a different net than the first pin's,
                    ' both traces are deleted and redrawn with the nets exchanged between the two
                    ' point arrays.
                    If trace1.Net.Name <> pin2.Net.Name Then
                        trace1.Delete()
                        trace2.Delete()
                        seg_pos = UBound(ptary1, 2) + 1 'get number of coordinates in array

                        trace1 = doc.PutTrace(gui.ActiveRouteLayer, pin3.Net, seg_len, seg_pos, ptary1, _
                                              Nothing, fixlock_mode, MGCPCB.EPcbUnit.epcbUnitCurrent)

                        seg_pos = UBound(ptary2, 2) + 1 'get number of coordinates in array

                        trace2 = doc.PutTrace(gui.ActiveRouteLayer, pin2.Net, seg_len, seg_pos, ptary2, _
                                            Nothing, fixlock_mode, MGCPCB.EPcbUnit.epcbUnitCurrent)

                    End If

                    ' Vias are placed at the board coordinates computed by get_points_set_pin,
                    ' using the shared via_padstack, one per net.
                    If add_vias Then
                        via = doc.PutVia(via1x, via1y, via_padstack, pin2.Net, Nothing, fixlock_mode, _
                                         MGCPCB.EPcbUnit.epcbUnitCurrent)
                        via = doc.PutVia(via2x, via2y, via_padstack, pin3.Net, Nothing, fixlock_mode, _
                                         MGCPCB.EPcbUnit.epcbUnitCurrent)
                    End If

                    ' The commit covers both traces and any vias placed above.
                    doc.TransactionEnd(True)
                End If

            Catch ex As Exception

            End Try
            ' An exception from any call inside the Try is discarded and the loop carries on by
            ' deselecting the pair and moving to the next one.
            pin2.Selected = False
            pin3.Selected = False

        Next

        ' The form is closed and the whole application exits once every pair has been processed.
        Me.Close()
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Loads the configuration file that sits in a Config folder under the design's path into
    ''' shared settings: units, anchor mode, the trace-extension block, the via block and its nested
    ''' offset block, converting distances afterwards when the file's unit differs from the
    ''' design's.
    ''' </summary>
    Sub do_setup()
        Dim lines As New ArrayList

        ' bin_path is the startup folder with a trailing backslash.
        bin_path = Application.StartupPath + "\"
        ' doc.Path is concatenated directly with "Config\", so the path the document returns is
        ' expected to end in a separator.
        config_path = doc.Path & "Config\exit_45_configuration.txt"

        Dim line_count As Integer
        Dim line As String
        Dim local_units As Boolean = False

        ' A missing file only prints to the debug output and returns, leaving all shared settings
        ' at whatever values they already hold.
        If Not File.Exists(config_path) Then
            Debug.Print("The configuration file, which should be at: " & config_path & _
            " is missing." & vbCrLf & vbCrLf & "Please run the Exit 45 Configuration Utility then start over.")
            Exit Sub
        End If

        ' read_file supplies one string per line; the parser matches tags with InStr, so a tag
        ' counts wherever it appears on a line.
        lines = read_file(config_path)

        For line_count = 0 To lines.Count - 1

            line = lines(line_count)

            ' clean_xml_line extracts the value between the named tags on that line.
            If InStr(line, "<unit>") > 0 Then
                unit = clean_xml_line(line, "unit")
                ' A unit that differs from doc.CurrentUnit only sets local_units; the distance
                ' values are converted after the whole file has been read.
                If unit <> doc.CurrentUnit Then
                    local_units = True
                End If
            End If

            ' The value is taken from the same line just tested, which is read again from the
            ' list.
            If InStr(line, "<fixlock_mode>") > 0 Then
                fixlock_mode = clean_xml_line(lines(line_count), "fixlock_mode")
            End If

            ' Inside a block the inner While advances line_count by itself, so the tags of the
            ' block are read in order until the closing tag; the outer For then resumes after the
            ' line where the block stopped.
            If InStr(line, "<traces>") > 0 Then
                ' The opening line is tested first, so a value written on the same line as the
                ' opening tag is also picked up.
                While (InStr(line, "</traces>") = 0)

                    If InStr(line, "<extend_traces>") > 0 Then
                        line = clean_xml_line(line, "extend_traces")
                        ' A "False" value ends the block at once; the remaining lines of the block
                        ' are then passed to the outer loop, which only reacts to top-level tags,
                        ' so the distance settings keep their earlier values.
                        If line = "False" Then
                            extend_traces = False
                            Exit While
                        Else
                            extend_traces = True
                        End If

                    End If

                    If InStr(line, "<extend_traces_distance_mode>") > 0 Then

                        extend_traces_distance_mode = clean_xml_line(line, "extend_traces_distance_mode")
                    End If

                    If InStr(line, "<extend_traces_distance>") > 0 Then
                        extend_traces_distance = clean_xml_line(line, "extend_traces_distance")
                    End If


                    ' Moving to the next line inside the block keeps line_count in step with the
                    ' outer For, which adds one more after the block ends.
                    line_count = line_count + 1
                    line = lines(line_count)

                End While

            End If

            ' The via block works the same way: an add_vias value of "False" ends it early,
            ' otherwise each recognised tag fills its shared setting.
            If InStr(line, "<vias>") > 0 Then

                While (InStr(line, "</vias>") = 0)

                    If InStr(line, "<add_vias>") > 0 Then
                        line = clean_xml_line(line, "add_vias")
                        If line = "False" Then
                            add_vias = False
                            Exit While
                        Else
                            add_vias = True
                        End If

                    End If

                    If InStr(line, "<via_name>") > 0 Then
                        via_name = clean_xml_line(line, "via_name")

                    End If

                    If InStr(line, "<span_start>") > 0 Then
                        span_start = clean_xml_line(line, "span_start")

                    End If

                    If InStr(line, "<span_end>") > 0 Then
                        span_end = clean_xml_line(line, "span_end")

                    End If

                    If InStr(line, "<via_spacing_mode>") > 0 Then
                        via_spacing_mode = clean_xml_line(line, "via_spacing_mode")
                    End If

                    If InStr(line, "<via_spacing>") > 0 Then
                        via_spacing = clean_xml_line(line, "via_spacing")

                    End If

                    If InStr(line, "<via_pin_spacing_mode>") > 0 Then
                        via_pin_spacing_mode = clean_xml_line(line, "via_pin_spacing_mode")
                    End If

                    If InStr(line, "<via_pin_spacing>") > 0 Then
                        via_pin_spacing = clean_xml_line(line, "via_pin_spacing")

                    End If

                    ' Merely having an offset block turns the offset on; its direction and
                    ' distance are read from the lines inside it.
                    If InStr(line, "<offset>") > 0 Then

                        ' offset is not set back to False anywhere in this method, so it holds
                        ' True once any offset block has been read.
                        offset = True

                        ' The nested loop advances the same line_count, so after it the via loop
                        ' continues from the closing offset line.
                        While (InStr(line, "</offset>") = 0)

                            If InStr(line, "<offset_direction>") > 0 Then
                                offset_direction = clean_xml_line(line, "offset_direction")
                            End If

                            If InStr(line, "<offset_distance>") > 0 Then
                                offset_distance = clean_xml_line(line, "offset_distance")
                            End If

                            line_count = line_count + 1
                            line = lines(line_count)

                        End While

                    End If

                    ' Advancing here also steps past the closing offset line handled above.
                    line_count = line_count + 1
                    line = lines(line_count)

                End While

            End If

        Next

        ' Conversion runs once, after every distance value has been read.
        If local_units Then
            convertunits()
        End If

        ' The form is hidden again in case anything above made it visible.
        Me.Visible = False

    End Sub

    ''' <summary>
    ''' Converts extend_traces_distance, via_spacing and via_pin_spacing in two steps: first by a
    ''' factor chosen by the configured unit code, then by a factor chosen by the design's current
    ''' unit. Since the mils case of the second step applies no factor, the middle value is on the
    ''' scale the second step treats as mils.
    ''' </summary>
    Sub convertunits()
        ' Unit codes 2 to 5 each select one factor; code 2 and any code not listed leave the
        ' values unchanged in this first step.
        Select Case unit
            Case 2 'inch

            Case 3 'mm
                extend_traces_distance = extend_traces_distance * 1000
                via_spacing = via_spacing * 1000
                via_pin_spacing = via_pin_spacing * 1000
            Case 4 'um
                extend_traces_distance = extend_traces_distance * 39.3700787401575
                via_spacing = via_spacing * 39.3700787401575
                via_pin_spacing = via_pin_spacing * 39.3700787401575
            Case 5 'mils
                extend_traces_distance = extend_traces_distance * 0.0393700787401575
                via_spacing = via_spacing * 0.0393700787401575
                via_pin_spacing = via_pin_spacing * 0.0393700787401575
        End Select

        ' Example: unit code 3 with via_spacing 0.5 gives 500 after the first step; a design in mm
        ' then gives 500 × 0.0254 = 12.7, and a design in mils leaves 500.
        Select Case doc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                '     no conversion
            Case MGCPCB.EPcbUnit.epcbUnitInch
                extend_traces_distance = extend_traces_distance * 0.001
                via_spacing = via_spacing * 0.001
                via_pin_spacing = via_pin_spacing * 0.001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                extend_traces_distance = extend_traces_distance * 0.0254
                via_spacing = via_spacing * 0.0254
                via_pin_spacing = via_pin_spacing * 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                extend_traces_distance = extend_traces_distance * 25.4
                via_spacing = via_spacing * 25.4
                via_pin_spacing = via_pin_spacing * 25.4
        End Select
        ' The converted via spacing is shown to the user in a message box.
        MsgBox("via_spacing is " & via_spacing)
    End Sub

    ''' <summary>
    ''' Returns the line from the given via, or otherwise from the given pin, to the nearest object
    ''' on the same net, tracked in a closest_object that starts at distance 1.0E+15 so the first
    ''' candidate always replaces it. When neither argument is a valid object it sets proceed to
    ''' False and returns Nothing.
    ''' </summary>
    Function get_open_connection_line(ByVal via As MGCPCB.Via, _
                                     ByVal pin As MGCPCB.Pin) As line
        Dim net As MGCPCB.Net
        Dim vias As MGCPCB.Vias
        Dim via1 As MGCPCB.Via
        Dim pins As MGCPCB.Pins
        Dim pin1 As MGCPCB.Pin
        Dim traces As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim trace_segs As MGCPCB.TraceSegments
        Dim trace_seg As MGCPCB.TraceSegment
        Dim ft_nets As New List(Of MGCPCB.FromTo)
        Dim ft_objs As New List(Of Object)
        Dim a1 As Double, d2 As Double
        Dim ft_objs_ary As New ArrayList
        Dim ft_obj_coord(3) As Double
        Dim x1 As Double, y1 As Double, x3 As Double, y3 As Double

        ' The via branch is tried first; a valid via means the pin argument is not looked at.
        If Not via Is Nothing AndAlso via.IsValid = True Then
            net = via.Net
            x1 = via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y1 = via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            ' The traces collection is fetched but only the vias and pins are scanned here; trace
            ' ends are searched in get_closest_trace_to_via.
            traces = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)
            pins = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
            vias = net.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
            ' co.d holds the best distance so far; each candidate replaces it only when strictly
            ' closer, so on a tie the first one found stays.
            Dim co As New closest_object
            co.d = 1.0E+15
            ' Trace ends are searched first, skipping traces already connected to this via, and
            ' the via and pin scans below can only improve on that result.
            co = get_closest_trace_to_via(x1, y1, co, via)


            ' The via itself is skipped by UniqueId so it cannot win at distance zero.
            For Each via1 In vias
                If via1.UniqueId = via.UniqueId Then

                Else
                    x3 = via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    y3 = via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    d2 = get_distance_between_points(x1, y1, x3, y3)

                    If d2 < co.d Then
                        co.via = via1
                        co.trace = Nothing
                        co.pin = Nothing
                        co.type = "via"
                        co.uid = via1.UniqueId
                        co.d = d2
                        co.x = x3
                        co.y = y3

                    End If
                End If
            Next

            ' All pins on the net are candidates for a via; none are excluded.
            For Each pin1 In pins
                x3 = pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                y3 = pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                d2 = get_distance_between_points(x1, y1, x3, y3)

                If d2 < co.d Then
                    co.via = Nothing
                    co.trace = Nothing
                    co.pin = pin1
                    co.type = "pin"
                    co.uid = pin1.UniqueId
                    co.d = d2
                    co.x = x3
                    co.y = y3
                End If
            Next

            a1 = get_angle(x1, y1, co.x, co.y)
            ' The result runs from the start object to the winning point; a1 above is not used for
            ' the result.
            get_open_connection_line = New line(x1, y1, co.x, co.y)

        ElseIf Not pin Is Nothing AndAlso pin.IsValid = True Then

            Debug.Print("in pin_section")
            ' The pin branch repeats the search with the roles reversed: trace segment ends, then
            ' every via, then every other pin on the net.
            net = pin.Net
            x1 = pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y1 = pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            traces = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)
            pins = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
            vias = net.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
            Dim co As New closest_object
            co.d = 1.0E+15

            ' Both end points of every segment of every trace on the net are candidates, including
            ' traces attached to the pin.
            For Each trace In traces
                trace_segs = trace.Segments(MGCPCB.EPcbSelectionType.epcbSelectAll)
                For Each trace_seg In trace_segs
                    x3 = trace_seg.Point1X(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    y3 = trace_seg.Point1Y(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    d2 = get_distance_between_points(x1, y1, x3, y3)
                    If d2 < co.d Then
                        co.trace = trace
                        co.via = Nothing
                        co.pin = Nothing
                        co.type = "trace"
                        co.uid = trace.UniqueId
                        co.d = d2
                        co.x = x3
                        co.y = y3
                    End If
                    x3 = trace_seg.Point2X(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    y3 = trace_seg.Point2Y(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    d2 = get_distance_between_points(x1, y1, x3, y3)
                    If d2 < co.d Then
                        co.trace = trace
                        co.via = Nothing
                        co.pin = Nothing
                        co.type = "trace"
                        co.uid = trace.UniqueId
                        co.d = d2
                        co.x = x3
                        co.y = y3
                    End If
                Next
            Next

            ' The via parameter is reused as the loop variable here; it is known to be Nothing or
            ' invalid in this branch.
            For Each via In vias
                x3 = via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                y3 = via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                d2 = get_distance_between_points(x1, y1, x3, y3)

                If d2 < co.d Then
                    co.via = via
                    co.trace = Nothing
                    co.pin = Nothing
                    co.type = "via"
                    co.uid = via.UniqueId
                    co.d = d2
                    co.x = x3
                    co.y = y3

                End If
            Next

            ' The pin itself is skipped by UniqueId, matching how the via branch skips its own
            ' via.
            For Each pin1 In pins
                If pin1.UniqueId = pin.UniqueId Then

                Else
                    x3 = pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    y3 = pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    d2 = get_distance_between_points(x1, y1, x3, y3)

                    If d2 < co.d Then
                        co.via = Nothing
                        co.trace = Nothing
                        co.pin = pin1
                        co.type = "pin"
                        co.uid = pin1.UniqueId
                        co.d = d2
                        co.x = x3
                        co.y = y3
                    End If
                End If
            Next
            a1 = get_angle(x1, y1, co.x, co.y)
            ' The line starts at the pin and ends at the closest object found, which get_ft_side
            ' compares with the pin pair direction.
            get_open_connection_line = New line(x1, y1, co.x, co.y)
        Else
            ' No line is assigned on this path, so the function returns Nothing along with the
            ' cleared proceed flag.
            proceed = False
        End If
    End Function

    ''' <summary>
    ''' Scans every trace on the via's net except the ones listed in the via's ConnectedObjects, and
    ''' moves co to the nearest segment end point when it is closer than co.d; the updated object is
    ''' returned.
    ''' </summary>
    Function get_closest_trace_to_via(ByVal x As Double, ByVal y As Double, ByVal co As closest_object, _
                                      ByVal via As MGCPCB.Via) As closest_object

        Dim d As Double
        Dim traces As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim geo As MGCPCB.Geometry
        Dim trace_geos As New Generic.List(Of String)
        Dim x3 As Double, y3 As Double
        Dim net As MGCPCB.Net
        Dim dict As Dictionary(Of String, Integer)
        Dim trace_segs As MGCPCB.TraceSegments
        Dim trace_seg As MGCPCB.TraceSegment
        Dim ft_objs As MGCPCB.Objects
        Dim ft_obj As Object

        ' The net's traces are read once here to build dict, then read again further down for the
        ' actual scan.
        net = via.Net
        traces = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)

        dict = New Dictionary(Of String, Integer)

        dict.Clear()

        ' dict maps each trace's UniqueId to its anchor value; the scan below does not read it.
        For Each trace In traces
            dict.Add(trace.UniqueId, trace.Anchor)
        Next

        ' get existing traces connected to via

        ft_objs = via.ConnectedObjects

        trace_geos.Clear()

        ' Items from ConnectedObjects whose type2 equals 20 are cast to Trace and their ids
        ' stored; the same ids are skipped in the scan below. Any exception stops this collection
        ' early and silently, keeping the ids gathered so far.
        Try
            For Each ft_obj In ft_objs
                If ft_obj.type2 = 20 Then
                    trace = ft_obj
                    trace_geos.Add(trace.UniqueId)
                End If
            Next
        Catch f As Exception
        End Try

        net = via.Net
        traces = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)

        ' Excluding the attached traces means their end points at the via itself cannot win at
        ' distance zero.
        For Each trace In traces
            If Not trace_geos.Contains(trace.UniqueId) Then
                trace_segs = trace.Segments(MGCPCB.EPcbSelectionType.epcbSelectAll)
                ' Both end points of every segment count, so an interior joint between two
                ' segments is also a candidate.
                For Each trace_seg In trace_segs
                    x3 = trace_seg.Point1X(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    y3 = trace_seg.Point1Y(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    d = get_distance_between_points(x, y, x3, y3)
                    If d < co.d Then
                        co.trace = trace
                        co.via = Nothing
                        co.pin = Nothing
                        co.type = "trace"
                        co.uid = trace.UniqueId
                        co.d = d
                        co.x = x3
                        co.y = y3
                    End If
                    x3 = trace_seg.Point2X(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    y3 = trace_seg.Point2Y(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    d = get_distance_between_points(x, y, x3, y3)
                    If d < co.d Then
                        co.trace = trace
                        co.via = Nothing
                        co.pin = Nothing
                        co.type = "trace"
                        co.uid = trace.UniqueId
                        co.d = d
                        co.x = x3
                        co.y = y3

                    End If
                Next
            End If
        Next

        ' The returned object holds the nearest trace point, or the caller's original values when
        ' no trace end was closer.
        Return co
    End Function

    ''' <summary>
    ''' Joins the net's trace point arrays into chains by matching end points exactly, then looks at
    ''' the two ends of each chain that does not start or end at (x, y) and moves co to the nearest
    ''' of those ends.
    ''' </summary>
    Function get_closest_trace_old(ByVal x As Double, ByVal y As Double, ByVal co As closest_object, _
                            ByVal net As MGCPCB.Net) As closest_object
        Dim d As Double
        Dim traces As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim geo As MGCPCB.Geometry
        Dim trace_geos As New Generic.List(Of Object)
        Dim trace_geo_coord As Object
        Dim geo_i As Object
        Dim geo_j As Object
        Dim key1 As Double, key2 As Double, key3 As Double
        Dim key4 As Double, key5 As Double, key6 As Double
        Dim i, j, k As Integer
        Dim b_join As Boolean
        Dim which_end As Integer
        Dim i_to_join As Integer
        Dim j_to_join As Integer
        Dim upperBound As Integer
        Dim new_item As Integer

        Debug.Print("in get_closest_trace")
        ' A net without traces returns co as passed in.
        traces = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)
        If traces.Count = 0 Then
            Return co
        End If
        trace_geos.Clear()

        ' Each entry is a three-row point array, and the second dimension indexes the points.
        For Each trace In traces
            geo = trace.Geometry
            trace_geos.Add(geo.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent))
        Next

        ' Each pass scans every ordered pair; after one merge the GoTo restarts the Do loop so
        ' indices are not used after the list shrinks, and the loop ends only when a full pass
        ' finds nothing to join.
        Do
            For i = 0 To trace_geos.Count - 1
                For j = 0 To trace_geos.Count - 1
                    If j <> i Then
                        b_join = False
                        geo_i = trace_geos(i)
                        geo_j = trace_geos(j)
                        ' First test: the last point of chain i matches the first point of chain j
                        ' in all three rows.
                        upperBound = UBound(geo_i, 2)
                        key1 = geo_i(0, upperBound)
                        key2 = geo_i(1, upperBound)
                        key3 = geo_i(2, upperBound)
                        key4 = geo_j(0, 0)
                        key5 = geo_j(1, 0)
                        key6 = geo_j(2, 0)
                        ' Doubles are compared for exact equality, so ends that differ by any
                        ' rounding do not join.
                        If key1 = key4 And key2 = key5 And key3 = key6 Then
                            b_join = True
                            which_end = 0
                            i_to_join = i
                            j_to_join = j
                        Else
                            ' Second test: the first point of chain i matches the last point of
                            ' chain j.
                            upperBound = UBound(geo_j, 2)
                            key1 = geo_i(0, 0)
                            key2 = geo_i(1, 0)
                            key3 = geo_i(2, 0)
                            key4 = geo_j(0, upperBound)
                            key5 = geo_j(1, upperBound)
                            key6 = geo_j(2, upperBound)
                            If key1 = key4 And key2 = key5 And key3 = key6 Then
                                b_join = True
                                which_end = 1
                                i_to_join = i
                                j_to_join = j
                            End If
                        End If

                        ' The shared point is not copied twice. Example for case 0: i has points
                        ' 0..2 and j has 0..3, so i is resized to upper bound 5 and positions 3..5
                        ' get j's points 1..3.
                        If b_join Then

                            Select Case which_end
                                Case 0
                                    upperBound = UBound(geo_i, 2)
                                    ' ReDim Preserve may only change the last dimension, which
                                    ' holds the points, so the three rows are kept.
                                    ReDim Preserve geo_i(2, UBound(geo_i, 2) + UBound(geo_j, 2))
                                    For k = upperBound + 1 To UBound(geo_i, 2)
                                        new_item = k - upperBound
                                        geo_i(0, k) = geo_j(0, new_item)
                                        geo_i(1, k) = geo_j(1, new_item)
                                        geo_i(2, k) = geo_j(2, new_item)
                                    Next
                                    trace_geos(i_to_join) = geo_i
                                    trace_geos.RemoveAt(j_to_join)
                                Case 1
                                    ' In case 1 chain i is appended to the end of chain j, and the
                                    ' merged result is stored at i's slot before j is removed.
                                    upperBound = UBound(geo_j, 2)
                                    ReDim Preserve geo_j(2, UBound(geo_j, 2) + UBound(geo_i, 2))
                                    For k = upperBound + 1 To UBound(geo_j, 2)
                                        new_item = k - upperBound
                                        geo_j(0, k) = geo_i(0, new_item)
                                        geo_j(1, k) = geo_i(1, new_item)
                                        geo_j(2, k) = geo_i(2, new_item)
                                    Next
                                    trace_geos(i_to_join) = geo_j
                                    trace_geos.RemoveAt(j_to_join)
                            End Select

                            ' The jump leaves both For loops and starts a new pass through the Do
                            ' loop.
                            GoTo outofhere1
                        End If

                    End If
                Next
            Next
            ' Reached only when a full pass over all pairs found no join.
            Exit Do
outofhere1:
        Loop

        ' trace_geos is now a group of all the NON-shorting trace lines traveling point to point
        ' by connection end.


        For i = 0 To trace_geos.Count - 1
            ' A chain with either end exactly at (x, y) is skipped, so the chain that starts at
            ' the query point cannot be picked.
            b_join = False
            trace_geo_coord = trace_geos(i)
            key1 = trace_geo_coord(0, 0)
            key2 = trace_geo_coord(1, 0)

            If key1 = x And key2 = y Then
                b_join = True
            End If

            key4 = trace_geo_coord(0, UBound(trace_geo_coord, 2))
            key5 = trace_geo_coord(1, UBound(trace_geo_coord, 2))
            If key4 = x And key5 = y Then
                b_join = True
            End If

            ' Only the two ends of each remaining chain are compared; interior points are not.
            If b_join = False Then
                d = get_distance_between_points(x, y, key1, key2)
                If d < co.d Then
                    co.trace = Nothing
                    co.via = Nothing
                    co.pin = Nothing
                    co.type = "trace"
                    co.uid = ""
                    co.d = d
                    co.x = key1
                    co.y = key2
                End If
                d = get_distance_between_points(x, y, key4, key5)
                If d < co.d Then
                    co.trace = Nothing
                    co.via = Nothing
                    co.pin = Nothing
                    co.type = "trace"
                    co.uid = ""
                    co.d = d
                    co.x = key4
                    co.y = key5
                End If
            End If
        Next

        ' The trace, via, pin and uid fields are cleared for a winner here, so only its position,
        ' distance and type remain.
        get_closest_trace_old = co
    End Function

    'need to be able to tell if via or pin is on the left or right of the from-to line if drawn from pin 1 to pin 2 of diff pair

    Function get_ft_side(ByVal via_pin_line As line, ByVal ft_line As line) As String
        ' Both vectors must be computed before the comparison; "L" is returned when the
        ' open-connection vector's angle is greater than the pair vector's as judged by
        ' is_v2_angle_greater_than_v1_angle, and "R" otherwise, including equal angles.
        via_pin_line.set_vector()
        ft_line.set_vector()

        'if the ft_angle is greater than the a1 angle then the pin locations must be above

        If is_v2_angle_greater_than_v1_angle(via_pin_line.vect, ft_line.vect) Then
            ' evaluate_2_vias and evaluate_2_pins both pass this letter on to the point-set
            ' functions, where "L" negates the local x values.
            get_ft_side = "L"
        Else
            get_ft_side = "R"
        End If
    End Function

    ''' <summary>
    ''' Chooses "L" or "R" from two angles in degrees by range rules. Example: a1 = 45 and ft_a =
    ''' 100 gives "L" because 100 &lt; 225; a1 = 300 and ft_a = 200 gives "R" because 200 &gt; 120.
    ''' </summary>
    Function get_ft_side_old(ByVal a1 As Double, ByVal ft_a As Double) As String

        ' The 0 to 90 and 270 to 360 ranges compare ft_a with the angle opposite a1; exactly 270
        ' and 90 through 270 fall to the last branch.
        If (a1 >= 0 And a1 < 90) Then
            If ft_a < a1 + 180 Then
                get_ft_side_old = "L"
            Else
                get_ft_side_old = "R"
            End If

        ElseIf (a1 < 360 And a1 > 270) Then
            If ft_a > a1 - 180 Then
                get_ft_side_old = "R"
            Else
                get_ft_side_old = "L"
            End If
        Else
            ' In the last branch only ft_a matters: angles from 90 to 270 inclusive give "L".
            If ft_a >= 90 And ft_a <= 270 Then
                get_ft_side_old = "L"
            Else
                get_ft_side_old = "R"
            End If

        End If
        Debug.Print("ft_side is " + get_ft_side_old)
    End Function

    ''' <summary>
    ''' Builds two three-point traces for a via pair: each starts at its via, runs to a point a2
    ''' away from the pair at a centerline gap of one spacing plus one trace width, then continues
    ''' h/2 further. Points are built in a local frame around the pair midpoint, rotated by ta and
    ''' shifted to the midpoint.
    ''' </summary>
    Function get_points_set_via(ByVal via1 As MGCPCB.Via, ByVal via2 As MGCPCB.Via, _
                                 ByVal a1 As Double, ByVal ft_side As String) As points_set
        Dim pts1(2, 2), pts2(2, 2) ' always setup for three points in a line
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net, tnet As MGCPCB.Net
        Dim x1, y1, x2, y2, x4, y4, ta As Double, a2, a3, half_h As Double
        Dim ncls As MGCPCB.NetClass
        Dim t1, t2, d, h As Double
        Dim layer As Integer
        Dim i As Integer
        Dim ret_pts_set As New points_set
        Dim pad_dia As Double
        Dim unit_multiplier As Double
        Dim t_pt_array(1) As Double
        Dim pads As MGCPCB.Pads
        Dim pad1 As MGCPCB.Pad
        Dim pad_geos As MGCPCB.Geometries
        Dim pad_geo As MGCPCB.Geometry

        ' unit_multiplier is a small amount added to the spacing when the pair is not at 0, 90,
        ' 180 or 270 degrees; an unlisted unit leaves it at 0.
        Select Case doc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                unit_multiplier = 0.001
            Case MGCPCB.EPcbUnit.epcbUnitInch
                unit_multiplier = 0.000001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                unit_multiplier = 0.0254 / 1000
            Case MGCPCB.EPcbUnit.epcbUnitUM
                unit_multiplier = 0.0254

        End Select

        Debug.Print("in get_points_set")
        layer = gui.ActiveRouteLayer

        Debug.Print("got layer " & layer)

        net = via1.Net
        ncls = net.NetClass
        t1 = ncls.TypicalTraceWidth(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)

        ' The radius of a circular pad on the active route layer, rounded to three decimals, sets
        ' pad_dia; when several match the last one wins, and none leaves it at 0.
        pads = via1.Pads(0, False)
        For Each pad1 In pads
            If pad1.Layer = layer Then
                pad_geos = pad1.Geometries
                For Each pad_geo In pad_geos
                    If pad_geo.IsCircle Then
                        pad_dia = Math.Round(pad_geo.CircleR(MGCPCB.EPcbUnit.epcbUnitCurrent), 3)
                    End If
                Next
            End If

        Next
        ' The radius is doubled to a diameter before the loop below uses it.
        pad_dia = pad_dia * 2

        ' The four orthogonal angles must match exactly; any other a1 gets the spacing plus
        ' unit_multiplier.
        Select Case (a1)
            Case 0
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case Else
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) + unit_multiplier
        End Select

        x1 = via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = via2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        ' d is the straight distance between the via centers.
        d = (((x2 - x1) ^ 2) + ((y2 - y1) ^ 2)) ^ 0.5

        x4 = (x1 + x2) / 2
        y4 = (y1 + y2) / 2

        ' h is half of what remains of the via distance after one spacing and one trace width.
        ' Example: d = 40, t2 = 5, t1 = 5 gives h = 15.
        h = (d - t2 - t1) / 2

        a2 = h
        a3 = h
        half_h = ((h ^ 2) + (h ^ 2)) ^ 0.5
        ' a2 grows by 10% per pass until the diagonal of a2 and a3 reaches 0.91 times the pad
        ' diameter. Example: h = 15 gives a first diagonal of about 21.2; with pad_dia = 30 the
        ' target is 27.3, reached after five passes with a2 about 24.2 and the diagonal about
        ' 28.4.
        Do Until half_h >= pad_dia * 0.91
            a2 = a2 * 1.1

            half_h = ((a2 ^ 2) + (a3 ^ 2)) ^ 0.5
        Loop

        Debug.Print("layer is " & layer)
        Debug.Print("spacing is " & t2)
        Debug.Print("thickness is " & t1)
        Debug.Print("distance d is " & d)
        Debug.Print("center point is " & x4 & "," & y4)
        Debug.Print("r is " & h)


        ' ta turns the local frame to the pair direction: a1 = 30 gives 300 and a1 = 300 gives
        ' 210. Angles from 90 to 270 leave ta at 0.
        Select Case a1
            Case Is < 90
                ta = 360 - (90 - a1)
            Case Is > 270
                ta = a1 - 90
        End Select

        ' In the local frame the vias sit at y = ±d/2 on x = 0; each trace then steps to y =
        ' ±(t2/2 + t1/2), so the two centerlines are t2 + t1 apart, at x = a2 and runs on to x =
        ' a2 + h/2. "R" uses positive x.
        Select Case ft_side
            Case "R"
                pts1(0, 0) = 0
                pts1(1, 0) = -(d / 2)
                pts1(2, 0) = 0
                pts1(0, 1) = a2
                pts1(1, 1) = -(t2 / 2) - (t1 / 2)
                pts1(2, 1) = 0
                pts1(0, 2) = a2 + (h / 2)
                pts1(1, 2) = -(t2 / 2) - (t1 / 2)
                pts1(2, 2) = 0

                pts2(0, 0) = 0
                pts2(1, 0) = d / 2
                pts2(2, 0) = 0
                pts2(0, 1) = a2
                pts2(1, 1) = (t2 / 2) + (t1 / 2)
                pts2(2, 1) = 0
                pts2(0, 2) = a2 + (h / 2)
                pts2(1, 2) = (t2 / 2) + (t1 / 2)
                pts2(2, 2) = 0

            ' "L" mirrors the same points to negative x; any other ft_side value leaves both
            ' arrays at zero.
            Case "L"
                pts1(0, 0) = 0
                pts1(1, 0) = -(d / 2)
                pts1(2, 0) = 0
                pts1(0, 1) = -a2
                pts1(1, 1) = -(t2 / 2) - (t1 / 2)
                pts1(2, 1) = 0
                pts1(0, 2) = -a2 - (h / 2)
                pts1(1, 2) = -(t2 / 2) - (t1 / 2)
                pts1(2, 2) = 0

                pts2(0, 0) = 0
                pts2(1, 0) = d / 2
                pts2(2, 0) = 0
                pts2(0, 1) = -a2
                pts2(1, 1) = (t2 / 2) + (t1 / 2)
                pts2(2, 1) = 0
                pts2(0, 2) = -a2 - (h / 2)
                pts2(1, 2) = (t2 / 2) + (t1 / 2)
                pts2(2, 2) = 0

        End Select


        ' Each point is rotated by ta with get_rotated_coordinate and then shifted by the pair
        ' midpoint (x4, y4).
        For i = 0 To 2
            t_pt_array = get_rotated_coordinate(pts1(0, i), pts1(1, i), ta)
            pts1(0, i) = t_pt_array(0) + x4
            pts1(1, i) = t_pt_array(1) + y4
            t_pt_array = get_rotated_coordinate(pts2(0, i), pts2(1, i), ta)
            pts2(0, i) = t_pt_array(0) + x4
            pts2(1, i) = t_pt_array(1) + y4

        Next

        ' The first point of each array is then replaced with the via's exact position, so the
        ' trace starts on the via center rather than at the rotated estimate.
        pts1(0, 0) = via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pts1(1, 0) = via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pts2(0, 0) = via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pts2(1, 0) = via2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        ret_pts_set.ptary1 = pts1
        ret_pts_set.ptary2 = pts2

        get_points_set_via = ret_pts_set

    End Function

    ''' <summary>
    ''' Builds the escape traces for a pin pair in a local frame around the pair midpoint: each
    ''' trace leaves its pin, jogs in to a centerline gap of one spacing plus one width, and runs
    ''' outward; the optional via and offset settings add points. Via positions are also written to
    ''' the shared via1x..via2y. All points are rotated by fa and shifted to the midpoint.
    ''' </summary>
    Function get_points_set_pin(ByVal pin1 As MGCPCB.Pin, ByVal pin2 As MGCPCB.Pin, _
                               ByVal a1 As Double, ByVal ft_side As String) As points_set
        Dim pts1(2, 3), pts2(2, 3) ' pins are first point
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net
        Dim tnet As MGCPCB.Net
        Dim x1, y1, x2, y2, x4, y4 As Double
        Dim a2 As Double
        Dim a3 As Double
        Dim a4 As Double
        Dim a5 As Double
        Dim ncls As MGCPCB.NetClass
        Dim t1 As Double
        Dim t2 As Double
        Dim d As Double
        Dim h As Double
        Dim d0 As Double
        Dim layer As Integer
        Dim i As Integer
        Dim ret_pts_set As New points_set
        Dim t_pt_array(1) As Double
        Dim pads As MGCPCB.Pads
        Dim pad1 As MGCPCB.Pad
        Dim padstack As MGCPCB.Padstack
        Dim padstacks As MGCPCB.Padstacks
        Dim via_spacing_distance As Double
        Dim via_a As Double
        Dim via_over_pad_rad As Double
        Dim vd1 As Double
        Dim offset_a As Double
        Dim fa As Double
        Dim fxa As Double
        Dim hb As Double
        Dim wb As Double
        Dim x1ft As Double
        Dim x2ft As Double
        Dim x2x As Double
        Dim x3 As Double
        Dim x3x As Double
        Dim x3xx As Double
        Dim x1sp As Double
        Dim x2sp As Double
        Dim x3sp As Double
        Dim x1of As Double
        Dim x2of As Double
        Dim geo1 As MGCPCB.Geometry
        Dim geos1 As MGCPCB.Geometries
        Dim pad_dims As New pin_dims
        Dim ell As Boolean

        ' d0 plays the same role as unit_multiplier in get_points_set_via: a small spacing
        ' increase for non-orthogonal pairs, 0 for an unlisted unit.
        Select Case doc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                d0 = 0.001
            Case MGCPCB.EPcbUnit.epcbUnitInch
                d0 = 0.000001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                d0 = 0.0254 / 1000
            Case MGCPCB.EPcbUnit.epcbUnitUM
                d0 = 0.0254

        End Select

        layer = gui.ActiveRouteLayer

        net = pin1.Net
        ncls = net.NetClass
        t1 = ncls.TypicalTraceWidth(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)

        ' Mode 0 uses the configured distance as is and mode 1 reads it as a count of trace
        ' widths; with extension off the distance is one trace width. Example: distance 3 in mode
        ' 1 with t1 = 4 gives 12.
        Dim extend_distance As Double = extend_traces_distance
        If extend_traces = True Then
            Select Case extend_traces_distance_mode
                Case 0

                Case 1
                    extend_distance = extend_traces_distance * t1 ' convert from trace widths to mils inches etc.
            End Select
        Else
            extend_distance = t1
        End If

        Select Case a1
            Case 0
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case Else
                t2 = ncls.Spacing(layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) + d0
        End Select

        ' fa rotates the local frame onto the pair, and offset_a is compared with the pin's
        ' orientation below. Example: a1 = 30 with "L" gives offset_a = 120 and fa = 300; with "R"
        ' offset_a = 300. An a1 outside both ranges leaves both at 0.
        If ft_side = "L" Then
            Select Case a1
                Case 0 To 90
                    offset_a = a1 + 90
                    fa = 360 - (90 - a1)
                Case 270 To 360
                    offset_a = a1 - 270
                    fa = a1 - 90
            End Select


        ElseIf ft_side = "R" Then
            Select Case a1
                Case 0 To 90
                    offset_a = a1 + 270
                    fa = 360 - (90 - a1)
                Case 270 To 360
                    offset_a = a1 - 90
                    fa = a1 - 90
            End Select
        End If

        x1 = pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        d = (((x2 - x1) ^ 2) + ((y2 - y1) ^ 2)) ^ 0.5

        ' h is half the centerline distance between the two new traces: half a spacing plus half a
        ' trace width.
        h = (t2 + t1) / 2

        x4 = (x1 + x2) / 2
        y4 = (y1 + y2) / 2

        ' a2 is half the pin pitch, so each pin sits at y = ±a2; a3 is how far each trace must
        ' move toward the center line.
        a2 = d / 2
        a3 = a2 - h

        Dim h1 As Double
        Dim w1 As Double
        Dim iArray(,) As Object

        ' Pad sizes come from the pin's original padstack; each pad in the loop overwrites
        ' pad_dims and ell, so the last pad decides.
        padstack = pin1.OriginalPadstack

        pads = padstack.Pads(0)

        Debug.Print("status1")
        For Each pad1 In pads
            geos1 = pad1.Geometries

            For Each geo1 In geos1
                iArray = geo1.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                For i = 0 To UBound(iArray, 2)
                Next
            Next

            ' get_pad_dims gives the pad's X and Y extents and their halves, before any swap for
            ' orientation.
            pad_dims = get_pad_dims(pad1)
            'get obround locations
            h1 = pad_dims.p    'taller dimension 
            w1 = pad_dims.p1    'narrower dimension
            hb = pad_dims.p2    'half of taller dimension
            wb = pad_dims.p3    'half of narrower dimension

            ' ell marks an oblong last pad, which lengthens the jog end further down.
            ell = False
            If pad1.ShapeType = MGCPCB.EPcbShapeType.epcbShapeOblong Then
                ell = True
            End If
        Next


        ' a4 is the rounded difference between the escape direction angle and the pin's rotation
        ' in degrees.
        a4 = Math.Round(System.Math.Abs(offset_a - pin1.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)), 0)


        ' A difference of 0 or any multiple of 180 keeps the extents as they are; any other value,
        ' such as 90, swaps height and width and their halves.
        If a4 = 0 Then
        ElseIf a4 Mod 180 = 0 Then
        Else
            fxa = h1
            h1 = w1
            w1 = fxa
            fxa = hb
            hb = wb
            wb = fxa
        End If

        ' x2ft - x1ft equals a3, so the jog spans the same distance in x and y. Example: a2 = 15,
        ' h = 5, hb = 8, wb = 4 give a3 = 10, x2x = 6, x2ft = 14 and x1ft = 4, so the trace runs
        ' from (0, -15) to (4, -15) and then to (14, -5).
        x2x = a3 - wb
        x2ft = hb + x2x
        x1ft = x2ft - a3
        ' For an oblong pad the jog end moves out by 15%, so that jog no longer spans equal x and
        ' y.
        If ell Then
            x2ft = x2ft * 1.15
        End If

        ' With vias, via_over_pad_rad is the distance of each via center from the pair's center
        ' line: half of the via spacing distance plus the shared r2.
        If add_vias Then
            via_spacing_distance = get_via_spacing_distance(net, tnet, layer)
            via_a = via_spacing_distance / 2
            via_over_pad_rad = via_a + r2
            vd1 = via_over_pad_rad * 2
            via_pin_spacing = get_via_pin_spacing()
            ' x3 starts the via spacing from the pad's half extent hb, and x3x adds r2 to get the
            ' via centers' x position.
            x3 = hb + via_pin_spacing
            x3x = x3 + r2
            ' x3xx stops the straight run so that the last leg, from y = ±h to ±via_over_pad_rad,
            ' spans equal x and y.
            x3xx = x3x - (via_over_pad_rad - h)
        Else
            ' Without vias the straight run simply extends by extend_distance past the jog end.
            x3xx = x2ft + extend_distance
        End If

        ' a5 is tan(22.5°) times one trace width plus one spacing; it delays the jog of the trace
        ' that moves toward the other one, so the two jogs do not meet.
        If offset = True Then
            a5 = 22.5
            a5 = a5 * Math.PI / 180
            a5 = Math.Tan(a5)
            a5 = a5 * (t1 + t2)
            x1sp = x2ft + t1          ' start point of x2 for offset trace
            x2sp = x1sp + a5
            x3sp = x2sp + offset_distance
            x1of = x1sp + offset_distance
            x2of = x3sp + t1
            ' When the offset section would pass the end of the straight run x3xx, the user is
            ' told how much more pin-to-via spacing is needed and the application exits.
            If x2of > x3xx Then
                MsgBox("The specified offset distance will not fit with the pin to via spacing.  Increase the pin to via spacing by at least " & x2of - x3xx & " and try again.")
                Application.Exit()
                Me.Close()
            End If
        End If

        ' Without offset each array holds four points (pin, jog start, jog end, end of the
        ' straight run); add_vias adds a fifth point at the via.
        If offset = False Then
            ReDim pts1(2, 3)
            ReDim pts2(2, 3)
            For i = 0 To 3
                pts1(2, i) = 0
                pts2(2, i) = 0
            Next
            Select Case ft_side
                Case "R"
                    pts1(0, 0) = 0
                    pts1(1, 0) = -a2
                    pts1(0, 1) = x1ft
                    pts1(1, 1) = -a2
                    pts1(0, 2) = x2ft
                    pts1(1, 2) = -h
                    pts1(0, 3) = x3xx
                    pts1(1, 3) = -h

                    pts2(0, 0) = 0
                    pts2(1, 0) = a2
                    pts2(0, 1) = x1ft
                    pts2(1, 1) = a2
                    pts2(0, 2) = x2ft
                    pts2(1, 2) = h
                    pts2(0, 3) = x3xx
                    pts2(1, 3) = h
                    ' The via point sits at x3x, at ±via_over_pad_rad from the center line, and
                    ' the same values go to via1x..via2y before rotation.
                    If add_vias Then
                        ReDim Preserve pts1(2, 4)
                        pts1(0, 4) = x3x
                        pts1(1, 4) = -via_over_pad_rad
                        pts1(2, 4) = 0
                        ReDim Preserve pts2(2, 4)
                        pts2(0, 4) = x3x
                        pts2(1, 4) = via_over_pad_rad
                        pts2(2, 4) = 0
                        via1x = x3x
                        via1y = -via_over_pad_rad
                        via2x = x3x
                        via2y = via_over_pad_rad
                    End If

                ' "L" mirrors every x value to the negative side; the y values are the same as for
                ' "R".
                Case "L"
                    pts1(0, 0) = 0
                    pts1(1, 0) = -a2
                    pts1(0, 1) = -x1ft
                    pts1(1, 1) = -a2
                    pts1(0, 2) = -x2ft
                    pts1(1, 2) = -h
                    pts1(0, 3) = -x3xx
                    pts1(1, 3) = -h

                    pts2(0, 0) = 0
                    pts2(1, 0) = a2
                    pts2(0, 1) = -x1ft
                    pts2(1, 1) = a2
                    pts2(0, 2) = -x2ft
                    pts2(1, 2) = h
                    pts2(0, 3) = -x3xx
                    pts2(1, 3) = h
                    If add_vias Then
                        ReDim Preserve pts1(2, 4)
                        pts1(0, 4) = -x3x
                        pts1(1, 4) = -via_over_pad_rad
                        pts1(2, 4) = 0
                        ReDim Preserve pts2(2, 4)
                        pts2(0, 4) = -x3x
                        pts2(1, 4) = via_over_pad_rad
                        pts2(2, 4) = 0
                        via1x = -x3x
                        via1y = -via_over_pad_rad
                        via2x = -x3x
                        via2y = via_over_pad_rad
                    End If
            End Select

        Else
            ' With offset each array holds seven points and ends at a via point, and via1x..via2y
            ' are written whether or not add_vias is on.
            ReDim pts1(2, 6)
            ReDim pts2(2, 6)
            For i = 0 To 6
                pts1(2, i) = 0
                pts2(2, i) = 0
            Next
            Select Case ft_side
                Case "R"
                    ' Direction 0 moves both traces by +offset_distance in local y and direction 1
                    ' by -offset_distance. The trace moving toward the other one starts its shift
                    ' at x2sp, and the one moving away starts at x1sp.
                    Select Case offset_direction
                        Case 0
                            pts1(0, 0) = 0
                            pts1(1, 0) = -a2
                            pts1(0, 1) = x1ft
                            pts1(1, 1) = -a2
                            pts1(0, 2) = x2ft
                            pts1(1, 2) = -h
                            pts1(0, 3) = x2sp
                            pts1(1, 3) = -h
                            pts1(0, 4) = x3sp
                            pts1(1, 4) = -h + offset_distance
                            pts1(0, 5) = x3xx
                            pts1(1, 5) = -h + offset_distance
                            pts1(0, 6) = x3x
                            pts1(1, 6) = -via_over_pad_rad + offset_distance

                            via1x = x3x
                            via1y = -via_over_pad_rad + offset_distance

                            pts2(0, 0) = 0
                            pts2(1, 0) = a2
                            pts2(0, 1) = x1ft
                            pts2(1, 1) = a2
                            pts2(0, 2) = x2ft
                            pts2(1, 2) = h
                            pts2(0, 3) = x1sp
                            pts2(1, 3) = h
                            pts2(0, 4) = x1of
                            pts2(1, 4) = h + offset_distance
                            pts2(0, 5) = x3xx
                            pts2(1, 5) = h + offset_distance
                            pts2(0, 6) = x3x
                            pts2(1, 6) = via_over_pad_rad + offset_distance
                            via2x = x3x
                            via2y = via_over_pad_rad + offset_distance

                        Case 1
                            pts1(0, 0) = 0
                            pts1(1, 0) = -a2
                            pts1(0, 1) = x1ft
                            pts1(1, 1) = -a2
                            pts1(0, 2) = x2ft
                            pts1(1, 2) = -h
                            pts1(0, 3) = x1sp
                            pts1(1, 3) = -h
                            pts1(0, 4) = x1of
                            pts1(1, 4) = -h - offset_distance
                            pts1(0, 5) = x3xx
                            pts1(1, 5) = -h - offset_distance
                            pts1(0, 6) = x3x
                            pts1(1, 6) = -via_over_pad_rad - offset_distance
                            via1x = x3x
                            via1y = -via_over_pad_rad - offset_distance

                            pts2(0, 0) = 0
                            pts2(1, 0) = a2
                            pts2(0, 1) = x1ft
                            pts2(1, 1) = a2
                            pts2(0, 2) = x2ft
                            pts2(1, 2) = h
                            pts2(0, 3) = x2sp
                            pts2(1, 3) = h
                            pts2(0, 4) = x3sp
                            pts2(1, 4) = h - offset_distance
                            pts2(0, 5) = x3xx
                            pts2(1, 5) = h - offset_distance
                            pts2(0, 6) = x3x
                            pts2(1, 6) = via_over_pad_rad - offset_distance
                            via2x = x3x
                            via2y = via_over_pad_rad - offset_distance


                    End Select
                ' The "L" branches mirror x; with x negated, direction 0 here shifts by
                ' -offset_distance and direction 1 by +offset_distance.
                Case "L"
                    Select Case offset_direction
                        Case 0
                            pts1(0, 0) = 0
                            pts1(1, 0) = -a2
                            pts1(0, 1) = -x1ft
                            pts1(1, 1) = -a2
                            pts1(0, 2) = -x2ft
                            pts1(1, 2) = -h
                            pts1(0, 3) = -x1sp
                            pts1(1, 3) = -h
                            pts1(0, 4) = -x1of
                            pts1(1, 4) = -h - offset_distance
                            pts1(0, 5) = -x3xx
                            pts1(1, 5) = -h - offset_distance
                            pts1(0, 6) = -x3x
                            pts1(1, 6) = -via_over_pad_rad - offset_distance
                            via1x = -x3x
                            via1y = -via_over_pad_rad - offset_distance

                            pts2(0, 0) = 0
                            pts2(1, 0) = a2
                            pts2(0, 1) = -x1ft
                            pts2(1, 1) = a2
                            pts2(0, 2) = -x2ft
                            pts2(1, 2) = h
                            pts2(0, 3) = -x2sp
                            pts2(1, 3) = h
                            pts2(0, 4) = -x3sp
                            pts2(1, 4) = h - offset_distance
                            pts2(0, 5) = -x3xx
                            pts2(1, 5) = h - offset_distance
                            pts2(0, 6) = -x3x
                            pts2(1, 6) = via_over_pad_rad - offset_distance
                            via2x = -x3x
                            via2y = via_over_pad_rad - offset_distance

                        Case 1
                            pts1(0, 0) = 0
                            pts1(1, 0) = -a2
                            pts1(0, 1) = -x1ft
                            pts1(1, 1) = -a2
                            pts1(0, 2) = -x2ft
                            pts1(1, 2) = -h
                            pts1(0, 3) = -x2sp
                            pts1(1, 3) = -h
                            pts1(0, 4) = -x3sp
                            pts1(1, 4) = -h + offset_distance
                            pts1(0, 5) = -x3xx
                            pts1(1, 5) = -h + offset_distance
                            pts1(0, 6) = -x3x
                            pts1(1, 6) = -via_over_pad_rad + offset_distance
                            via1x = -x3x
                            via1y = -via_over_pad_rad + offset_distance

                            pts2(0, 0) = 0
                            pts2(1, 0) = a2
                            pts2(0, 1) = -x1ft
                            pts2(1, 1) = a2
                            pts2(0, 2) = -x2ft
                            pts2(1, 2) = h
                            pts2(0, 3) = -x1sp
                            pts2(1, 3) = h
                            pts2(0, 4) = -x1of
                            pts2(1, 4) = h + offset_distance
                            pts2(0, 5) = -x3xx
                            pts2(1, 5) = h + offset_distance
                            pts2(0, 6) = -x3x
                            pts2(1, 6) = via_over_pad_rad + offset_distance
                            via2x = -x3x
                            via2y = via_over_pad_rad + offset_distance

                    End Select
            End Select
        End If

        ' Every point is rotated by fa and shifted to the pair midpoint, whatever the array length
        ' is.
        For i = 0 To UBound(pts1, 2)
            t_pt_array = get_rotated_coordinate(pts1(0, i), pts1(1, i), fa)
            pts1(0, i) = t_pt_array(0) + x4
            pts1(1, i) = t_pt_array(1) + y4
            t_pt_array = get_rotated_coordinate(pts2(0, i), pts2(1, i), fa)
            pts2(0, i) = t_pt_array(0) + x4
            pts2(1, i) = t_pt_array(1) + y4
        Next
        ' The via positions get the same rotation and shift so they land at the ends of their
        ' traces.
        t_pt_array = get_rotated_coordinate(via1x, via1y, fa)
        via1x = t_pt_array(0) + x4
        via1y = t_pt_array(1) + y4
        t_pt_array = get_rotated_coordinate(via2x, via2y, fa)
        via2x = t_pt_array(0) + x4
        via2y = t_pt_array(1) + y4

        ' The first points are replaced with the exact pin positions so the traces start on the
        ' pin centers.
        pts1(0, 0) = pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pts1(1, 0) = pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pts2(0, 0) = pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pts2(1, 0) = pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        ret_pts_set.ptary1 = pts1
        ret_pts_set.ptary2 = pts2

        get_points_set_pin = ret_pts_set

    End Function

    ''' <summary>
    ''' Measures a pad from its extrema in current units: p is the X extent, p1 the Y extent, and p2
    ''' and p3 are their halves. Example: X from -10 to 10 and Y from -4 to 4 give p = 20, p1 = 8,
    ''' p2 = 10, p3 = 4.
    ''' </summary>
    Function get_pad_dims(ByVal pad As MGCPCB.Pad) As pin_dims

        Dim pad_dims As New pin_dims
        Dim geos As MGCPCB.Geometries
        Dim geo As MGCPCB.Geometry
        Dim extrema1 As MGCPCB.Extrema
        Dim pad_x1, pad_y1, pad_x2, pad_y2 As Double

        pad_x1 = 1000000000
        pad_y1 = 1000000000
        pad_x2 = -10000000000
        pad_y2 = -10000000000

        ' The large starting values above are overwritten here by the pad's actual extrema.
        pad_x1 = pad.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_y1 = pad.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_x2 = pad.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_y2 = pad.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        ' The extents are taken along the board axes; get_points_set_pin swaps them when the pin's
        ' rotation relative to the escape direction is not a multiple of 180.
        pad_dims.p = pad_x2 - pad_x1
        pad_dims.p1 = pad_y2 - pad_y1
        pad_dims.p2 = pad_dims.p / 2
        pad_dims.p3 = pad_dims.p1 / 2

        Return pad_dims
    End Function


End Class
