' Drives a batch editor for the vias of an open MGCPCB design from a Windows form: it checks a
' LogicNP license on load, connects to the running design and its padstack database when shown,
' and fills the combo boxes with via padstacks, layer spans and nets. Button and combo handlers
' then select vias, replace them with another padstack or span, reassign nets of vias or mounting
' holes, or apply per-via replacement sets chosen from nearby outlines and fabrication graphics.
' The shared doc, spans, design_padstacks and via_replacement_sets collections carry state between
' calls, so the loading in Main_Form_Shown must finish before any handler runs. Each edit is
' wrapped in a doc transaction with DRC off, and replace_single_via is the common step that
' deletes a via and puts a new one in its place.
Imports MGCPCB
Imports LogicNP
Public Class Main_Form

    Public Sub New()
        Me.InitializeComponent()
    End Sub


    ''' <summary>
    ''' Runs the license check before anything touches the design; DoEvents lets the status label
    ''' paint first, and a failed check closes the form so the Shown handler's connection work never
    ''' runs.
    ''' </summary>
    Public Sub Main_FormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        lbl_status.Text = "Loading vias and nets, please stand by . . . "
        System.Windows.Forms.Application.DoEvents()
        If get_license() = False Then
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Connects in a fixed order: the registry lookup, then the session connection, then the
    ''' padstack database, whose lists feed the combo boxes; each failure shows a message and ends
    ''' the whole application with End rather than just closing the form.
    ''' </summary>
    Private Sub Main_Form_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Me.TopMost = True

        ' proceed is a shared flag that the following calls clear on failure, so it is set to True
        ' beforehand and tested after each step.
        proceed = True
        get_id_and_mglaunch()
        If proceed = False Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            End
        Else
            Debug.Print("proceed true after get_ver and get_mglaunch")
        End If

        MGCPCB_Connect()
        If proceed = False Then
            MsgBox("Unable to connect to the EXpedition session.")
            End
        End If
        If pcb_running = True Then
            Debug.Print("PCB is running")
        Else
            Debug.Print("PCB not running")
        End If
        ' The flag is reset after the connection checks so that later code starts from a known
        ' state.
        proceed = True
        gui = app.Gui
        Debug.Print("ps_connect")
        ' ps_connect has to come before load_vias and load_vias2, because both read the padstack
        ' database reference and do nothing, or return False, when it is Nothing; the connection
        ' is released again after get_via_spans.
        ps_connect()
        Debug.Print("load vias")
        load_vias()
        Debug.Print("load_vias2")
        Dim r = load_vias2()
        If r = False Then
            MsgBox("Unable to connect to the design's padstack database.")
            End
        End If
        get_via_spans()
        ps_disconnect()
        Debug.Print("load_nets")
        load_nets()
        Debug.Print("load_cbo_vias_used")
        load_cbo_vias_used()
        ' A new session starts with no replacement sets; they come either from
        ' create_via_replacement_set or from load_setup.
        via_replacement_sets.Clear()
        lbl_status.Text = "Select vias To modify, then a New via Or net, then proceed."
        System.Windows.Forms.Application.DoEvents()
        ' Sorting is switched on only after every list has been filled.
        cbo_vias_used.Sorted = True
        cbo_select_via.Sorted = True
        cbo_sm_clearance_both.Sorted = True
        cbo_sm_clearance_bottom.Sorted = True
        cbo_sm_clearance_top.Sorted = True
        cbo_no_sm_clearance.Sorted = True

    End Sub
    ''' <summary>
    ''' Returns True only when a license code is found on disk, the LogicNP license built from it
    ''' with the embedded public key reports Valid, and feature 1 is present; each other outcome
    ''' shows its own message and returns False.
    ''' </summary>
    Public Function get_license() As Boolean
        Const pubkey = "AAAGgAGpQmWsnYrl1+L2OASEIe60SklbC743p3zYHCGngN9SVVrUg9QULULwv8ckU1GmND4xDjwoHZovMqukwd25C7E3JNRWbtMfDx5N7UPB0CM9Wgg6GS9zXCTdmB3DrSh7YSQV2ObKIz2h2mCeHIq0Don8YoiNdq0qwTC79Wd5p0PLoTiuFP5NZuewu+Dm6/gv+NuuapidsFxB8sQk0CTUpoaCleCooISSk4fpILQTiPVh0eHMrNWhZix+vfKmgn8qNQB3ON1y8IPOoHyIuIH9UxyCRK5u7cZD/+hELr21ptxv0A67zrhe30EZBXlH8MOVxAPviUBDQq4//SLW/88CFZjBB6AEBIKZaOxS4HZ1FIb1sJKB4w+MSeDsVJnrsqrw3qVAnERrW/uMF+3BnF1F8PFm3FOk91EatbCvSg6KzI5u8FuJQJwVa0g+NH44OMtk4gaoQvjyJ+B8/Co+xKG6HWT6EKazFgjH1eHVDkiSvcagnk41r4Tnnq/vdCGenvAheG0DAAEAAQ=="
        Dim UserLicenseCode As String, lp As String
        UserLicenseCode = ""

        ' The license file sits in a fixed subfolder of the user's local application data; when
        ' the folder or file is missing the code stays empty and the "no license" message follows.
        lp = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"
        If IO.Directory.Exists(lp) = True Then
            Dim licf As String = lp & "\Obrorix_License.txt"
            If IO.File.Exists(licf) = True Then
                Dim licdat As New ArrayList
                licdat = read_file(licf)
                ' Each line starting with "lic_code" and a tab supplies the code, taken as the
                ' text between the first and second tabs, so "lic_code<TAB>ABC" gives "ABC"; when
                ' several lines match, the last one wins.
                For i = 0 To licdat.Count - 1
                    Debug.Print(licdat.Item(i))
                    If InStr(licdat.Item(i), "lic_code" & vbTab) = 1 Then
                        Dim ar() As String = Split(licdat.Item(i), vbTab)
                        UserLicenseCode = ar(1)
                    End If
                Next
            End If
        End If

        If UserLicenseCode = "" Then
            MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.")
            Return False
        End If


        ' Status decides the outcome: Valid still needs the feature check, Expired has its own
        ' message, and every other status falls to the generic failure branch.
        Dim license As New LogicNP.CryptoLicensing.CryptoLicense(UserLicenseCode, pubkey)
        Select Case license.Status
            Case LogicNP.CryptoLicensing.LicenseStatus.Valid

                ' Feature 1 is the only feature tested; a valid license without it is refused.
                If license.IsFeaturePresentEx(1) Then
                    Return True
                Else
                    MessageBox.Show(Me, "Your license does not include this feature.", "Licensing Error:", _
MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    license = Nothing
                    Return False
                End If

            Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                MessageBox.Show(Me, "Your license has expired.", "Licensing Error:", _
      MessageBoxButtons.OK, MessageBoxIcon.Warning)
                license = Nothing
                Return False


            Case Else
                MessageBox.Show(Me, "License validation failed.", "Licensing Error:", _
      MessageBoxButtons.OK, MessageBoxIcon.Warning)
                license = Nothing
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Selects vias by name, or, for the special entry added in load_vias, every via whose layers
    ''' exactly match the chosen span; vias that are already selected stay selected.
    ''' </summary>
    Public Sub autoselect_vias()
        lbl_status.Text = "Selecting all " & cbo_autoselect_vias.Text & " vias . . ."
        If cbo_autoselect_vias.Text = "All vias in selected span" Then
            select_all_vias_in_a_span()
            Exit Sub
        End If

        ' Every via in the design is visited and compared by Name with the combo text, so only
        ' exact name matches are selected.
        Dim vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectAll)
        Dim current_via As Via
        Dim current_item_count As Integer
        Dim total_item_count As Integer = vias.Count
        current_item_count = 0
        For Each current_via In vias
            Debug.Print(current_via.Name)
            If current_via.Name = cbo_autoselect_vias.Text Then
                current_via.Selected = True
            End If
            ' Progress is the share of vias already visited; with 4 vias the bar shows 0, 25, 50
            ' and 75 and is then reset to 0, and an empty design skips the loop, so no division by
            ' zero occurs.
            pb_status.Value = Int(current_item_count / total_item_count * 100)
            System.Windows.Forms.Application.DoEvents()
            current_item_count = current_item_count + 1
        Next
        pb_status.Value = 0
        lbl_status.Text = "Done selecting " & cbo_autoselect_vias.Text & " vias.  You may proceed to replace them. "

    End Sub

    ''' <summary>
    ''' Replaces every selected via with the padstack named in cbo_select_via, on the span named in
    ''' cbo_span_to_replace; two special combo entries send control to the span-based routines,
    ''' which do their own timing and disconnect.
    ''' </summary>
    Public Sub go_replace_vias()


        Dim total_time As New Stopwatch
        Dim padstacks_to_place As New Dictionary(Of String, MGCPCB.Padstack)

        ' The active view and its display control are stored in the shared view and dsp fields
        ' before any editing starts.
        view = doc.ActiveView
        dsp = view.DisplayControl
        lbl_status.Text = "Working . . ."
        System.Windows.Forms.Application.DoEvents()
        total_time.Start()
        ps_connect()

        ' These sentinel strings are the extra items that load_vias appends to the two combo
        ' boxes, so they never collide with a padstack name taken from the database.
        If cbo_autoselect_vias.Text = "All vias in selected span" Then
            replace_all_vias_in_a_span()
            Exit Sub
        End If
        ' This choice keeps each selected via's own padstack and only moves it to the chosen span.
        If cbo_select_via.Text = "Change all selected vias to selected span" Then
            put_all_selected_vias_in_a_span()
            Exit Sub
        End If

        Dim count As Integer

        ' All replacements share one transaction; an exception from any via ends it with False, so
        ' the batch is not committed with True.
        Try  ' To place the selected padstack at all selected vias

            ' To start a transation, call the TransactionStart method passing DRC mode
            If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then

                Dim vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
                Dim current_via As Via
                count = vias.Count
                ' The bar's maximum is the via count, so each PerformStep moves it by one via.
                pb_status.Maximum = vias.Count
                pb_status.Minimum = 0
                pb_status.Step = 1

                For Each current_via In vias
                    replace_single_via(current_via, cbo_select_via.Text)
                    pb_status.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                Next

                ' To end a transation, call the TransactionEnd method passing True only if all operations succeed.
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' some exception ocurred
            doc.TransactionEnd(False)
        End Try
        ' count stays 0 when the transaction could not start, and the status then reports 0 vias.
        pb_status.Value = 0
        total_time.Stop()
        lbl_status.Text = get_duration_string(total_time.Elapsed, count)
        System.Windows.Forms.Application.DoEvents()
        ps_disconnect()

    End Sub

    ''' <summary>
    ''' Replaces each selected via with the padstack named in cbo_select_via at the same position
    ''' and net, placing that padstack through PutPadstack first when the design does not yet have
    ''' it; it does not use the span combo or keep fix locks.
    ''' </summary>
    Public Sub go_replace_vias_2()

        Dim total_time As New Stopwatch
        Dim via_ct As Integer

        lbl_status.Text = "Working . . ."
        System.Windows.Forms.Application.DoEvents()

        total_time.Start()

        ps_connect()

        Dim via_param_padstack As MGCPCB.Padstack

        Dim dictionary_padstack As PadstackEditorLib.Padstack
        ' The database entry is only looked up and printed here; the padstack used later comes
        ' from the design's own list.
        If design_padstacks.ContainsKey(cbo_select_via.Text) Then
            dictionary_padstack = design_padstacks(cbo_select_via.Text)
            Debug.Print("dictionary_padstack.Name is " & dictionary_padstack.Name)
        End If


        Dim ps As Padstacks
        Dim padstack As MGCPCB.Padstack
        Dim new_padstack_already_exists As Boolean = False

        ps = doc.Padstacks("*")

        ps = doc.Padstacks("*")
        ps = doc.Padstacks("*")
        ps = doc.Padstacks("*")

        ' A design padstack whose name equals the combo text is reused; when several share that
        ' name, the last one found is kept.
        For Each padstack In ps
            If padstack.Name = cbo_select_via.Text Then
                new_padstack_already_exists = True
                via_param_padstack = padstack
            End If

        Next

        If new_padstack_already_exists = False Then


            ' Need to place the via parameter padstack somewhere on the pcb, from layer n to layer m, where n and m are derived from
            ' finding the minimum start layer and maximum end layer for all the vias to be changed.


            Dim start_layer As Integer
            Dim end_layer As Integer

            Dim selected_vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
            Dim current_via As Via

            ' 1000 and 0 act as sentinels, so the first selected via replaces both; for vias
            ' spanning 1 to 4 and 2 to 6 the result is 1 and 6.
            start_layer = 1000
            end_layer = 0

            For Each current_via In selected_vias

                If current_via.StartLayer < start_layer Then
                    start_layer = current_via.StartLayer
                End If
                If current_via.EndLayer > end_layer Then
                    end_layer = current_via.EndLayer
                End If

            Next

            ' The padstack is put for layers 1 to 2 under the chosen name.
            via_param_padstack = doc.PutPadstack(1, 2, cbo_select_via.Text)

        End If

        If via_param_padstack.IsValid = True Then
            Debug.Print("valid padstack")
        Else
            Debug.Print("INVALID padstack")
        End If


        Debug.Print("about to replace vias with transaction")


        ' Position and net are read before Delete because the via object can no longer be queried
        ' once it is gone.
        If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then

            Dim vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
            Dim current_via As Via
            via_ct = vias.Count

            For Each current_via In vias
                Dim x As Double = current_via.PositionX(EPcbUnit.epcbUnitCurrent)
                Dim y As Double = current_via.PositionY(EPcbUnit.epcbUnitCurrent)
                Dim n As Net = current_via.Net
                current_via.Delete()
                ' A failed PutVia is printed and the loop moves on, so one bad via does not stop
                ' the batch.
                Try
                    doc.PutVia(x, y, via_param_padstack, n)
                Catch ex As Exception
                    Debug.Print("failed to put via with error message: " & ex.Message)
                End Try

            Next

            ' The transaction is ended with True whatever PutVia did inside the loop.
            doc.TransactionEnd(True)
        End If

        total_time.Stop()
        Dim a As TimeSpan
        Dim ts As String

        ' Builds the same kind of text as get_duration_string, but the milliseconds are not padded
        ' to three digits.
        a = total_time.Elapsed
        If a.Minutes > 0 Then
            ts = a.Minutes & " minutes, "
        End If
        If a.Seconds > 0 Then
            ts = ts & a.Seconds
        End If
        If a.Milliseconds > 0 Then
            ts = ts & "." & a.Milliseconds
        End If
        ts = ts & " seconds."
        lbl_status.Text = "Replaced " & via_ct & " vias in " & ts
        System.Windows.Forms.Application.DoEvents()

        ps_disconnect()
    End Sub

    ''' <summary>
    ''' Selects every via on the span named in cbo_span_to_select, then replaces all selected vias,
    ''' including any that were selected before, through replace_single_via in one transaction.
    ''' </summary>
    Public Sub replace_all_vias_in_a_span()


        Dim total_time As New Stopwatch
        total_time.Start()

        ' Selecting happens in its own transaction before the replacement transaction starts.
        select_all_vias_in_a_span()

        Dim count As Integer

        Try  ' To place the selected padstack at all selected vias

            ' To start a transation, call the TransactionStart method passing DRC mode
            If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then

                Dim vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
                Dim current_via As Via
                count = vias.Count
                pb_status.Maximum = vias.Count
                pb_status.Minimum = 0
                pb_status.Step = 1

                For Each current_via In vias
                    replace_single_via(current_via, cbo_select_via.Text)
                    pb_status.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                Next

                ' To end a transation, call the TransactionEnd method passing True only if all operations succeed.
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' some exception ocurred
            doc.TransactionEnd(False)
        End Try
        pb_status.Value = 0
        total_time.Stop()
        lbl_status.Text = get_duration_string(total_time.Elapsed, count)
        System.Windows.Forms.Application.DoEvents()
        ' Disconnect errors are caught and ignored, so the status text set above stays visible.
        Try
            ps_disconnect()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Keeps each selected via's padstack and moves it to the span in cbo_span_to_replace, timing
    ''' the work for the status label.
    ''' </summary>
    Public Sub put_all_selected_vias_in_a_span()
        Dim total_time As New Stopwatch
        total_time.Start()
        ' The count is read before the transaction, because replace_single_via deletes the vias it
        ' handles.
        Dim count As Integer = doc.Vias(EPcbSelectionType.epcbSelectSelected).Count
        If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then
            set_span_of_all_selected_vias()
            doc.TransactionEnd(True)
        End If
        total_time.Stop()
        lbl_status.Text = get_duration_string(total_time.Elapsed, count)
        ps_disconnect()
    End Sub
    ''' <summary>
    ''' Builds the status text from minutes, seconds and milliseconds only, and hours are ignored.
    ''' For example, 1 min 5 s 30 ms gives "1 minutes, 5.030 seconds." and 0 s 250 ms gives ".250
    ''' seconds.".
    ''' </summary>
    Public Function get_duration_string(ByVal ts As TimeSpan, ByVal via_ct As Integer) As String
        Dim ds As String

        If ts.Minutes > 0 Then
            ds = ts.Minutes & " minutes, "
        End If
        If ts.Seconds > 0 Then
            ds = ds & ts.Seconds
        End If
        If ts.Milliseconds > 0 Then
            ds = ds & "." & Format(ts.Milliseconds, "000")
        End If
        ds = ds & " seconds."
        ds = "Replaced " & via_ct & " vias in " & ds
        System.Windows.Forms.Application.DoEvents()
        Return ds
    End Function

    ''' <summary>
    ''' Builds a replacement set only when the board via and all four replacement combo boxes have
    ''' text; if any is empty, it returns without a message.
    ''' </summary>
    Public Sub create_via_replacement_set()

        If cbo_vias_used.Text = "" Then
            Exit Sub
        End If

        If cbo_no_sm_clearance.Text = "" Then
            Exit Sub
        End If

        If cbo_sm_clearance_top.Text = "" Then
            Exit Sub
        End If

        If cbo_sm_clearance_bottom.Text = "" Then
            Exit Sub
        End If

        If cbo_sm_clearance_both.Text = "" Then
            Exit Sub
        End If

        ' The four replacement names map to the soldermask cases used in replace_all_vias: no
        ' soldermask clearance, top only, bottom only, and both sides.
        Dim v_r_s As New via_replacement_set

        v_r_s.board_via = cbo_vias_used.Text
        v_r_s.no_sm_via = cbo_no_sm_clearance.Text
        v_r_s.smt_via = cbo_sm_clearance_top.Text
        v_r_s.smb_via = cbo_sm_clearance_bottom.Text
        v_r_s.smt_smb_via = cbo_sm_clearance_both.Text

        ' Sets are keyed by the board via name, so each via padstack has at most one set, and the
        ' user confirms any overwrite.
        If via_replacement_sets.ContainsKey(cbo_vias_used.Text) = False Then
            via_replacement_sets.Add(cbo_vias_used.Text, v_r_s)
        Else
            Dim r = MsgBox("There is already a via replacement set defined for that via.  Do you want to replace it?", MsgBoxStyle.YesNo, "Caution!")
            If r = MsgBoxResult.Yes Then
                via_replacement_sets(cbo_vias_used.Text) = v_r_s
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the stored set for the chosen board via, or clears the four combo boxes when that via
    ''' has none, so no values from an earlier choice remain.
    ''' </summary>
    Public Sub display_via_replacement_set()

        If via_replacement_sets.ContainsKey(cbo_vias_used.Text) = True Then

            Dim v_r_s As via_replacement_set = via_replacement_sets(cbo_vias_used.Text)

            cbo_no_sm_clearance.Text = v_r_s.no_sm_via
            cbo_sm_clearance_top.Text = v_r_s.smt_via
            cbo_sm_clearance_bottom.Text = v_r_s.smb_via
            cbo_sm_clearance_both.Text = v_r_s.smt_smb_via

        Else

            cbo_no_sm_clearance.Text = ""
            cbo_sm_clearance_top.Text = ""
            cbo_sm_clearance_bottom.Text = ""
            cbo_sm_clearance_both.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' For every via whose padstack has a replacement set, looks around it for placement outlines
    ''' and fabrication items on the outer sides and replaces it with the set member for that case.
    ''' </summary>
    Public Sub replace_all_vias()

        Dim a_few_mils, a_few_um, a_few_mm, a_few_inch, a_few As Double

        ' a_few is a margin added to the pad radius in the design's current unit: 8 in mils,
        ' 0.000008 × 1000 = 0.008 in inches, 0.008 × 25 = 0.2 in mm, and 0.008 × 25000 = 200 in
        ' µm.
        Select Case doc.CurrentUnit

            Case EPcbUnit.epcbUnitMils
                a_few_mils = 8
                a_few = a_few_mils

            Case EPcbUnit.epcbUnitInch
                a_few_inch = 0.000008 * 1000
                a_few = a_few_inch

            Case EPcbUnit.epcbUnitMM
                a_few_mm = 0.008 * 25
                a_few = a_few_mm

            Case EPcbUnit.epcbUnitUM
                a_few_um = 0.008 * 25000
                a_few = a_few_um

        End Select

        ' All vias are visited, and the progress bar steps once for each, including vias with no
        ' set.
        Dim vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectAll)
        Dim current_via As Via
        Dim u, v, umin, vmin, umax, vmax As Double
        Dim picked_items, fab_item, pad_side As Object
        Dim placement_outline As PlacementOutline

        pb_status.Maximum = vias.Count
        pb_status.Step = 1
        pb_status.Minimum = 0


        For Each current_via In vias
            If via_replacement_sets.ContainsKey(current_via.CurrentPadstack.Name) Then
                Dim replacement_set As via_replacement_set
                replacement_set = via_replacement_sets(current_via.CurrentPadstack.Name)

                'Here  need to find out whether the via is in a starting or ending or neither case.


                Dim via_pads As Pads = current_via.Pads(0, False)
                Dim a_pad As Pad
                Dim pad_radius As Double

                For Each a_pad In via_pads
                    If a_pad.Layer = 1 Or a_pad.Layer = doc.LayerCount Then
                        ' For a pad 20 wide in mils, the radius is 20 / 2 + 8 = 18, so the pick
                        ' box runs from u − 18 to u + 18 and v − 18 to v + 18.
                        Dim pad_diameter As Double = a_pad.Extrema.MaxX(EPcbUnit.epcbUnitCurrent) - a_pad.Extrema.MinX(EPcbUnit.epcbUnitCurrent)
                        pad_radius = pad_diameter / 2 + a_few
                        Exit For
                    End If
                Next

                u = current_via.PositionX(EPcbUnit.epcbUnitCurrent)
                v = current_via.PositionY(EPcbUnit.epcbUnitCurrent)


                lbl_status.Text = "Now checking via on net " & current_via.Net.Name & " at " & u & "," & v
                System.Windows.Forms.Application.DoEvents()

                ' The hole loop ends with Exit For after its first pass, so only the first hole of
                ' a via is used, and a via with no holes is left unchanged.
                For Each mtg_hole As Hole In current_via.Holes


                    umin = u - pad_radius
                    umax = u + pad_radius
                    vmin = v - pad_radius
                    vmax = v + pad_radius

                    Dim start_layer As Boolean = False
                    Dim end_layer As Boolean = False
                    ' Only a via that starts on layer 1 can flag the start side, and only one that
                    ' ends on the last layer can flag the end side.
                    Dim start_layer_num As Integer = current_via.StartLayer()
                    Dim end_layer_num As Integer = current_via.EndLayer

                    If start_layer_num = 1 Then
                        start_layer = True
                    End If

                    If end_layer_num = doc.LayerCount Then
                        end_layer = True
                    End If
                    Dim start_layer_has_no_sm As Boolean = False
                    Dim end_layer_has_no_sm As Boolean = False

                    ' A placement outline picked on the outer layer that the via reaches marks
                    ' that side.
                    picked_items = doc.Pick(umin, vmin, umax, vmax, EPcbObjectClassType.epcbObjectClassConductorLayerGfx)
                    For Each pad_side In picked_items
                        If pad_side.Name = "Placement Outline" Then
                            placement_outline = pad_side
                            If start_layer = True Then
                                If placement_outline.Layer = 1 Then
                                    start_layer_has_no_sm = True

                                End If
                            End If

                            If end_layer = True Then
                                If placement_outline.Layer = doc.LayerCount Then
                                    end_layer_has_no_sm = True

                                End If
                            End If

                        End If
                    Next

                    ' Fabrication items with these class and type codes also mark a side: side 1
                    ' sets the start flag and side 512 sets the end flag.
                    picked_items = doc.Pick(umin, vmin, umax, vmax, EPcbObjectClassType.epcbObjectClassFabricationLayerGfx)
                    For Each fab_item In picked_items
                        If fab_item.objectclass = 4 And fab_item.type = 16 Then
                            If fab_item.side = 1 Then
                                start_layer_has_no_sm = True
                            End If
                            If fab_item.side = 512 Then
                                end_layer_has_no_sm = True
                            End If

                        End If
                    Next
                    ' Each via gets its own transaction, and the two flags choose the padstack:
                    ' neither gives smt_smb_via, both give no_sm_via, start only gives smb_via,
                    ' and end only gives smt_via.
                    If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                        If start_layer_has_no_sm = False And end_layer_has_no_sm = False Then
                            replace_single_via(current_via, replacement_set.smt_smb_via)
                            doc.TransactionEnd(True)
                        Else
                            If start_layer_has_no_sm = True And end_layer_has_no_sm = True Then
                                replace_single_via(current_via, replacement_set.no_sm_via)
                                doc.TransactionEnd(True)
                            Else
                                If start_layer_has_no_sm = True And end_layer_has_no_sm = False Then
                                    replace_single_via(current_via, replacement_set.smb_via)
                                    doc.TransactionEnd(True)
                                Else
                                    If end_layer_has_no_sm = True And start_layer_has_no_sm = False Then
                                        replace_single_via(current_via, replacement_set.smt_via)
                                        doc.TransactionEnd(True)
                                    Else
                                        doc.TransactionEnd(True)

                                    End If
                                End If

                            End If

                        End If
                    End If
                    Exit For


                Next

            End If
            pb_status.PerformStep()
            System.Windows.Forms.Application.DoEvents()
        Next

        pb_status.Value = 0


        lbl_status.Text = "Done replacing all vias."
        System.Windows.Forms.Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Swaps one via for a new one using padstack name on the span named in cbo_span_to_replace,
    ''' keeping its position, net and fix-lock state; callers provide the transaction.
    ''' </summary>
    Public Sub replace_single_via(ByVal via As Via, ByVal name As String)
        Dim start_layer, end_layer As Integer
        Dim u, v As Double
        Dim n As Net

        Dim sp_name As String

        sp_name = cbo_span_to_replace.Text

        ' The span is found by its dictionary key; with no match, both layers stay 0.
        For Each s In spans
            If s.Key = sp_name Then
                Dim sp As span
                sp = s.Value
                start_layer = sp.start_layer
                end_layer = sp.end_layer
            End If
        Next

        ' A zero layer means no span matched, so the via is left as it is.
        If start_layer = 0 Or end_layer = 0 Then
            MsgBox("invalid span. Please select a valid span in the Span for Replacement Vias drop-down list and try again.")
            Exit Sub
        End If


        Dim f As Integer
        ' The fix lock is saved and cleared so the via can be deleted, then copied onto the new
        ' via.
        f = via.FixLock
        via.FixLock = EPcbFixLockType.epcbFixLockNone

        Dim via_param_padstack As MGCPCB.Padstack
        ' For a span from layer 1 to layer 4, this asks for the named padstack on layers 1 to 4.
        via_param_padstack = doc.PutPadstack(start_layer, end_layer, name)
        u = via.PositionX(EPcbUnit.epcbUnitCurrent)
        v = via.PositionY(EPcbUnit.epcbUnitCurrent)
        n = via.Net

        ' Position and net were read above, because the via cannot be queried after Delete.
        via.Delete()
        doc.PutVia(u, v, via_param_padstack, n).FixLock = f

    End Sub
    ''' <summary>
    ''' Fills the via-name combo boxes from the padstack database's via entries, appends the two
    ''' special entries, and prints the design's via layer ranges for debugging.
    ''' </summary>
    Public Sub load_vias()


        'get the connected padstack db, if one exists

        If ps_db IsNot Nothing Then
            pss = ps_db.Padstacks(PadstackEditorLib.EPsDBPadstackType.epsdbPadstackTypeAll, "(Default)")

            cbo_autoselect_vias.Items.Clear()
            cbo_select_via.Items.Clear()

            cbo_no_sm_clearance.Items.Clear()
            cbo_sm_clearance_top.Items.Clear()
            cbo_sm_clearance_bottom.Items.Clear()
            cbo_sm_clearance_both.Items.Clear()

            For Each ps In pss
                ' Only padstacks of the database's via type are listed, and the same names go into
                ' all six via combo boxes.
                If ps.Type = PadstackEditorLib.EPsDBPadstackType.epsdbPadstackTypeVia Then
                    cbo_select_via.Items.Add(ps.Name)
                    cbo_autoselect_vias.Items.Add(ps.Name)

                    cbo_no_sm_clearance.Items.Add(ps.Name)
                    cbo_sm_clearance_top.Items.Add(ps.Name)
                    cbo_sm_clearance_bottom.Items.Add(ps.Name)
                    cbo_sm_clearance_both.Items.Add(ps.Name)

                End If
            Next

        End If

        ' The special entries are added even when there is no database, so these two combo boxes
        ' are never empty.
        cbo_autoselect_vias.Items.Add("All vias in selected span")
        cbo_select_via.Items.Add("Change all selected vias to selected span")

        ' setup_p, vialayerranges and doclayerranges are shared fields set here; the loops only
        ' print them.
        setup_p = doc.SetupParameter
        vialayerranges = setup_p.ViaLayerRanges

        Dim lr As LayerRange

        For Each lr In vialayerranges
            Debug.Print(lr.StartLayer & vbTab & lr.EndLayer & vbTab & lr.ViaPadstackName)
        Next

        doclayerranges = doc.LayerRanges

        For Each lr In doclayerranges
            Debug.Print(lr.StartLayer & vbTab & lr.EndLayer & vbTab & lr.ViaPadstackName)
        Next

    End Sub

    Public Function load_vias2() As Boolean


        'code in this function is a bit redundant with that in load_vias procedure.  Should probably
        'clean this up and consolidate all tasks that access all padstacks of the design in one
        'procedure so we don't have to repeat the same call to the padstack database in multiple
        'parts of the program.  But it seems to be working so not going to mess with it for now

        design_padstacks.Clear()

        'if we don't already have a connected padstack db, return false
        'get the connected padstack db, if one exists

        If ps_db IsNot Nothing Then
            pss = ps_db.Padstacks(PadstackEditorLib.EPsDBPadstackType.epsdbPadstackTypeAll, "(Default)")
            For Each ps In pss
                If ps.Type = PadstackEditorLib.EPsDBPadstackType.epsdbPadstackTypeVia Then
                    ' Keyed by padstack name; go_replace_vias_2 reads this dictionary using the
                    ' cbo_select_via text.
                    design_padstacks.Add(ps.Name, ps)
                End If
            Next
            Return True

        End If

        Return False
    End Function

    ''' <summary>
    ''' Rebuilds spans and both span combo boxes from the design's layer ranges, keyed by the name
    ''' set_span_name gives each span.
    ''' </summary>
    Public Sub get_via_spans()

        spans.Clear()
        cbo_span_to_select.Items.Clear()
        cbo_span_to_replace.Items.Clear()

        Dim lrs As LayerRanges
        lrs = doc.LayerRanges
        Dim s As span
        Dim lr As LayerRange
        For Each lr In lrs
            s = New span
            s.start_layer = lr.StartLayer
            s.end_layer = lr.EndLayer
            s.set_span_name()
            s.default_via_name = lr.ViaPadstackName
            s.span = lr

            ' Ranges that produce a name already seen are skipped, so each span name appears once
            ' in the dictionary and in both lists.
            If spans.ContainsKey(s.name) = False Then
                spans.Add(s.name, s)
                If cbo_span_to_select.Items.Contains(s.name) = False Then cbo_span_to_select.Items.Add(s.name)
                If cbo_span_to_replace.Items.Contains(s.name) = False Then cbo_span_to_replace.Items.Add(s.name)
            End If

        Next

        ' The first span in each list becomes the initial choice.
        cbo_span_to_select.Text = cbo_span_to_select.Items(0).ToString
        cbo_span_to_replace.Text = cbo_span_to_replace.Items(0).ToString

    End Sub
    Public Sub load_cbo_vias_used()
        ' populate the vias used combo box with the list of padstacks of type via
        Dim uniquevialist As New List(Of String)
        Dim padstack As MGCPCB.Padstack
        Dim padstacks As Padstacks

        padstacks = doc.Padstacks("*")

        For Each padstack In padstacks
            If padstack.Type = EPcbPadstackObjectType.epcbPadstackObjectVia Then
                ' The same padstack name can come up more than once, and the list keeps only the
                ' first.
                If Not uniquevialist.Contains(padstack.Name) Then
                    uniquevialist.Add(padstack.Name)
                End If
            End If
        Next

        cbo_vias_used.Items.Clear()
        For Each s In uniquevialist
            cbo_vias_used.Items.Add(s)
        Next

        cbo_vias_used.Sorted = True
    End Sub
    ''' <summary>
    ''' Selects every via whose start and end layers exactly match the span named in
    ''' cbo_span_to_select, adding to whatever is already selected.
    ''' </summary>
    Public Sub select_all_vias_in_a_span()

        Dim vias_to_select As New List(Of Via)

        Dim s_name As String
        Dim current As KeyValuePair(Of String, span)
        Dim start, maxend As Integer
        Dim s As span
        s_name = cbo_span_to_select.Text

        ' With no matching name, start and maxend stay 0, so only vias with both layers at 0 would
        ' match.
        For Each current In spans
            s = current.Value
            If s.name = s_name Then
                start = s.start_layer
                maxend = s.end_layer
            End If

        Next

        Dim all_vias As Vias = doc.Vias(EPcbSelectionType.epcbSelectAll)
        Dim current_via As Via
        For Each current_via In all_vias
            ' The match is exact: for a span from 1 to 4, a via from 1 to 3 is not selected.
            If current_via.StartLayer = start And current_via.EndLayer = maxend Then

                vias_to_select.Add(current_via)

            End If

        Next

        Dim v As Via

        ' To start a transation, call the TransactionStart method passing DRC mode
        If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then
            For Each v In vias_to_select
                v.Selected = True
            Next
            doc.TransactionEnd(True)
        End If


    End Sub

    Public Sub set_span_of_all_selected_vias()
        ' replace_single_via takes the span from cbo_span_to_replace; the padstack name stays the via's own.
        For Each current_via As Via In doc.Vias(EPcbSelectionType.epcbSelectSelected)
            replace_single_via(current_via, current_via.CurrentPadstack.Name)
        Next
    End Sub
    ''' <summary>
    ''' Moves every selected via to the net named in cbo_select_new_net inside one transaction and
    ''' reports the count and elapsed time.
    ''' </summary>
    Public Sub change_net()
        Dim total_time As New Stopwatch
        total_time.Start()
        If cbo_select_new_net.Text = "" Then
            MsgBox("You must select a net first.")
            Exit Sub
        End If

        Dim count As Integer

        ' To start a transation, call the TransactionStart method passing DRC mode
        If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then

            Dim nnet As Net
            Dim vias As Vias
            ' The net is looked up once and applied to each selected via.
            nnet = doc.FindNet(cbo_select_new_net.Text)
            vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
            count = vias.Count
            For Each foo As Via In vias
                foo.Net = nnet
            Next

            ' To end a transation, call the TransactionEnd method passing True only if all operations succeed.
            doc.TransactionEnd(True)
        End If
        total_time.Stop()
        Dim a As TimeSpan = total_time.Elapsed
        Dim ds As String


        ' Built the same way as get_duration_string but with "Changed" as the verb.
        If a.Minutes > 0 Then
            ds = a.Minutes & " minutes, "
        End If
        If a.Seconds > 0 Then
            ds = ds & a.Seconds
        End If
        If a.Milliseconds > 0 Then
            ds = ds & "." & Format(a.Milliseconds, "000")
        End If
        ds = ds & " seconds."
        lbl_status.Text = "Changed " & count & " vias in " & ds
        System.Windows.Forms.Application.DoEvents()


    End Sub
    ''' <summary>
    ''' Fills cbo_select_new_net with the names of all nets in the design, in the order the design
    ''' returns them.
    ''' </summary>
    Public Sub load_nets()

        Dim proposednets As New ArrayList
        Dim nets As Nets
        Dim nyet As Net
        Dim idx As Integer

        nets = doc.Nets(EPcbSelectionType.epcbSelectAll, False)
        cbo_select_new_net.Items.Clear()

        proposednets.Clear()
        For Each nyet In nets
            proposednets.Add(nyet.Name)
        Next


        For idx = 0 To proposednets.Count - 1
            cbo_select_new_net.Items.Add(proposednets.Item(idx))
        Next

    End Sub

    ''' <summary>
    ''' Puts every selected mounting hole on the net named in cbo_select_new_net, or shows a message
    ''' and returns when no such net can be found.
    ''' </summary>
    Public Sub change_mtg_hole_net()
        Dim newnetname As String
        Dim selectedmountingholes As MountingHoles = doc.MountingHoles(EPcbSelectionType.epcbSelectSelected)
        Dim new_net As Net

        ' The loop runs once: a net that is found leaves it, and a missing one shows the message
        ' and exits the sub; FindNet errors are swallowed, so new_net then stays Nothing.
        Do
            newnetname = cbo_select_new_net.Text
            Try
                new_net = doc.FindNet(newnetname)

            Catch ex As Exception

            End Try
            If new_net IsNot Nothing Then
                Exit Do
            End If
            MsgBox(newnetname & " is not a valid net name.  Please try again")
            Exit Sub
        Loop

        ' To start a transation, call the TransactionStart method passing DRC mode
        If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True) Then

            For Each Mtg_Hole As MountingHole In selectedmountingholes
                Mtg_Hole.Net = new_net
            Next

            ' To end a transation, call the TransactionEnd method passing True only if all operations succeed.
            doc.TransactionEnd(True)
        End If


    End Sub

    ''' <summary>
    ''' Sets the shared bin_path and setup_path fields from the startup folder and hides the form.
    ''' </summary>
    Public Sub do_setup()
        Dim c As New ArrayList

        bin_path = System.Windows.Forms.Application.StartupPath & "\"
        setup_path = bin_path & "setup_files\diff_pair_pad_exit_45.txt"
        Visible = False
    End Sub

    ''' <summary>
    ''' Writes every replacement set as a block of tab-separated lines between the markers
    ''' "&lt;via_set&gt;" and "&lt;endset&gt;", the format that load_setup parses.
    ''' </summary>
    Public Sub save_setup()
        Dim x As New System.Text.StringBuilder
        For Each kvp In via_replacement_sets
            x.AppendLine("<via_set>")

            x.AppendLine("board_via:" & vbTab & kvp.Key)
            Dim v_r_s As via_replacement_set
            v_r_s = kvp.Value
            x.AppendLine("no_sm:" & vbTab & v_r_s.no_sm_via)
            x.AppendLine("smt:" & vbTab & v_r_s.smt_via)
            x.AppendLine("smb:" & vbTab & v_r_s.smb_via)
            x.AppendLine("smt_smb:" & vbTab & v_r_s.smt_smb_via)

            x.AppendLine("<endset>")
            x.AppendLine(vbCrLf & vbCrLf)
        Next
        ' Save and load use the same file in the design's Config folder.
        Dim txtf As String = doc.Path & "\Config\replace_vias_setup.txt"
        save_file(x.ToString, "", txtf)
    End Sub

    ''' <summary>
    ''' Reads the setup file and merges its sets into via_replacement_sets, asking before it
    ''' overwrites a set whose board via is already defined.
    ''' </summary>
    Public Sub load_setup()
        Dim ds As New ArrayList
        Dim txtf As String = doc.Path & "\Config\replace_vias_setup.txt"
        If IO.File.Exists(txtf) = False Then
            MsgBox("No setup file exists.  You have to save it first.")
            Exit Sub
        End If

        ds = read_file(txtf)

        ' Advancing i inside the For makes each block's lines be read only once, and the outer
        ' loop resumes after the "<endset>" line.
        For i = 0 To ds.Count - 1
            If InStr(ds.Item(i), "<via_set>") = 1 Then
                i = i + 1
                Dim v_r_s As New via_replacement_set
                ' Each line is split at tabs and its first field picks the member, so
                ' "smt:<TAB>VIA_A" sets smt_via to "VIA_A"; unknown keys are ignored.
                Do Until InStr(ds.Item(i), "<endset>") = 1
                    Dim ar() As String = Split(ds.Item(i), vbTab)
                    Select Case ar(0)
                        Case "board_via:"
                            v_r_s.board_via = ar(1)
                        Case "no_sm:"
                            v_r_s.no_sm_via = ar(1)
                        Case "smt:"
                            v_r_s.smt_via = ar(1)
                        Case "smb:"
                            v_r_s.smb_via = ar(1)
                        Case "smt_smb:"
                            v_r_s.smt_smb_via = ar(1)
                    End Select


                    i = i + 1
                Loop
                If via_replacement_sets.ContainsKey(v_r_s.board_via) = False Then
                    via_replacement_sets.Add(v_r_s.board_via, v_r_s)
                Else
                    Dim r = MsgBox("There is already a via replacement set defined for that via.  Do you want to replace it?", MsgBoxStyle.YesNo, "Caution!")
                    If r = MsgBoxResult.Yes Then
                        via_replacement_sets(v_r_s.board_via) = v_r_s
                    Else
                        ' Declining keeps the existing set and goes to the next block.
                        GoTo next_set
                    End If
                End If

            End If
next_set:
        Next

    End Sub

    Public Sub Cmd_quitClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Replace_viasClick(sender As Object, e As EventArgs) Handles replace_vias.Click
        go_replace_vias()

    End Sub
    Public Sub Cmd_change_netClick(sender As Object, e As EventArgs) Handles cmd_change_net.Click

        change_net()
    End Sub

    Public Sub Cmd_replace_all_viasClick(sender As Object, e As EventArgs) Handles cmd_replace_all_vias.Click

        replace_all_vias()

    End Sub

    Public Sub Cmd_create_via_replacement_setClick(sender As Object, e As EventArgs) Handles cmd_create_via_replacement_set.Click
        create_via_replacement_set()
    End Sub


    ''' <summary>
    ''' Choosing a board via refreshes the four replacement combo boxes from its stored set.
    ''' </summary>
    Public Sub Cbo_vias_usedSelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_vias_used.SelectedIndexChanged

        display_via_replacement_set()

    End Sub

    Public Sub Cmd_save_setupClick(sender As Object, e As EventArgs) Handles cmd_save_setup.Click
        save_setup()
    End Sub

    Public Sub Cmd_load_setupClick(sender As Object, e As EventArgs) Handles cmd_load_setup.Click
        load_setup()
    End Sub

    Private Sub cmd_change_mtg_hole_net_Click(sender As Object, e As EventArgs) Handles cmd_change_mtg_hole_net.Click
        change_mtg_hole_net()
    End Sub

    Private Sub cmd_exit_Click(sender As Object, e As EventArgs) Handles cmd_exit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Picking an entry runs the selection at once; there is no separate button step.
    ''' </summary>
    Private Sub cbo_autoselect_vias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_autoselect_vias.SelectedIndexChanged
        autoselect_vias()
    End Sub

    Private Sub cmd_select_all_vias_in_a_span_Click(sender As Object, e As EventArgs) Handles cmd_select_all_vias_in_a_span.Click
        select_all_vias_in_a_span()
    End Sub

End Class
