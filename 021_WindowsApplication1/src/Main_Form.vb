''' <summary>
''' Drives a PCB layout session through the MGCPCB automation objects: it reads the selected pins,
''' vias, mounting holes or user-layer circles, then either moves parts and vias into line or places
''' new vias. go counts the selection and dispatches to the pin, pin-and-via or via routines. Those
''' routines branch again on counts and on whether a locked via is present. Most routines share doc,
''' app, gui and the proceed flag, switch doc.CurrentUnit to mils, restore it on their normal path,
''' and wrap edits in a transaction with DRC mode none. Geometry uses get_angle,
''' get_distance_between_points and get_rotated_coordinate, with angles in degrees.
''' </summary>
Public Class Main_Form
    ''' <summary>
    ''' Runs when the form loads. proceed is a shared flag that get_ver, get_mglaunch and
    ''' MGCPCB_Connect can clear, so it is set to True first and tested after each stage. Only after
    ''' pcb_running is confirmed does the sub read app.Gui and fill the two drop-downs. If no layout
    ''' is running, it returns with both lists empty.
    ''' </summary>
    Public Sub Main_FormLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'This sub performs general functions such as establishing
        'global variables and opening the GUI windows screens. 
        Me.TopMost = True
        ' IntPtr.Size is the pointer width of the running process: 4 bytes for a 32-bit process
        ' and 8 for a 64-bit one. The title therefore shows which bitness this instance runs as.
        If IntPtr.Size = 4 Then
            Me.Text = Me.Text + " X86"
        ElseIf IntPtr.Size = 8 Then
            Me.Text = Me.Text + " X64"
        End If
        proceed = True
        ' Both lookups run before the test below, so a failure in either one produces the same
        ' message.
        get_ver()
        get_mglaunch()
        If proceed = False Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            Me.Close()
        End If
        MGCPCB_Connect()
        If proceed = False Then
            MsgBox("Unable to connect to the EXpedition session.")
            Me.Close()
        End If
        ' Leaving here skips app.Gui and both list loads, so nothing below touches the layout
        ' objects when no session is running.
        If pcb_running = False Then
            Debug.Print("PCB not running")
            Exit Sub
        End If
        proceed = True

        ' gui is kept for later use; get_points_set_via, get_points_set_pin and fill_pad_with_vias
        ' read it.
        gui = app.Gui

        Debug.Print("About to load vias.")
        ' Vias are listed before nets. Both lists are read from doc, so they must come after the
        ' connection checks above.
        load_vias()
        Debug.Print("About the load nets.")
        load_nets()
    End Sub

    ''' <summary>
    ''' Reads a saved license code from a tab-separated text file under the user's local application
    ''' data folder and validates it with the CryptoLicensing library. Every failure path (no code,
    ''' expired, invalid, missing feature) shows a message and calls Application.Exit. Only a valid
    ''' license that carries feature 5 lets the sub finish quietly.
    ''' </summary>
    Sub get_license()
        'this subroutine tests for a valid license code
        Dim lic_code, username, company, temp_str, lic_tag, lic_name, existing_lic_code As String
        Dim lic As LogicNP.CryptoLicensing.CryptoLicense
        ' Public key passed unchanged, together with the stored code, to the license constructor,
        ' which checks the code against it.
        Const MY_RSA_PUBLIC_KEY As String = "AAACgAC/SVKFqwrEeeBDtPBrhRPgqifz9wJS/o2zTAFyPrm8P+6psqzPoRtBcgZdVNTAz8l/y3m25DBWyAI46T6fcUdHY/b8/RWivn/UOnXcbnMVlckmm+UuJDd1LKYMqj7oeiAHMKNX0FWCEufahxubuvTgk/vAP3tt104D2abolol3VQMAAQAB"
        Dim include_for_vfy As Boolean
        Dim appdat As String
        Dim exact_dir, fullfilespec, temp_file_name As String
        Dim line As String
        Dim i As Integer
        Dim temp_array() As String

        existing_lic_code = ""
        appdat = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        exact_dir = appdat + "\ObroRix"
        ' If the folder or the file is missing, existing_lic_code stays empty and the empty-code
        ' branch below ends the program.
        If System.IO.Directory.Exists(exact_dir) Then
            fullfilespec = exact_dir + "\Obrorix_License.txt"
            If System.IO.File.Exists(fullfilespec) Then
                Dim lic_info As New ArrayList
                lic_info = read_file(fullfilespec)
                For i = 0 To lic_info.Count - 1
                    Debug.Print(lic_info.Item(i))
                    ' InStr returns 1 only when the key and a tab start the line, so a line such
                    ' as lic_code<tab>ABC gives temp_array(1) = ABC. Later matching lines
                    ' overwrite earlier ones, and any fields after a second tab are ignored.
                    If InStr(lic_info.Item(i), "lic_code" & vbTab) = 1 Then
                        temp_array = Split(lic_info.Item(i), vbTab)
                        existing_lic_code = temp_array(1)
                    End If
                Next i

            End If

        End If

        ' Empty here covers every earlier miss: no folder, no file, or no line beginning with the
        ' key.
        If existing_lic_code = "" Then
            MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.")
            ' Exit Sub follows because Application.Exit only begins shutdown and then returns; it
            ' does not stop this sub by itself.
            Application.Exit()
            Exit Sub
        End If
        lic = New LogicNP.CryptoLicensing.CryptoLicense(existing_lic_code, MY_RSA_PUBLIC_KEY)

        ' Valid falls through with lic kept so the feature check below can query it. Expired gets
        ' its own message, and every other status shares a generic one.
        Select Case lic.Status
            Case LogicNP.CryptoLicensing.LicenseStatus.Valid
                'everything checks out - the license info is ok.
                'lic is a license object which can be checked for existence of certain featuers and other things.
            Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                MsgBox("Your license has expired.")
                lic = Nothing
                Application.Exit()
                Exit Sub
            Case Else
                MsgBox("License validation failed.")
                lic = Nothing
                Application.Exit()
                Exit Sub
        End Select
        'now check to make sure the required featuer code is present:

        If Not lic.IsFeaturePresentEx(5) Then
            MsgBox("Your license does not include the Trace Net tool.")
            lic = Nothing
            Application.Exit()
        End If

    End Sub
    Sub align_vias_to_circles()

    End Sub
    ''' <summary>
    ''' Places one via of the padstack chosen in cbo_select_via, on the net chosen in
    ''' cbo_select_net, at the center of each selected user-layer circle, and locks each new via.
    ''' </summary>
    Sub add_vias_to_selected_circles()
        'The purpose of this subroutine is to add vias to selected circles.
        Dim ulgs As MGCPCB.UserLayerGfxs
        Dim ulg As MGCPCB.UserLayerGfx
        Dim geom As MGCPCB.Geometry
        Dim x, y As Double
        Dim vpads As MGCPCB.Padstacks
        Dim vpad As MGCPCB.Padstack
        Dim net1 As MGCPCB.Net
        Dim v As MGCPCB.Via
        ' A net is required here: load_vias preselects a padstack, but load_nets leaves the net
        ' box empty.
        If cbo_select_net.Text = "" Then
            MsgBox("You must select a net first.")
            Exit Sub
        End If
        ' All padstacks are searched with the * pattern, and the loop stops at the first one whose
        ' name equals the via box text.
        vpads = doc.Padstacks("*")
        For Each vpad In vpads
            Debug.Print(vpad.Name)
            If vpad.Name = cbo_select_via.Text Then
                Debug.Print("found the right via padstack")
                Exit For
            End If
        Next vpad
        net1 = doc.FindNet(cbo_select_net.Text)
        ' Only selected user-layer graphics are read; anything whose geometry is not a circle is
        ' skipped.
        ulgs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "*", True)
        For Each ulg In ulgs
            geom = ulg.Geometry
            If Not geom.IsCircle Then Continue For
            ' Circle centers come back in the current unit and are passed to PutVia in the same
            ' unit, so no conversion is needed.
            x = geom.CircleX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y = geom.CircleY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ' Each via gets its own transaction, so one refused placement does not undo the
            ' others. The new via is locked, which is the state evaluate_vias looks for when it
            ' picks the reference via in a later alignment.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                v = doc.PutVia(x, y, vpad, net1, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                v.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked
                doc.TransactionEnd(True)
            End If
        Next ulg
    End Sub
    ''' <summary>
    ''' Dispatches on the current selection: pins only go to evaluate_pins, pins with vias to
    ''' evaluate_pins_and_vias, and vias only to evaluate_vias. Selected mounting holes are tested
    ''' separately afterwards, whatever else is selected.
    ''' </summary>
    Sub go()
        Dim vias As MGCPCB.Vias
        Dim pins As MGCPCB.Pins
        Dim mhs As MGCPCB.MountingHoles
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' With neither pins nor vias selected, none of these three branches runs.
        If pins.Count > 0 And vias.Count = 0 Then
            evaluate_pins()
        End If
        If vias.Count > 0 And pins.Count > 0 Then
            evaluate_pins_and_vias()
        End If

        If vias.Count > 0 And pins.Count = 0 Then
            evaluate_vias()
        End If
        mhs = doc.MountingHoles(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        If mhs.Count > 0 Then
            Debug.Print("found " & mhs.Count & " selected mounting holes.")
            fill_mounting_hole_with_vias()

        End If
    End Sub
    Sub load_vias()
        'This subroutine loads all of the available via padstacks
        Dim pads As MGCPCB.Padstacks
        Dim pad As MGCPCB.Padstack
        ' The v* pattern keeps only padstacks whose names start with v, so both the list and the
        ' count printed below cover that subset, not every padstack.
        pads = doc.Padstacks("v*")
        cbo_select_via.Items.Clear()
        Debug.Print("There are " & pads.Count & " padstacks in this design.")

        For Each pad In pads
            Debug.Print("adding " & pad.Name)
            cbo_select_via.Items.Add(pad.Name)
        Next pad
        ' Selecting the first entry gives add_vias_to_selected_circles a padstack name to match
        ' without the user choosing one.
        If cbo_select_via.Items.Count > 0 Then cbo_select_via.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Fills cbo_select_net with every net name in the design, in collection order, with no entry
    ''' preselected.
    ''' </summary>
    Sub load_nets()
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net
        cbo_select_net.Items.Clear()
        nets = doc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, False, "*")
        For Each net In nets
            cbo_select_net.Items.Add(net.Name)
        Next net
    End Sub
    ''' <summary>
    ''' Expects two selected pins on two parts and moves one part so the pins line up horizontally
    ''' or vertically. The first selected pin becomes p1 on c1, and each later one overwrites p2 on
    ''' c2, so with more than two pins the last wins. The pair is then reordered so c1 has more
    ''' pins, and reordered again if c2 is locked. In every path the part that moves is c2.
    ''' </summary>
    Sub align_parts_with_pins()
        'This subroutine aligns to 2 parts which each have a single pin selected so that the nets on those pins are at the same x coordinate and parallel in the y direction.
        Dim saved_unit As Integer
        Dim sel_pins As MGCPCB.Pins
        Dim pin, p1, p2 As MGCPCB.Pin
        Dim p As Integer
        Dim c1, c2, c3 As MGCPCB.Component
        Dim c11, tp As MGCPCB.Pin
        Dim c1_pos(1) As Double
        Dim c1_ang As Double
        ' The unit is forced to mils so every position and offset below is read in one unit;
        ' exit_sub puts it back.
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        sel_pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        p = 0
        For Each pin In sel_pins
            'first look for the component with the most pins to work with.
            If p = 0 Then
                c1 = pin.Component
                p1 = pin
            Else
                c2 = pin.Component
                p2 = pin
            End If
            p = p + 1

        Next pin
        ' <= means a tie in pin count also swaps the parts.
        If c1.Pins("*").Count <= c2.Pins("*").Count Then
            c3 = c1
            c11 = p1
            c1 = c2
            p1 = p2
            c2 = c3
            p2 = c11
        End If
        'check to see if the pins are overlapping.  If they are and the parts are on opposite sides, move c2 so that p2 lands on p1.
        If are_pins_overlapping(p1, p2) Then
            If (c1.Side = MGCPCB.EPcbSide.epcbSideTop And c2.Side = MGCPCB.EPcbSide.epcbSideBottom) Or (c2.Side = MGCPCB.EPcbSide.epcbSideTop And c1.Side = MGCPCB.EPcbSide.epcbSideBottom) Then
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    ' Shifts c2 by the pin-to-pin offset so p2 lands on p1. For example, with p1
                    ' at (100,200) and p2 at (130,180), c2 moves by (-30,+20).
                    c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), MGCPCB.EPcbUnit.epcbUnitCurrent)
                    doc.TransactionEnd(True)
                End If
                ' Jumps past the line-up logic but still restores the unit and closes the form.
                GoTo exit_sub
            End If
        End If
        ' After this swap a locked part becomes the reference, and the other part is the one
        ' moved.
        If c2.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
            c3 = c1
            c11 = p1
            c1 = c2
            p1 = p2
            c2 = c3
            p2 = c11

        End If

        c1_ang = get_angle(p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        Debug.Print("a1 is " & c1_ang)
        Dim side As String
        side = "x"
        ' The p1-to-p2 angle is sorted into four 90-degree sectors centered on 0, 90, 180 and 270.
        ' The sides are r for 0 to 45 and 315 to 360, t for 45 to 135, l for 135 to 225, and b for
        ' 225 to 315. An angle outside 0 to 360 keeps x, which no case below handles, so nothing
        ' moves.
        If c1_ang >= 0 And c1_ang < 45 Then
            side = "r"
        End If
        If c1_ang >= 315 And c1_ang <= 360 Then
            side = "r"
        End If
        If c1_ang >= 45 And c1_ang < 135 Then
            side = "t"
        End If
        If c1_ang >= 135 And c1_ang < 225 Then
            side = "l"
        End If
        If c1_ang >= 225 And c1_ang < 315 Then
            side = "b"
        End If
        Debug.Print("side is " & side)

        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            ' r and l move c2 only in y, by p1.y minus p2.y, so the pins end at the same y; t and
            ' b move it only in x. For example, an angle of 10 gives r, and with p1.y = 200 and
            ' p2.y = 230, c2 moves down 30.
            Select Case side
                Case "r"
                    c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), MGCPCB.EPcbUnit.epcbUnitCurrent)
                Case "l"
                    c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), MGCPCB.EPcbUnit.epcbUnitCurrent)
                Case "t"
                    c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), MGCPCB.EPcbUnit.epcbUnitCurrent)
                Case "b"
                    c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), MGCPCB.EPcbUnit.epcbUnitCurrent)
            End Select
            doc.TransactionEnd(True)
        End If

exit_sub:

        doc.CurrentUnit = saved_unit
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the extents boxes of the two pins overlap, judged by whether any corner of
    ''' either box lies strictly inside the other box. Because the tests are strict, boxes that only
    ''' touch report False. So do two boxes with identical extents, whose corners lie exactly on
    ''' each other's edges. Example: p1 box 0..10 by 0..10 and p2 box 5..15 by 5..15 give True,
    ''' since corner (10,10) lies inside p2.
    ''' </summary>
    Function are_pins_overlapping(ByVal p1 As MGCPCB.Pin, ByVal p2 As MGCPCB.Pin) As Boolean
        are_pins_overlapping = False
        'PointF, 4 points defining the corners of the pin, min_x, min_y, max_x, max_y
        Dim p1_pts(3), p2_pts(3) As System.Drawing.PointF
        Dim p As Integer
        Dim p1_ext, p2_ext As MGCPCB.Extrema

        p1_ext = p1.Extrema
        p2_ext = p2.Extrema
        ' Corners are built in the order min/min, min/max, max/max, max/min. They are stored as
        ' PointF, which holds Single values, so the Double coordinates are narrowed.
        p1_pts(0) = New System.Drawing.PointF(p1_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), p1_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p1_pts(1) = New System.Drawing.PointF(p1_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), p1_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p1_pts(2) = New System.Drawing.PointF(p1_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), p1_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p1_pts(3) = New System.Drawing.PointF(p1_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), p1_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p2_pts(0) = New System.Drawing.PointF(p2_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), p2_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p2_pts(1) = New System.Drawing.PointF(p2_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), p2_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p2_pts(2) = New System.Drawing.PointF(p2_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), p2_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p2_pts(3) = New System.Drawing.PointF(p2_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), p2_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        'check if any of p1_pts can be found within the extrema of p2_ext
        Dim pt As System.Drawing.PointF
        ' Both directions are tested because when a small box sits inside a large one, no corner
        ' of the large box lies inside the small one.
        For p = 0 To 3
            pt = p1_pts(p)
            If pt.X < p2_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.X > p2_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                If pt.Y < p2_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.Y > p2_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                    are_pins_overlapping = True

                End If
            End If
            If pt.Y < p2_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.Y > p2_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                If pt.X < p2_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.X > p2_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                    are_pins_overlapping = True

                End If
            End If
        Next p
        'check if any of p2_pts can be found within the extrema of p1_ext
        For p = 0 To 3
            pt = p2_pts(p)
            If pt.X < p1_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.X > p1_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                If pt.Y < p1_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.Y > p1_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                    are_pins_overlapping = True

                End If
            End If
            If pt.Y < p1_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.Y > p1_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                If pt.X < p1_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) And pt.X > p1_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                    are_pins_overlapping = True

                End If
            End If
        Next p
        If are_pins_overlapping = True Then
            Debug.Print("pins overlap")
        Else
            Debug.Print("pins do not overlap")
        End If
    End Function
    ''' <summary>
    ''' Lines up two parts the same way as align_parts_with_pins, but picks the direction from the
    ''' parts' placement outlines instead of the pin angle, and has no overlap or opposite-side
    ''' handling. The pin pairing and both swaps match that routine, so c2 is the part that moves.
    ''' </summary>
    Sub align_parts_with_pins_old()
        'This subroutine aligns to 2 parts which each have a single pin selected so that the nets on those pins are at the same x coordinate and parallel in the y direction.
        Dim saved_unit As Integer
        Dim sel_pins As MGCPCB.Pins
        Dim pin, p1, p2 As MGCPCB.Pin
        Dim p As Integer
        Dim c1, c2, c3 As MGCPCB.Component
        Dim c11, tp As MGCPCB.Pin
        Dim c1_pos(1) As Double
        Dim c1_ang As Double
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        sel_pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        p = 0
        For Each pin In sel_pins
            'first look for the component with the most pins to work with.
            If p = 0 Then
                c1 = pin.Component
                p1 = pin
            Else
                c2 = pin.Component
                p2 = pin
            End If
            p = p + 1

        Next pin
        If c1.Pins("*").Count <= c2.Pins("*").Count Then
            c3 = c1
            c11 = p1
            c1 = c2
            p1 = p2
            c2 = c3
            p2 = c11
        End If
        If c2.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
            c3 = c1
            c11 = p1
            c1 = c2
            p1 = p2
            c2 = c3
            p2 = c11

        End If
        'This section calculates which side of c1 has open pins from c2.
        Dim side As String
        side = "n"
        Dim outlines1, outlines2 As MGCPCB.PlacementOutlines
        Dim outline1, outline2 As MGCPCB.PlacementOutline
        Dim ext1, ext2 As MGCPCB.Extrema

        'at this point c1 and c2 are set.
        Debug.Print("c1 is " & c1.RefDes & " and c2 is " & c2.RefDes)

        outlines1 = c1.PlacementOutlines
        outlines2 = c2.PlacementOutlines
        ' Each loop exits at once, so only the first placement outline of each part is used.
        For Each outline1 In outlines1
            Exit For
        Next outline1
        For Each outline2 In outlines2
            Exit For
        Next outline2
        ext1 = outline1.Extrema
        ext2 = outline2.Extrema
        Debug.Print("ext1.maxx is " & ext1.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) & " and ext2.minx is " & ext2.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent))
        ' The tests run in the order right, left, above, below, and the first that holds wins. A
        ' part clear of c1 both to the right and above is therefore treated as r. Each test is
        ' strict, so outlines that merely touch count as overlapping.
        If ext1.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) < ext2.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
            side = "r"
            Debug.Print("side is r")

            GoTo bypass_test

        End If

        If ext2.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) < ext1.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
            side = "l"
            Debug.Print("side is l")
            GoTo bypass_test
        End If

        If ext1.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) < ext2.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
            side = "t"
            GoTo bypass_test
        End If

        If ext1.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) > ext2.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then
            side = "b"
            GoTo bypass_test
        End If
bypass_test:
        ' n means the outlines overlap in both x and y, leaving no free side to line up along.
        If side = "n" Then
            MsgBox("The script does not work if the parts are overlapping.  Put them closer to where you want them to end up and try again.")
            Me.Close()
        End If

        ' The moves mirror align_parts_with_pins: r and l shift c2 in y only, and t and b shift it
        ' in x only, each by the p1-minus-p2 difference.
        Select Case side

            Case "r"
                c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case "l"
                c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case "t"
                c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case "b"
                c2.Move(c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + (p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Select

        doc.CurrentUnit = saved_unit
        Me.Close()
    End Sub
    ''' <summary>
    ''' Branches on the number of selected pins: 2 hands off to align_parts_with_pins, 1 to
    ''' fill_pad_with_vias, and any count other than 1, 2 or 4 shows a message and leaves. With 4
    ''' pins, the code lines up two pins of one part with two pins on one or two other parts. c1 is
    ''' the part with the most pins, and p1 and p2 are its two selected pins. p3 and p4 sit on c2,
    ''' or on c2 and c3 when they belong to different parts. The pins are ordered by side, then c2
    ''' (and c3) are moved across from the p1-p2 midpoint.
    ''' </summary>
    Sub evaluate_pins()
        'The purpose of this sub is to decide under which condition the evialibilty quotent is set:
        Dim pins As MGCPCB.Pins
        Dim pin, p1, p2, p3, p4 As MGCPCB.Pin
        Dim c1, c2, c3 As MGCPCB.Component
        Dim comp As MGCPCB.Component
        Dim x1, y1, x2, y2, a1, a2, x3, y3, x4, y4, a3, a4, a5, d, r, s As Double
        Dim pt1(1) As Double
        Dim saved_unit As Integer
        Dim side, ft_side As String
        saved_unit = doc.CurrentUnit
        ' Mils are used for every coordinate below; exit_sub puts the saved unit back.
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        Select Case pins.Count
            Case 2
                Debug.Print("2 pins selected")
                align_parts_with_pins()
            Case 4
                Debug.Print("4 pins selected")

            Case 1
                'user has selected a single pin and desires to fill the associated pad with vias.
                fill_pad_with_vias()
            Case Else
                MsgBox("wrong number of pins. 2 or 4 must be selected.")
                GoTo exit_sub


        End Select


        'at this point, the number of selected pins is known to be 1, 2 or 4

        c1 = Nothing
        c2 = Nothing
        c3 = Nothing
        comp = Nothing
        ' The first selected pin seeds c1 so the next loop has a pin count to compare against.
        For Each pin In pins
            c1 = pin.Component
            p1 = pin
            Exit For
        Next pin
        'set c1 to be the part of which there are 2 pins selected.
        For Each pin In pins
            ' The test is strictly greater, so among parts with equal pin counts the earliest
            ' selected one keeps c1.
            If pin.Component.Pins("*").Count > c1.Pins("*").Count Then
                c1 = pin.Component
                p1 = pin
            End If
        Next pin

        'now set c2 and p2, p3, and p4.
        For Each pin In pins
            ' Parts are told apart by RefDes. A pin on c1 whose name differs from p1 becomes p2.
            ' Pins on other parts fill c2/p3 first and then c3/p4, so with extra pins the last one
            ' overwrites c3/p4.
            If pin.Component.RefDes = c1.RefDes Then

                If pin.Name <> p1.Name Then
                    p2 = pin
                End If
            Else
                If c2 Is Nothing Then
                    c2 = pin.Component
                    p3 = pin
                Else
                    c3 = pin.Component
                    p4 = pin
                End If
            End If
        Next pin
        ' When p3 and p4 are on the same part, c3 is cleared and the single-part branch below is
        ' used.
        If c2.RefDes = c3.RefDes Then
            c3 = Nothing
        End If

        Debug.Print("c1 is " & c1.RefDes)
        Debug.Print("c2 is " & c2.RefDes)
        If Not c3 Is Nothing Then
            Debug.Print("c3 is " & c3.RefDes)
        End If
        Debug.Print(vbCrLf)
        Debug.Print("p1 is " & p1.Component.RefDes & "-" & p1.Name)
        Debug.Print("p2 is " & p2.Component.RefDes & "-" & p2.Name)
        Debug.Print("p3 is " & p3.Component.RefDes & "-" & p3.Name)
        Debug.Print("p4 is " & p4.Component.RefDes & "-" & p4.Name)
        Debug.Print(vbCrLf)
        'next, determine on which side of the part the pin arrangement has open connections.
        x1 = p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        ' a1 is the p1-to-p2 angle; (x3,y3) and (x4,y4) are the midpoints of the two pin pairs,
        ' and a3 is the angle from the first midpoint to the second.
        a1 = get_angle(x1, y1, x2, y2)
        x3 = (p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
        y3 = (p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
        x4 = (p3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + p4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
        y4 = (p3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + p4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
        a3 = get_angle(x3, y3, x4, y4)
        ' get_ft_side tells whether the other pair lies to the R or the L of the p1-to-p2
        ' direction. On L the pins are swapped and a1 recomputed, so after this block the other
        ' pair is on the R side, unless the angles were exactly equal or opposite.
        ft_side = get_ft_side(a1, a3)
        Debug.Print("a1 is " & a1)
        Debug.Print("a1,a3 ft_side is " & ft_side)
        Debug.Print(vbCrLf)
        If ft_side = "L" Then
            pin = p1
            p1 = p2
            p2 = pin
            'reset things
            x1 = p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y1 = p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x2 = p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y2 = p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            a1 = get_angle(x1, y1, x2, y2)
            ft_side = get_ft_side(a1, a3)
            Debug.Print("a1, a3 ft_side is now " & ft_side)
        End If
        Debug.Print("a1 is " & a1)
        ' a1 is brought down to at most 360, then a4 = a1 - 90 is lifted to 0 or above. This makes
        ' a4 the direction at right angles to the c1 pin pair; for example, a1 = 30 gives a4 =
        ' 300, and a1 = 120 gives 30.
        Do While a1 > 360
            a1 = a1 - 360
        Loop
        a4 = a1 - 90
        Do While a4 < 0
            a4 = a4 + 360
        Loop

        x1 = p3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = p3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = p4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = p4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        a2 = get_angle(x1, y1, x2, y2)
        ' a5 points from the p3-p4 midpoint back to the p1-p2 midpoint, so this test mirrors the
        ' first one; here an R result swaps p3 and p4.
        a5 = get_angle(x4, y4, x3, y3)
        ft_side = get_ft_side(a2, a5)
        Debug.Print("a2 ft_side is " & ft_side)
        If ft_side = "R" Then
            pin = p3
            p3 = p4
            p4 = pin
            x1 = p3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y1 = p3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x2 = p4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y2 = p4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            a2 = get_angle(x1, y1, x2, y2)
            ft_side = get_ft_side(a2, a5)
            Debug.Print("a2 ft_side is now " & ft_side)

            ' With two moving parts, c2 and c3 are reassigned so each still owns the pin it is
            ' paired with after the swap.
            If Not c3 Is Nothing Then
                c2 = p3.Component
                c3 = p4.Component
            End If
        End If
        Debug.Print("a3 is " & a3 & " and a4 is " & a4)


        'at this point, the pins should always be oriented so that the first pin(p1) is above the second pin. p3 is above p4.

        '''''''''''''''''''''''get the desired coordinates

        'd is the y-coordinate of c2 once it is moved
        d = Math.Cos(Math.Abs(a4 - a3) * Math.PI / 180) * get_distance_between_points(x3, y3, x4, y4)
        Debug.Print("d is " & d)
        ' d, computed above, projects the midpoint-to-midpoint distance onto the a4 direction.
        ' With midpoints 100 mils apart and a4 - a3 = 60 degrees, d = cos 60 * 100 = 50. The moves
        ' below share this one transaction.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

            ' With one part, its origin goes to (d, 0) rotated by a4 and shifted by the p1-p2
            ' midpoint, so it lands on the perpendicular through that midpoint.
            If c3 Is Nothing Then
                x1 = d
                y1 = 0
                pt1 = get_rotated_coordinate(x1, y1, a4)
                x1 = pt1(0) + x3
                y1 = pt1(1) + y3
                c2.Move(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent)

            Else
                'first step in this process is to get the instance of c3. c3 is never moved, so this step must be taken before any other moves are made.
                'determine half the distance from p3 to p4
                r = get_distance_between_points(p3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), p3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), p4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), p4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
                'determine distance from p3 to c2 and call it s
                s = get_distance_between_points(p3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), p3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), c2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), c2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                ' r is half the p3-p4 spacing and s is the distance from p3 to c2's origin. Adding
                ' s pushes the target out by that offset before the two parts are placed at (d,
                ' +r) and (d, -r) in the rotated frame.
                d = d + s
                'now d is the distance from p3 to c3
                x1 = d
                x2 = d
                y1 = r
                y2 = -r
                pt1 = get_rotated_coordinate(x1, y1, a4)
                x1 = pt1(0) + x3
                y1 = pt1(1) + y3
                ' c3 takes the +r side and c2 the -r side, both rotated by a4 and offset by the
                ' same midpoint.
                c3.Move(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent)
                pt1 = get_rotated_coordinate(x2, y2, a4)
                x1 = pt1(0) + x3
                y1 = pt1(1) + y3
                c2.Move(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent)
            End If

            doc.TransactionEnd(True)

        End If
exit_sub:
        doc.CurrentUnit = saved_unit
        Me.Close()
    End Sub
    ''' <summary>
    ''' Handles pins and vias selected together: more than two of either aborts, and one of each
    ''' goes to evaluate_single_pin_single_via. With two pins and two vias, the vias move onto the
    ''' perpendicular through the pin pair's midpoint. They sit at the projected distance d along
    ''' it, one r to each side of it.
    ''' </summary>
    Sub evaluate_pins_and_vias()
        'This routine aligns a pad to the open connection of a via
        Dim saved_unit As Integer
        Dim pins As MGCPCB.Pins
        Dim pin, p1, p2 As MGCPCB.Pin
        Dim vias As MGCPCB.Vias
        Dim via, v1, v2 As MGCPCB.Via
        Dim x1, y1, x2, y2, x3, y3, px1, py1, px2, py2, a3, a4, ang_a1_a2, d, vx1, vy1, vx2, vy2, pvx3, pvy3, pvx4, pvy4, ang_via_pin, via_dia, pin_dia, r As Double
        Dim a1, a2, a5, pt1_x, pt1_y As Double
        Dim p As Integer
        Dim pad As MGCPCB.Pad
        Dim ready_side, via_side, ft_side As String
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Debug.Print("starting with evaluate_pins_and_vias")
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Debug.Print("there are " & pins.Count & " pins selected.")
        'first get the pin dims
        If pins.Count > 2 Then
            MsgBox("too many pins")
            GoTo exit_sub
        End If
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Debug.Print("there are " & vias.Count & " vias selected.")
        If vias.Count > 2 Then
            MsgBox("too many vias")
            GoTo exit_sub
        End If
        ' One pin with one via needs no pairing, so that routine handles it, and this sub returns
        ' without reaching exit_sub.
        If pins.Count = 1 And vias.Count = 1 Then
            evaluate_single_pin_single_via()
            Exit Sub
        End If
        Debug.Print("about to get pin dimensions")
        p = 0
        ' p1 and p2 take the first two selected pins in collection order; v1 and v2 are filled the
        ' same way below.
        For Each pin In pins
            If p = 0 Then
                p1 = pin
            End If
            If p = 1 Then
                p2 = pin
            End If
            p = p + 1
        Next pin
        x1 = p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        'determine angle from p1 to p2 and call it a1.
        a1 = get_angle(x1, y1, x2, y2)
        ' The midpoint of the two pins is the origin for the via targets computed below.
        pt1_x = (x1 + x2) / 2
        pt1_y = (y1 + y2) / 2
        Debug.Print("a1 is " & a1)
        ''''''''''''''work with vias on the other side of the part''''''''''''''''''''
        Debug.Print("about to get via dimensions")
        p = 0


        '''determine information from the vias
        For Each via In vias
            If p = 0 Then
                v1 = via
            End If
            If p = 1 Then
                v2 = via
            End If
            p = p + 1
        Next via
        vx1 = v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        vy1 = v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        vx2 = v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        vy2 = v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        'first, get a2, which is the angle from v1 to v2
        a2 = get_angle(vx1, vy1, vx2, vy2)
        ' a2 is the v1-to-v2 angle, (pvx3, pvy3) is the via midpoint, and a3 is the angle from the
        ' pin midpoint to the via midpoint.
        pvx3 = (vx1 + vx2) / 2
        pvy3 = (vy1 + vy2) / 2
        a3 = get_angle(pt1_x, pt1_y, pvx3, pvy3)
        'now the issue is to find where to put the via which must fill the open spot. The first step is to find which side of the vias is closest to the pins.
        '''determine side of open parts''''''''''
        ft_side = get_ft_side(a1, a3)
        Debug.Print("open connections on the pins are to the " & ft_side & " side.")
        Debug.Print(vbCrLf)
        ' As in evaluate_pins, an L result swaps the pins so the vias lie on the R side of the
        ' p1-to-p2 direction.
        If ft_side = "L" Then
            pin = p1
            p1 = p2
            p2 = pin

            x1 = p1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y1 = p1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x2 = p2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y2 = p2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            a1 = get_angle(x1, y1, x2, y2)
            ft_side = get_ft_side(a1, a3)
            Debug.Print("a1, a3 ft_side is now " & ft_side)
        End If

        Do While a1 > 360
            a1 = a1 - 360

        Loop
        ' a4, at right angles to the pin pair, is the axis along which the vias are placed.
        a4 = a1 - 90
        Do While a4 < 0
            a4 = a4 + 360
        Loop
        'now figure out which side of the via open connections should be on, then swap the vias if necessary.
        a5 = get_angle(pvx3, pvy3, pt1_x, pt1_y)
        via_side = get_ft_side(a2, a5)
        Debug.Print("open connections from the vias to the pins are on the " & via_side & " side.")
        ' a5 looks back from the via midpoint to the pin midpoint; an R result swaps v1 and v2 so
        ' their order mirrors the pins.
        If via_side = "R" Then
            'swap
            via = v1
            v1 = v2
            v2 = via


            vx1 = v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            vy1 = v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            vx2 = v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            vy2 = v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            a2 = get_angle(vx1, vy1, vx2, vy2)
            via_side = get_ft_side(a2, a5)
            Debug.Print("open connections from the vias to the pins are now on the " & via_side & " side.")
        End If
        Debug.Print("a3 is the angle of xc1,yc1 to xc2, yc2: " & a3)
        Debug.Print("a4 is the angle of xc1,yc1 to the new xc2, yc2: " & a4)
        'get the y-coordinate of the centerpoint of v2
        d = Math.Cos(Math.Abs(a4 - a3) * Math.PI / 180) * get_distance_between_points(pt1_x, pt1_y, pvx3, pvy3)
        ' The distance is snapped to a multiple of 5 mils: 47.3 / 5 = 9.46 rounds to 9, giving 45.
        ' Math.Round rounds halves to even, so 12.5 gives 10.
        d = (Math.Round(d / 5, 0)) * 5
        Debug.Print("distance from c1 to new c2 is " & d)
        'get the "r" value, which corresponds to the distance of each via to the center line of the new pin slot once aligned.
        r = via.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - via.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        r = r / 2
        r = r + v1.Net.NetClass.Clearance(app.Gui.ActiveRouteLayer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
        Debug.Print("r is " & r)
        Debug.Print("r is the distance from the new via center point to each of the vias")
        'get the new positions of the DIP
        Dim np_pt1_x, np_pt1_y, np_pt2_x, np_pt2_y As Double
        Dim temp_point(1) As Double

        ' When a4 falls on the L side of a1, the distance is negated, which flips the targets to
        ' the other side of the pin midpoint.
        ft_side = get_ft_side(a1, a4)
        If ft_side = "L" Then
            d = -d
        End If
        np_pt1_x = d
        np_pt1_y = -r

        np_pt2_x = d
        np_pt2_y = r

        ' Targets are built at (d, -r) and (d, +r), rotated by a4, then shifted by the pin
        ' midpoint; v1 gets the first and v2 the second.
        temp_point = get_rotated_coordinate(np_pt1_x, np_pt1_y, a4)
        np_pt1_x = temp_point(0)
        np_pt1_y = temp_point(1)
        temp_point = get_rotated_coordinate(np_pt2_x, np_pt2_y, a4)
        np_pt2_x = temp_point(0)
        np_pt2_y = temp_point(1)
        Debug.Print("got rotated coordinates")
        np_pt1_x = np_pt1_x + pt1_x
        np_pt1_y = np_pt1_y + pt1_y


        np_pt2_x = np_pt2_x + pt1_x
        np_pt2_y = np_pt2_y + pt1_y
        Debug.Print("got translated coordinates: " & np_pt1_x & "," & np_pt1_y & vbTab & np_pt2_x & "," & np_pt2_y)
        Dim TopLeft(2, 1) As Object
        TopLeft(0, 0) = np_pt1_x
        TopLeft(1, 0) = np_pt1_y
        TopLeft(2, 0) = 0


        TopLeft(0, 1) = np_pt2_x
        TopLeft(1, 1) = np_pt2_y
        TopLeft(2, 1) = 0
        ' Trivial dialogs and interactive DRC are switched off around the move and switched back
        ' on afterwards.
        app.Gui.SuppressTrivialDialogs = True
        doc.EditorControl.InteractiveDRC = False
        'Move Vias
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = np_pt1_x
            v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = np_pt1_y
            v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = np_pt2_x
            v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = np_pt2_y
            doc.TransactionEnd(True)
        End If
        doc.EditorControl.InteractiveDRC = True
        app.Gui.SuppressTrivialDialogs = False
        Debug.Print("done with evaluate_pins_and_vias")
exit_sub:
        doc.CurrentUnit = saved_unit
        Me.Close()
    End Sub
    ''' <summary>
    ''' Moves the selected via so it lines up straight with the selected pin along the part's own
    ''' axes. All the part's pins are taken relative to the part origin and rotated by minus the
    ''' part orientation, so the part is treated as unrotated. Their bounding box splits the plane
    ''' into nine zones, and the via's zone decides whether its x, its y or neither is snapped to
    ''' the pin. The result is rotated back and the via moved in one transaction.
    ''' </summary>
    Sub evaluate_single_pin_single_via()
        'This routine aligns a single pin with a single via.
        Dim saved_unit As Integer
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim part As MGCPCB.Component
        Dim comp_r_rot, t_d1 As Double
        Dim comp_pos As MGCPCB.Pin
        Dim pin_pt, comp_cp, pin_2_comp_cp_translation, pin_m_pt As d_pt
        Dim new_pt(1) As Double
        Dim pt_list As New List(Of d_pt)
        Dim pt As d_pt
        Dim max_x, max_y, min_x, min_y As Double
        Dim zone As Integer
        Dim vias As MGCPCB.Vias
        Dim via, via1 As MGCPCB.Via
        Dim pad As MGCPCB.Pad
        Dim via_pt As d_pt
        Dim l_dist, s_dist, dist, p, d1, d2 As Double
        Dim p1, p2 As Integer
        Dim ft_side, side As String
        Debug.Print(" in evaluate_single_pin_single_via")
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' Only the first selected pin and its part are used.
        For Each pin In pins
            comp_pos = pin
            part = pin.Component
            Exit For
        Next pin
        comp_r_rot = part.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
        ' Both branches yield the negated orientation; t_d1 undoes the part's rotation.
        If comp_r_rot = 0 Then
            t_d1 = 0
        Else
            t_d1 = -comp_r_rot
        End If
        Debug.Print("comp_n_rot is " & t_d1)

        comp_cp = New d_pt(part.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), part.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        pins = part.Pins("*")
        pt_list.Clear()
        For Each pin In pins
            pin_pt = New d_pt(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp_cp.x, pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp_cp.y)
            'rotate to zero degrees from component center point to zero degrees at the origin for testing.
            new_pt = get_rotated_coordinate(pin_pt.x, pin_pt.y, t_d1)
            pin_pt.x = new_pt(0)
            pin_pt.y = new_pt(1)
            ' pin_m_pt keeps the selected pin's rotated position, found by matching names among
            ' the part's pins.
            If pin.Name = comp_pos.Name Then pin_m_pt = pin_pt
            pt_list.Add(pin_pt)
        Next pin
        'get the extrema of all of the pin points after rotating all of the points by t_d1 degrees.
        min_x = 10000000000.0
        min_y = 10000000000.0
        max_x = -1000000000000000.0
        max_y = -1000000000000000.0
        For Each pin_pt In pt_list
            If pin_pt.x < min_x Then
                min_x = pin_pt.x
            End If
            If pin_pt.x > max_x Then
                max_x = pin_pt.x
            End If
            If pin_pt.y < min_y Then
                min_y = pin_pt.y
            End If
            If pin_pt.y > max_y Then
                max_y = pin_pt.y
            End If


        Next pin_pt
        'next, get the rotated via coordinate from the component center point.
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each via In vias
            via1 = via
            Exit For
        Next via
        ' The first selected via is taken and put in the same part-relative, unrotated frame as
        ' the pins.
        via_pt = New d_pt(via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - part.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - part.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        'rotate the via_pt by t_d1 degrees.
        new_pt = get_rotated_coordinate(via_pt.x, via_pt.y, t_d1)
        via_pt.x = new_pt(0)
        via_pt.y = new_pt(1)
        'determine which zone the via is in.
        If via_pt.x < min_x Then
            'zones 3 ,4 ,5
            If via_pt.y > max_y Then
                zone = 3
                GoTo zone_set
            End If
            If via_pt.y < min_y Then
                zone = 5
                GoTo zone_set
            End If
            zone = 4
            GoTo zone_set
        End If
        If via_pt.x > max_x Then
            'zones 1, 7, 8
            If via_pt.y > max_y Then
                zone = 1
                GoTo zone_set
            End If
            If via_pt.y < min_y Then
                zone = 7
                GoTo zone_set
            End If
            zone = 8
            GoTo zone_set
        End If
        If via_pt.y > max_y And via_pt.x >= min_x And via_pt.x <= max_x Then
            zone = 2
            GoTo zone_set
        End If

        If via_pt.y < min_y And via_pt.x >= min_x And via_pt.x <= max_x Then
            zone = 6
            GoTo zone_set
        End If
        If via_pt.y >= min_y And via_pt.y <= max_y And via_pt.x >= min_x And via_pt.x <= max_x Then
            zone = 9
            GoTo zone_set
        End If

' Zone map around the pin box: 3, 2, 1 across the top from left to right; 4, 9, 8 across the
' middle; 5, 6, 7 across the bottom. A point exactly on the box edge counts as inside that x or y
' range, so it falls in 2, 4, 6, 8 or 9, never in a corner zone.
zone_set:
        Debug.Print("the via is in zone " & zone)
        ' Side zones take one coordinate from the pin: 2 and 6 take its x, 4 and 8 its y. Corner
        ' zones keep the coordinate with the larger offset and take the other from the pin.
        ' Example: with the pin at (50,0) and the box up to (100,20), a via at (300,40) is in zone
        ' 1; d1 = 250 > d2 = 40, so y becomes 0 and the via lands at (300,0). Zone 9 leaves the
        ' via unchanged.
        Select Case zone
            Case 1
                d1 = Math.Abs(via_pt.x - pin_m_pt.x)
                d2 = Math.Abs(via_pt.y - pin_m_pt.y)
                If d1 > d2 Then 'set y to pin_m_pt.y
                    via_pt.y = pin_m_pt.y
                Else 'set x to pin_m_pt.x
                    via_pt.x = pin_m_pt.x
                End If
            Case 2
                via_pt.x = pin_m_pt.x
            Case 3
                d1 = Math.Abs(via_pt.x - pin_m_pt.x)
                d2 = Math.Abs(via_pt.y - pin_m_pt.y)
                If d1 > d2 Then 'set y to pin_m_pt.y
                    via_pt.y = pin_m_pt.y
                Else 'set x to pin_m_pt.x
                    via_pt.x = pin_m_pt.x
                End If
            Case 4
                via_pt.y = pin_m_pt.y
            Case 5
                d1 = Math.Abs(via_pt.x - pin_m_pt.x)
                d2 = Math.Abs(via_pt.y - pin_m_pt.y)
                If d1 > d2 Then 'set y to pin_m_pt.y
                    via_pt.y = pin_m_pt.y
                Else 'set x to pin_m_pt.x
                    via_pt.x = pin_m_pt.x
                End If
            Case 6
                via_pt.x = pin_m_pt.x
            Case 7
                d1 = Math.Abs(via_pt.x - pin_m_pt.x)
                d2 = Math.Abs(via_pt.y - pin_m_pt.y)
                If d1 > d2 Then 'set y to pin_m_pt.y
                    via_pt.y = pin_m_pt.y
                Else 'set x to pin_m_pt.x
                    via_pt.x = pin_m_pt.x
                End If
            Case 8
                via_pt.y = pin_m_pt.y
            Case 9
                'do nothing
        End Select
        'rotate the new via_pt -t_d1 degrees.
        new_pt = get_rotated_coordinate(via_pt.x, via_pt.y, -t_d1)
        'move the via point back relative to the component center point.
        via_pt.x = new_pt(0) + part.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        via_pt.y = new_pt(1) + part.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        'move the via.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            via1.Move(via_pt.x, via_pt.y, MGCPCB.EPcbUnit.epcbUnitCurrent)
            doc.TransactionEnd(True)
        End If
        doc.CurrentUnit = saved_unit
    End Sub


    ''' <summary>
    ''' Picks the via alignment routine. A locked via in the selection is kept fixed by the
    ''' _with_lock routines. Without one, evaluate_two_vias moves both vias, and evaluate_many_vias
    ''' first locks one of them. Exactly two vias use the pair routines; any other count uses the
    ''' many-via ones.
    ''' </summary>
    Sub evaluate_vias()
        'The purpose of this subroutine is to move vias so that they are all at the same x or y coordinates so that DIP straight traces can be added to form differential pairs.


        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim anc_via As Boolean = False
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' A single locked via anywhere in the selection is enough to choose the locked routines.
        For Each via In vias
            If via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                anc_via = True
            End If
        Next via
        If anc_via = True Then
            If vias.Count = 2 Then
                evaluate_two_vias_with_lock()
            Else
                evaluate_many_vias_with_lock()
            End If
        Else
            If vias.Count = 2 Then
                evaluate_two_vias()
            Else
                evaluate_many_vias()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Lines up two unlocked vias on the nearest 45-degree axis through their midpoint. Their edges
    ''' end up apart by the clearance rule, or by their present gap when that exceeds twice the
    ''' rule. Both vias move, and their midpoint stays where it was.
    ''' </summary>
    Sub evaluate_two_vias()

        Dim saved_unit As Integer
        Dim x1, x2 As Object
        Dim r1 As Long
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Dim vias As MGCPCB.Vias
        Dim via, v1, v2 As MGCPCB.Via
        Dim p As Integer
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        p = 0
        For Each via In vias
            If p = 0 Then
                v1 = via
                ' x1 and x2 are Object copies of the vias, and r1 is the first via's start layer;
                ' both are passed to GetClearanceRule, r1 for both layer arguments.
                x1 = via
                r1 = via.StartLayer
            End If
            If p = 1 Then
                v2 = via
                x2 = via
            End If
            p = p + 1
        Next via

        Dim x As Double
        x = doc.Clearance.GetClearanceRule(x1, x2, r1, r1, MGCPCB.EPcbUnit.epcbUnitCurrent)

        Dim pad_x1, pad_x2 As Double
        pad_x1 = v1.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - v1.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_x2 = v2.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - v2.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)

        Dim d As Double
        d = get_distance_between_points(v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        ' d is the edge-to-edge gap: center distance minus half of each via's x extent.
        d = d - (pad_x1 / 2) - (pad_x2 / 2)
        Debug.Print("d is " & d & " and 2vs is " & 2 * x)
        ' A gap already wider than twice the rule is kept as the spacing; otherwise the rule value
        ' is used.
        If d > (2 * x) Then
            x = d
        End If
        'everything is ready to run the algorythm
        Dim g As Double
        g = get_angle(v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        ' g is snapped to the nearest multiple of 45: 47 becomes 45 and 200 becomes 180.
        ' Math.Round rounds halves to even, so 22.5 gives 0 and 67.5 gives 90. The snapped angle
        ' is then turned half a turn for v1, and turned back again before v2.
        g = (Math.Round(g / 45, 0)) * 45
        If g > 180 Then
            g = g - 180
        Else
            g = g + 180

        End If
        Dim ptx, pty, pbx, pby, px, py As Double
        Dim pt_ary(1) As Double
        px = (v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) + v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
        py = (v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) + v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2

        ' Each via's center is set half the spacing plus half its own width from the midpoint.
        ' Example: widths 20, rule 8, centers 100.5 apart give a gap of 80.5 > 16, so the spacing
        ' is 80.5. Each via then sits 50.25 from the midpoint, keeping the centers 100.5 apart but
        ' on the snapped axis.
        ptx = x / 2 + pad_x1 / 2
        pty = 0
        pt_ary = get_rotated_coordinate(ptx, pty, g)
        ptx = pt_ary(0)
        pty = pt_ary(1)
        ptx = ptx + px
        pty = pty + py
        If g > 180 Then
            g = g - 180
        Else
            g = g + 180

        End If


        pbx = x / 2 + pad_x2 / 2
        pby = 0
        pt_ary = get_rotated_coordinate(pbx, pby, g)
        pbx = pt_ary(0)
        pby = pt_ary(1)
        pbx = pbx + px
        pby = pby + py
        ' Any exception raised while setting positions is reported as a DRC violation; the unit is
        ' restored either way.
        Try

            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = ptx
                v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = pty
                v2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = pbx
                v2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = pby
                doc.TransactionEnd(True)
            End If
        Catch
            MsgBox("DRC Violation.  Please adjust and try again.")
        End Try
        doc.CurrentUnit = saved_unit
    End Sub
    ''' <summary>
    ''' Picks one via to act as the fixed reference and snaps its direction from the center of the
    ''' selection's bounding box to the nearest 45 degrees, at the same distance. It then locks that
    ''' via and hands the whole selection to evaluate_many_vias_with_lock to line the rest up
    ''' against it.
    ''' </summary>
    Sub evaluate_many_vias()
        'The purpose of this sub is to manually select the via to be moved.
        Dim vias As MGCPCB.Vias
        Dim via, v1, v2 As MGCPCB.Via
        Dim efx As Integer
        Dim saved_unit As Integer
        Dim g As Double
        Dim pt_x, pt_y As Double
        Dim px_min, px_max, py_min, py_max, p_w, p_l, b As Double
        Dim pt_ary(1) As Double
        Dim mv_via, fv As MGCPCB.Via

        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        px_max = -1000000000000
        py_max = px_max
        px_min = 1000000000000
        py_min = 1000000000000
        ' mv_via ends as the via with the smallest x and fv as the one with the smallest y; strict
        ' comparisons keep the earliest one on ties.
        For Each via In vias
            If via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) < px_min Then
                px_min = via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                mv_via = via
            End If
            If via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) > px_max Then
                px_max = via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            End If
            If via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) < py_min Then
                py_min = via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                fv = via
            End If
            If via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) > py_max Then
                py_max = via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            End If
        Next via
        pt_x = (px_max + px_min) / 2
        pt_y = (py_max + py_min) / 2
        p_w = px_max - px_min
        p_l = py_max - py_min
        ' A box less than a quarter as wide as it is tall, such as 10 by 100, is a vertical
        ' column, so the lowest via is used instead of the leftmost. With zero height, the Double
        ' division gives infinity or NaN, the test fails, and the leftmost via stays.
        If p_w / p_l < 0.25 Then
            mv_via = fv
        End If
        g = get_angle(pt_x, pt_y, mv_via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), mv_via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        'fix g
        g = (Math.Round(g / 45, 0)) * 45
        ' b keeps the mover's distance from the box center; only its direction is snapped. p_w and
        ' p_l are reused from here on as the new x and y.
        b = get_distance_between_points(pt_x, pt_y, mv_via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), mv_via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        p_w = b
        p_l = 0
        pt_ary = get_rotated_coordinate(p_w, p_l, g)
        p_w = pt_ary(0)
        p_l = pt_ary(1)
        p_w = p_w + pt_x
        p_l = p_l + pt_y

        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                mv_via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = p_w
                mv_via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = p_l
                doc.TransactionEnd(True)
            End If
        Catch
            MsgBox("DRC Violation.  Please adjust and try again.")

        End Try
        ' Locking makes this via the one evaluate_many_vias_with_lock keeps fixed, and reselecting
        ' every via lets that routine read the same set from the selection.
        mv_via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked
        For Each via In vias
            via.Selected = True
        Next via
        evaluate_many_vias_with_lock()

        doc.CurrentUnit = saved_unit

    End Sub
    ''' <summary>
    ''' Moves the unlocked selected via next to the locked one, which stays put. It uses the same
    ''' gap rule as evaluate_two_vias and places the via on the nearest 45-degree line from the
    ''' locked via. With several unlocked vias, the last one in the selection is moved.
    ''' </summary>
    Sub evaluate_two_vias_with_lock()
        Dim v1 As Long
        Dim x_sel, x_mov As Object
        Dim via, v_sel, v_mov As MGCPCB.Via
        Dim saved_unit As Integer
        Dim g As Double
        Dim pt_ary(1) As Double
        Dim vsx, vsy, vsd, pvx, pvy, pvd As Double

        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        Dim sel_vias As MGCPCB.Vias
        sel_vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each via In sel_vias
            If via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                v_sel = via
                x_sel = via
            Else
                v_mov = via
                x_mov = via
            End If
        Next via
        Dim x_clearance, x1, x2 As Double
        ' x_sel and x_mov are Object references to the two vias; v1 is passed as it stands for
        ' both layer arguments.
        x_clearance = doc.Clearance.GetClearanceRule(x_sel, x_mov, v1, v1, MGCPCB.EPcbUnit.epcbUnitCurrent)

        x1 = v_sel.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - v_sel.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = v_mov.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - v_mov.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)


        Dim d As Double
        d = get_distance_between_points(v_sel.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v_sel.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), v_mov.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v_mov.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        d = d - (x1 / 2) - (x2 / 2)

        'at this point, d is the desired distance from the anchor via to the target via.
        If d > (2 * x_clearance) Then x_clearance = d
        ' vsd and vsx end up holding the new x and y despite their names. The distance from the
        ' locked center is the mover's full width plus the spacing: widths 20, rule 8 and a
        ' current gap of 5 give 20 + 8 = 28 mils.
        g = get_angle(v_sel.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v_sel.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), v_mov.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v_mov.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
        g = (Math.Round(g / 45, 0)) * 45
        vsd = x2 / 2 + x_clearance + x2 / 2
        vsx = 0
        pt_ary = get_rotated_coordinate(vsd, vsx, g)
        vsd = pt_ary(0)
        vsx = pt_ary(1)
        vsd = vsd + v_sel.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        vsx = vsx + v_sel.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        Try


            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                v_mov.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = vsd
                v_mov.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = vsx

                doc.TransactionEnd(True)
            End If
        Catch
            MsgBox("DRC Violation.  Please adjust and try again.")
        End Try
        doc.CurrentUnit = saved_unit

    End Sub
    ''' <summary>
    ''' Keeps the single locked via fixed and moves every other selected via onto the nearest
    ''' 45-degree line from it. Each via ends its full width plus the spacing away, where the
    ''' spacing is the clearance rule, or the current gap if that exceeds twice the rule. More than
    ''' one locked via aborts.
    ''' </summary>
    Sub evaluate_many_vias_with_lock()
        'The purpose of this sub is to move each unlocked selected via next to the locked via.
        Dim vias As MGCPCB.Vias
        Dim via, v1, v2, v4, fv As MGCPCB.Via
        Dim efx, p As Integer
        Dim saved_unit As Integer
        Dim g As Double
        Dim pt_x, pt_y, v3, v2_x, v2_y, d As Double
        Dim px_min, px_max, py_min, py_max, p_w, p_l, b As Double
        Dim pt_ary(1) As Double
        Dim mv_via, fv_via, mv_via2 As MGCPCB.Via

        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        p = 0
        For Each via In vias
            If via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                v1 = via
                p = p + 1

            End If
        Next via
        If p > 1 Then
            MsgBox("You have selected more than one locked via. Aborting.")
            GoTo exit_sub
        End If
        v2_x = v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        v2_y = v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        'v2_x and v2_y are the coordinates of the locked via.
        'now get the driving via.

        For Each via In vias
            ' Vias are compared by UniqueId so the locked via itself is skipped. Each mover gets
            ' its own transaction, so a failure on one is reported and the loop goes on with the
            ' next.
            If Not via.UniqueId = v1.UniqueId Then
                v4 = via 'set v4 to be the driving via
                v3 = doc.Clearance.GetClearanceRule(v1, v4, efx, efx, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Dim pt_clear As Double
                Dim pad_x1, pad_x2 As Double
                pad_x1 = v1.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - v1.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                pad_x2 = v4.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - v4.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)

                d = get_distance_between_points(v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), v4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                d = d - (pad_x1 / 2) - (pad_x2 / 2)
                If d > (2 * v3) Then
                    v3 = d
                End If

                'everything is ready to run the algorythm
                g = get_angle(v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), v4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), v4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                ' The angle runs from the locked via to this via, so each via stays on its own
                ' side, snapped to the nearest multiple of 45 degrees.
                g = (Math.Round(g / 45, 0)) * 45
                v2_x = pad_x2 / 2 + v3 + pad_x2 / 2
                v2_y = 0
                pt_ary = get_rotated_coordinate(v2_x, v2_y, g)
                v2_x = pt_ary(0)
                v2_y = pt_ary(1)
                v2_x = v2_x + v1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                v2_y = v2_y + v1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

                Try


                    If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                        v4.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = v2_x
                        v4.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = v2_y
                        doc.TransactionEnd(True)
                    End If
                Catch
                    MsgBox("DRC Violation.  Please adjust and try again.")
                End Try

            End If
        Next via
        doc.CurrentUnit = saved_unit
exit_sub:
    End Sub
    ''' <summary>
    ''' If the pad has any circular geometry, the work passes to fill_round_pad_with_vias. Otherwise
    ''' a grid of vias, as many columns and rows as fit with 10 mils between them, is spread evenly
    ''' over the pad. The grid is rotated to the pin's orientation and placed on the pin's net.
    ''' </summary>
    Sub fill_pad_with_vias()
        'This sub fills the associated pad to the single selected pin with vias using the vias of the selected pin's net's netclass.
        'It creates an array of the rows and columns representing the centerpoints of each via and later translates that array so that it is centered on the pad.
        Dim x2 As Double
        Dim vias As MGCPCB.Vias
        Dim via, v1, v2 As MGCPCB.Via
        Dim vp1, vp2, vp As MGCPCB.Padstack
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim w, space, x, y, pad_x, pad_y, pad_h, pad_w, v_x, v_y, vd, px, py As Double
        Dim l, c, r, p, q As Integer
        Dim ext As MGCPCB.Extrema
        Dim net1 As MGCPCB.Net
        Dim nc As MGCPCB.NetClass
        Dim r_pt As Double()
        Dim saved_unit As Integer
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' The empty loop leaves pin holding the last selected pin; evaluate_pins only calls this
        ' with one pin selected.
        For Each pin In pins
        Next pin
        vp = pin.OriginalPadstack
        ' Pads of the pin's original padstack are read from index 0; the first circular geometry
        ' found on any of them switches to the round-pad routine.
        pads = vp(0)
        For Each pad In pads
            Dim geoms As MGCPCB.Geometries
            Dim geom As MGCPCB.Geometry

            geoms = pad.Geometries
            For Each geom In geoms
                If geom.IsCircle Then
                    fill_round_pad_with_vias()
                    GoTo exit_sub
                End If
            Next

        Next pad

        ' pad is the last pad from the loop above, and its extents give the pad size pad_x by
        ' pad_y.
        ext = pad.Extrema
        pad_x = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Debug.Print("Original padstack x and y are " & pad_x & "," & pad_y)

        net1 = pin.Net
        nc = net1.NetClass
        Debug.Print("netclass name is " & nc.Name)
        ' The via padstack comes from the pin net's netclass for layers 1 through LayerCount, and
        ' its pad on the pin's layer gives the via diameter v_x.
        vp = nc.ViaPadstackToUse(1, doc.LayerCount, "(Master)")
        pads = vp(pin.Layer)
        For Each pad In pads
        Next pad
        ext = pad.Extrema
        v_x = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Debug.Print("via diameter is " & v_x)
        'space is the space between vias
        space = 10

        ' A pad that cannot hold two vias plus one space in either direction gets none.
        If pad_x <= (2 * v_x + space) And pad_y <= (2 * v_x + space) Then
            Debug.Print("closing out")
            GoTo exit_sub
        End If
        'first determine how many columns can be placed
        x = 0
        c = 0
        ' c becomes the largest n with n*v_x + (n-1)*space <= pad_x, and at least 1. Example: with
        ' pad 100, via 20 and space 10, 2 vias need 50, 3 need 80 and 4 need 110, so c = 3. The
        ' outer Do runs once, because the inner loop leaves x above pad_x. Rows are counted the
        ' same way.
        Do While pad_x >= x
            x = v_x
            c = 1
            x = v_x + space + v_x
            If x > pad_x Then
                Exit Do
            End If
            c = 2
            For p = 1 To 10000
                x = x + v_x + space
                If x > pad_x Then Exit For
                c = c + 1
            Next
            Debug.Print("x is " & pad_x & " and w is " & x)
        Loop
        'now determine how many rows can be placed.
        y = 0
        r = 0
        Do While pad_y >= y
            y = v_x
            r = 1
            y = v_x + space + v_x
            If y > pad_y Then
                Exit Do
            End If
            r = 2
            For p = 1 To 10000
                y = y + v_x + space
                If y > pad_y Then Exit For
                r = r + 1
            Next
        Loop
        Debug.Print(c & " columns and " & r & " rows will fit in this pad")
        'place the vias in each of the available spaces.
        'now determine which pads should be filled.
        Dim ppx, ppy As Double
        ' ppx spreads the leftover width evenly between columns: (100 - 3*20) / 2 = 20. With one
        ' column, the Double division by zero gives infinity. ppx is only added after that single
        ' column is placed, and dd restarts each row, while dd = 0 below centers the column.
        ppx = (pad_x - (v_x * c)) / (c - 1)
        ppy = (pad_y - (v_x * r)) / (r - 1)
        Dim ary(c * r, 1) As Object
        Dim dd, yy As Double

        ' The first via in each row sits half a via inside the pad edge, at -40 in the example,
        ' then steps by v_x + ppx to 0 and 40, so the outer vias touch the pad edges.
        dd = -(pad_x / 2) + v_x / 2
        If c = 1 Then dd = 0
        yy = -(pad_y / 2) + v_x / 2
        If r = 1 Then yy = 0
        l = 0
        For p = 0 To r - 1
            For q = 0 To c - 1
                ary(l, 0) = dd
                ary(l, 1) = yy
                Debug.Print("adding " & ary(l, 0) & "," & ary(l, 1) & " to ary")
                l = l + 1
                dd = dd + v_x + ppx

            Next
            dd = -(pad_x / 2) + v_x / 2
            yy = yy + v_x + ppy

        Next
        'place the vias at the correct place

        For p = 0 To UBound(ary)
            ' Grid offsets are rotated by the pin orientation, then shifted by the pin position,
            ' so the grid follows the pad on the board.
            r_pt = get_rotated_coordinate(ary(p, 0), ary(p, 1), pin.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees))
            ary(p, 0) = r_pt(0)
            ary(p, 1) = r_pt(1)

        Next

        For p = 0 To UBound(ary)
            ary(p, 0) = ary(p, 0) + pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ary(p, 1) = ary(p, 1) + pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        Next

        For p = 0 To UBound(ary)
            ' Each via is placed in its own transaction on the pin's net with the netclass via
            ' padstack.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                doc.PutVia(ary(p, 0), ary(p, 1), vp, pin.Net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                doc.TransactionEnd(True)
            End If
        Next
        gui.ProcessCommand("Undo", True)
        doc.CurrentUnit = saved_unit

exit_sub:
        Me.Close()

    End Sub
    ''' <summary>
    ''' Places a ring of eight vias around the selected pin, one every 45 degrees from 0 to 315, at
    ''' a radius halfway between the hole edge and the pad edge. A surface-mount pin counts as
    ''' having no hole. If the via is wider than the pad, nothing is placed.
    ''' </summary>
    Sub fill_round_pad_with_vias()
        'The purpose of this subroutine is to fill rows of vias in a pad that is round.

        Dim v_pads As MGCPCB.Padstack
        Dim pin As MGCPCB.Pin
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim x, y2, y, px, py, pd, vx, vy, pad_x, pad_y As Double
        Dim a As Integer
        Dim ext As MGCPCB.Extrema
        Dim net1 As MGCPCB.Net
        Dim nc As MGCPCB.NetClass
        Dim r_pt() As Double
        Dim saved_unit As Integer
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' As in fill_pad_with_vias, the empty loop leaves pin holding the last selected pin.
        For Each pin In pins
        Next pin
        px = pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        py = pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        If pin.IsSMD Then
            pd = 0
        Else
            Dim holes As MGCPCB.Holes
            Dim hole As MGCPCB.Hole
            holes = pin.Holes
            ' With several holes, the last one's value is kept as pd.
            For Each hole In holes
                pd = hole(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Next hole
        End If


        v_pads = pin.OriginalPadstack
        pads = v_pads(0)
        For Each pad In pads
        Next pad
        ext = pad.Extrema
        pad_x = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        net1 = pin.Net
        nc = net1.NetClass
        v_pads = nc.ViaPadstackToUse(1, doc.LayerCount, "(Master)")
        ' The via pad is read on the pin's component layer.
        pads = v_pads(pin.Component.Layer)
        For Each pad In pads
        Next pad
        ext = pad.Extrema
        vx = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        If vx > pad_x Then
            GoTo exit_sub
        End If
        'may be able to place one or more rows
        y = (((pad_x / 2 - pd / 2) / 2) + (pd / 2))

        ' y, computed above, is the ring radius: with a 100-mil pad and a 40-mil hole, ((50 - 20)
        ' / 2) + 20 = 35. Step 45 up to 355 gives 0, 45 and so on to 315, eight positions, each
        ' placed in its own transaction.
        For a = 0 To 355 Step 45
            r_pt = get_rotated_coordinate(y, 0, a)
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                doc.PutVia(r_pt(0) + px, r_pt(1) + py, v_pads, pin.Net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                doc.TransactionEnd(True)
            End If

        Next
        doc.CurrentUnit = saved_unit
exit_sub:
        Me.Close()

    End Sub
    ''' <summary>
    ''' Rings each selected mounting hole with eight vias, the same way fill_round_pad_with_vias
    ''' rings a pin, using the hole's own net and the via padstack from its netclass. Holes are
    ''' handled in selection order. A via wider than a hole's pad jumps to exit_sub, so later holes
    ''' are not processed.
    ''' </summary>
    Sub fill_mounting_hole_with_vias()
        Dim v_pads As MGCPCB.Padstack
        Dim pin As MGCPCB.Pin
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim mhs As MGCPCB.MountingHoles
        Dim mh As MGCPCB.MountingHole
        Dim x, y2, y, px, py, pd, vx, vy, pad_x, pad_y As Double
        Dim a As Integer
        Dim ext As MGCPCB.Extrema
        Dim nets As MGCPCB.Nets
        Dim net1 As MGCPCB.Net
        Dim nc As MGCPCB.NetClass
        Dim r_pt() As Double
        Dim saved_unit As Integer
        saved_unit = doc.CurrentUnit
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        mhs = doc.MountingHoles(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        For Each mh In mhs
            px = mh.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            py = mh.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Dim holes As MGCPCB.Holes
            Dim hole As MGCPCB.Hole
            holes = mh.Holes
            For Each hole In holes
                ' The last hole's value is kept as pd.
                pd = hole(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Next hole

            v_pads = mh.OriginalPadstack
            pads = v_pads(0)
            For Each pad In pads
            Next pad
            ext = pad.Extrema
            pad_x = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pad_y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            net1 = mh.Net
            nc = net1.NetClass
            Debug.Print("net is " & net1.Name)

            v_pads = nc.ViaPadstackToUse(1, doc.LayerCount, "(Master)")
            ' Via pads are read at index 1 here, where the pin routines index by a layer taken
            ' from the pin.
            pads = v_pads(1)
            For Each pad In pads
            Next pad
            ext = pad.Extrema
            vx = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Debug.Print("vd is " & vx & " and x is " & pad_x)
            If vx > pad_x Then
                GoTo exit_sub
            End If
            'may be able to place one or more rows
            y = (((pad_x / 2 - pd / 2) / 2) + (pd / 2))
            Debug.Print("d is " & y)
            For a = 0 To 355 Step 45
                r_pt = get_rotated_coordinate(y, 0, a)
                Debug.Print("for n of " & a & " trying to place a via at " & r_pt(0) + px & "," & r_pt(1) + py)
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    Debug.Print("trying to place a via at " & r_pt(0) + px & "," & r_pt(1) + py)
                    doc.PutVia(r_pt(0) + px, r_pt(1) + py, v_pads, net1, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    Debug.Print("was via placed?")
                    doc.TransactionEnd(True)
                End If

            Next 'a
        Next 'mh

        doc.CurrentUnit = saved_unit
exit_sub:

        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the program folder, and the setup file path built from it, in bin_path and
    ''' setup_path, then hides the form.
    ''' </summary>
    Sub do_setup()
        Dim ary As New ArrayList()

        bin_path = Application.StartupPath & "\"
        setup_path = bin_path & "setup_files\diff_pair_pad_exit_45.txt"
        Me.Visible = False
    End Sub


    ''' <summary>
    ''' Returns the angle from the given via (or, if that is missing or invalid, the given pin) to
    ''' the nearest end of any trace of its net on the active route layer. A valid via takes
    ''' precedence over the pin. If neither is valid, proceed is cleared and 0 returned. For a pin
    ''' whose net has no traces, the answer comes from get_ft_angle_pin instead.
    ''' </summary>
    Function get_open_connection_angle(ByVal via As MGCPCB.Via, ByVal pin As MGCPCB.Pin) As Double
        'this function returns the angle in degrees of the open connection on a via or pin.
        Dim v_fr As MGCPCB.FromTo
        Dim p_fr As MGCPCB.FromTo
        Dim v_frs As MGCPCB.FromTos
        Dim p_frs As MGCPCB.FromTos
        Dim via1 As MGCPCB.Via
        Dim oc_x, oc_y, odx As Integer
        Dim d As Integer
        Dim v_axs As MGCPCB.Traces
        Dim v_ax As MGCPCB.Trace
        Dim o_geom As MGCPCB.Geometry
        Dim dim_ary As Object
        Dim oc_dist, new_oc As Double
        Dim x1, y1, x2, y2 As Double
        Dim temp_ary As New ArrayList
        Dim oc_aryp(3) As Double
        Dim mep As Double

        Debug.Print("in get_open_connection_angle")

        If via Is Nothing Then
            Debug.Print("via is nothing")
        ElseIf via.IsValid Then
            Debug.Print("via is valid")
            GoTo via_section
        End If
        If pin Is Nothing Then
            Debug.Print("pin is nothing")
        ElseIf pin.IsValid Then
            Debug.Print("pin is valid")
            GoTo pin_section
        End If
        proceed = False
        Return 0


via_section:
        Debug.Print("in via_section")
        v_axs = via.Net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        temp_ary.Clear()
        For Each v_ax In v_axs
            If v_ax.Layer = app.Gui.ActiveRouteLayer Then
                o_geom = v_ax.Geometry
                ' The geometry array holds x in row 0 and y in row 1, one column per vertex, so
                ' the first and last columns are the trace ends.
                dim_ary = o_geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
                oc_aryp = New Double(3) {}
                oc_aryp(0) = dim_ary(0, 0)
                oc_aryp(1) = dim_ary(1, 0)
                oc_aryp(2) = dim_ary(0, UBound(dim_ary, 2))
                oc_aryp(3) = dim_ary(1, UBound(dim_ary, 2))
            End If
            temp_ary.Add(oc_aryp)
        Next
        ' mep starts at 1,000,000 current units so a real endpoint replaces it. odx and oc_x
        ' record which trace and which end (0 first, 1 last) is nearest.
        mep = 1000000
        x1 = via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        For d = 0 To temp_ary.Count - 1
            oc_aryp = temp_ary.Item(d)
            x2 = oc_aryp(0)
            y2 = oc_aryp(1)
            oc_dist = get_distance_between_points(x1, y1, x2, y2)
            If oc_dist < mep Then
                mep = oc_dist
                odx = d
                oc_x = 0
            End If
            x2 = oc_aryp(2)
            y2 = oc_aryp(3)
            oc_dist = get_distance_between_points(x1, y1, x2, y2)
            If oc_dist < mep Then
                mep = oc_dist
                odx = d
                oc_x = 1
            End If

        Next

        oc_aryp = temp_ary.Item(odx)

        If oc_x = 0 Then
            x2 = oc_aryp(0)
            y2 = oc_aryp(1)
        Else
            x2 = oc_aryp(2)
            y2 = oc_aryp(3)

        End If
        get_open_connection_angle = get_angle(x1, y1, x2, y2)
        GoTo exit_sub


pin_section:
        Debug.Print("in pin_section")
        v_axs = pin.Net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        temp_ary.Clear()
        For Each v_ax In v_axs
            If v_ax.Layer = app.Gui.ActiveRouteLayer Then
                o_geom = v_ax.Geometry
                dim_ary = o_geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
                oc_aryp = New Double(3) {}
                oc_aryp(0) = dim_ary(0, 0)
                oc_aryp(1) = dim_ary(1, 0)
                oc_aryp(2) = dim_ary(0, UBound(dim_ary, 2))
                oc_aryp(3) = dim_ary(1, UBound(dim_ary, 2))
            End If
            temp_ary.Add(oc_aryp)
        Next
        If temp_ary.Count = 0 Then
            get_open_connection_angle = get_ft_angle_pin(pin)
            Exit Function

        End If
        mep = 1000000
        x1 = pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        For d = 0 To temp_ary.Count - 1
            oc_aryp = temp_ary.Item(d)
            x2 = oc_aryp(0)
            y2 = oc_aryp(1)
            oc_dist = get_distance_between_points(x1, y1, x2, y2)
            If oc_dist < mep Then
                mep = oc_dist
                odx = d
                oc_x = 0
            End If
            x2 = oc_aryp(2)
            y2 = oc_aryp(3)
            oc_dist = get_distance_between_points(x1, y1, x2, y2)
            If oc_dist < mep Then
                mep = oc_dist
                odx = d
                oc_x = 1
            End If

        Next

        oc_aryp = temp_ary.Item(odx)

        If oc_x = 0 Then
            x2 = oc_aryp(0)
            y2 = oc_aryp(1)
        Else
            x2 = oc_aryp(2)
            y2 = oc_aryp(3)

        End If
        get_open_connection_angle = get_angle(x1, y1, x2, y2)
exit_sub:
    End Function
    ''' <summary>
    ''' Returns the angle along the selected unconnected from-to nearest the via, measured from the
    ''' end nearest the via toward the other end. From-tos of every net in the selection are
    ''' considered. Example: a from-to from (0,0) to (100,0) with the via at (2,1) gives the angle
    ''' from (0,0) to (100,0).
    ''' </summary>
    Function get_ft_angle_via(ByVal via As MGCPCB.Via) As Double
        Dim fr As MGCPCB.FromTo
        Dim frs As MGCPCB.FromTos
        Dim pin As MGCPCB.Pin
        Dim x1, y1, x2, y2, d1, d2 As Double
        Dim mep As Double
        Dim d, mepdx As Integer
        Dim pt_ary(3) As Double
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim using_pin As Boolean
        Dim net1 As MGCPCB.Net
        Dim temp_ary As New ArrayList
        Debug.Print("via position is " & Int(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)) & "," & Int(via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)))
        net1 = via.Net
        frs = doc.FromTos(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbFromToType.epcbFromToUnconnected)
        temp_ary.Clear()
        For Each fr In frs
            pt_ary = New Double(3) {}
            pt_ary(0) = fr.FromX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_ary(1) = fr.FromY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_ary(2) = fr.ToX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_ary(3) = fr.ToY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Debug.Print("fromto is at " & pt_ary(0) & "," & pt_ary(1) & " TO " & pt_ary(2) & "," & pt_ary(3))
            temp_ary.Add(pt_ary)
        Next

        mep = 100000000
        For d = 0 To temp_ary.Count - 1
            pt_ary = temp_ary.Item(d)
            d1 = get_distance_between_points(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(0), pt_ary(1))
            If d1 < mep Then
                mep = d1
                mepdx = d
            End If
            d2 = get_distance_between_points(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(2), pt_ary(3))
            If d2 < mep Then
                mep = d2
                mepdx = d
            End If

        Next d
        pt_ary = temp_ary.Item(mepdx)
        d1 = get_distance_between_points(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(0), pt_ary(1))
        d2 = get_distance_between_points(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(2), pt_ary(3))
        Debug.Print("d1 is " & d1 & "; d2 is " & d2)
        ' On a tie, d1 equals d2 and the else branch measures from the To end.
        If d1 < d2 Then
            get_ft_angle_via = get_angle(pt_ary(0), pt_ary(1), pt_ary(2), pt_ary(3))

        Else
            get_ft_angle_via = get_angle(pt_ary(2), pt_ary(3), pt_ary(0), pt_ary(1))

        End If
        Debug.Print("ang is " & get_ft_angle_via)
    End Function
    ''' <summary>
    ''' Works like get_ft_angle_via but for a pin. It first drops the selected unconnected from-tos
    ''' that belong to other nets, so only the pin's own net decides the angle.
    ''' </summary>
    Function get_ft_angle_pin(ByVal pin As MGCPCB.Pin) As Double

        Dim fr As MGCPCB.FromTo
        Dim frs As MGCPCB.FromTos
        Dim pin_x As MGCPCB.Pin
        Dim x1, y1, x2, y2, d1, d2 As Double
        Dim mep As Double
        Dim p, d, mepdx As Integer
        Dim pt_ary(3) As Double
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim using_pin As Boolean
        Dim net1 As MGCPCB.Net
        Dim temp_ary As New ArrayList

        net1 = pin.Net
        frs = doc.FromTos(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbFromToType.epcbFromToUnconnected)
        Try
            Debug.Print("there are " & frs.Count & " fromtos in the collection")
            ' Removal walks backward so removing an item does not shift the indexes still to be
            ' visited. Any exception is printed and the list is used as it stands.
            For p = (frs.Count - 1) To 0 Step -1
                fr = frs.Item(p)
                If Not fr Is Nothing Then
                    If Not fr.Net.Name = net1.Name Then
                        frs.Remove(p)
                    End If
                End If
            Next
            Debug.Print("there are now " & frs.Count & " fromtos in the collection")
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try
        temp_ary.Clear()
        For Each fr In frs
            pt_ary = New Double(3) {}
            pt_ary(0) = fr.FromX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_ary(1) = fr.FromY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_ary(2) = fr.ToX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pt_ary(3) = fr.ToY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Debug.Print("fromto is at " & pt_ary(0) & "," & pt_ary(1) & " TO " & pt_ary(2) & "," & pt_ary(3))
            temp_ary.Add(pt_ary)
        Next

        mep = 100000000
        For d = 0 To temp_ary.Count - 1
            pt_ary = temp_ary.Item(d)
            d1 = get_distance_between_points(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(0), pt_ary(1))
            If d1 < mep Then
                mep = d1
                mepdx = d
            End If
            d2 = get_distance_between_points(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(2), pt_ary(3))
            If d2 < mep Then
                mep = d2
                mepdx = d
            End If

        Next d
        pt_ary = temp_ary.Item(mepdx)
        d1 = get_distance_between_points(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(0), pt_ary(1))
        d2 = get_distance_between_points(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), pt_ary(2), pt_ary(3))
        Debug.Print("d1 is " & d1 & "; d2 is " & d2)
        If d1 < d2 Then
            get_ft_angle_pin = get_angle(pt_ary(0), pt_ary(1), pt_ary(2), pt_ary(3))

        Else
            get_ft_angle_pin = get_angle(pt_ary(2), pt_ary(3), pt_ary(0), pt_ary(1))

        End If
        Debug.Print("ang is " & get_ft_angle_pin)
    End Function
    ''' <summary>
    ''' Tells on which side of direction a1 the angle ft_a lies. It returns U when they are equal or
    ''' exactly opposite, and R when ft_a is less than a half turn below a1, wrapping at 360;
    ''' otherwise L. Examples: a1 = 90 with ft_a = 30 gives R, and with 150 gives L; a1 = 270 with
    ''' 200 gives R, and with 300 gives L. An a1 below 0, or of 360 or more, matches neither branch
    ''' and the function returns Nothing.
    ''' </summary>
    Function get_ft_side(ByVal a1 As Double, ByVal ft_a As Double) As String
        If a1 = ft_a Then
            get_ft_side = "U"
        Else
            If Math.Abs(a1 - ft_a) = 180 Then
                get_ft_side = "U"
            Else
                'this function determines which side of a1 the fromto angle is located on.
                Debug.Print(vbCrLf)
                Debug.Print("in get_ft_side, a1 is " & a1)
                Debug.Print("in get_ft_side, ft_a is " & ft_a)
                If a1 >= 0 And a1 <= 180 Then
                    Debug.Print("in a1 >= 0 And a1 <= 180")
                    If ft_a >= 0 And ft_a < a1 Then
                        get_ft_side = "R"
                    ElseIf ft_a > (a1 + 180) And ft_a < 360 Then
                        get_ft_side = "R"
                    Else
                        get_ft_side = "L"
                    End If
                ElseIf a1 > 180 And a1 < 360 Then
                    Debug.Print("in a1 > 180 And a1 < 360")
                    If ft_a < a1 And ft_a > (a1 - 180) Then
                        get_ft_side = "R"
                    Else
                        get_ft_side = "L"
                    End If
                End If
                Debug.Print("in get_ft_side, ft_side is " & get_ft_side)
                Debug.Print(vbCrLf)
            End If
        End If


    End Function
    Function get_points_set_via(ByVal via1 As MGCPCB.Via, ByVal via2 As MGCPCB.Via, ByVal a1 As Double, ByVal ft_side As String) As points_set
        'This function returns a points_set object array of length 2, ptary1() and ptary2(), which define the points required to make a solder mask cutout.
        'a1 is provided by the caller and specifies the angle counter-clockwise for the condition when the value zero is associated
        'with the destination for the rotate operation.
        'ft_side is also provided by the caller and specifies the to-from relationship to a1 which has been found to be true.
        'The point of origin is necessarilly the centerpoint of the via-to-via line segment.
        Dim retval As New points_set
        Dim p_ary1(2, 2), p_ary2(2, 2) As Object
        Dim net_width, clear_height As Double
        Dim via_x1, via_y1, via_x2, via_y2, comp_x, comp_y As Double
        Dim d_x, d_y, d_a3 As Double
        Dim nets As MGCPCB.Nets
        Dim net1 As MGCPCB.Net
        Dim nc As MGCPCB.NetClass
        Dim layer1, p As Integer
        Dim pt_ary(1) As Double

        'set the layer to the active routing layer
        layer1 = gui.ActiveRouteLayer
        'get the netclass of the via netclass
        net1 = via1.Net

        nc = net1.NetClass
        ' Trace width and spacing come from via1's netclass on the active route layer; for angles
        ' other than 0, 90, 180 and 270, the spacing is raised by 0.001.
        net_width = nc.TypicalTraceWidth(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
        'get the default clearance of the nets
        Select Case a1
            Case 0
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case Else
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) + 0.001
        End Select

        via_x1 = via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        via_y1 = via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        via_x2 = via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        via_y2 = via2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        Dim d_pp As Double
        d_pp = ((via_x2 - via_x1) ^ 2 + (via_y2 - via_y1) ^ 2) ^ 0.5
        d_x = (via_x2 + via_x1) / 2
        d_y = (via_y2 + via_y1) / 2
        Dim d_a2 As Double
        ' d_a2 is half of what remains of the via-to-via distance after one spacing and one trace
        ' width: vias 100 apart with spacing 8 and width 6 give 43. Locally the three points per
        ' side sit at x = 0, d_a2 and 1.5*d_a2 (negated for L). Point 0 has y = ±d_pp/2, and the
        ' others ±(spacing + width)/2: 0, 43, 64.5 and ±7 in the example.
        d_a2 = (d_pp - clear_height - net_width) / 2

        'determine d_a3 from a1
        Select Case a1
            Case Is >= 0, Is < 90
                d_a3 = 360 - (90 - a1)
            Case Is > 270, Is <= 360
                d_a3 = a1 - 90
        End Select


        'with the information given, now fill the points array.
        Select Case ft_side

            Case "L" 'down so * -1 all x values and keep all y values.
                p_ary1(0, 0) = 0
                p_ary1(1, 0) = -(d_pp / 2)
                p_ary1(2, 0) = 0

                p_ary1(0, 1) = -d_a2
                p_ary1(1, 1) = -(clear_height / 2) - net_width / 2
                p_ary1(2, 1) = 0

                p_ary1(0, 2) = -d_a2 - (d_a2 / 2)
                p_ary1(1, 2) = -(clear_height / 2) - net_width / 2
                p_ary1(2, 2) = 0

                p_ary2(0, 0) = 0
                p_ary2(1, 0) = (d_pp / 2)
                p_ary2(2, 0) = 0

                p_ary2(0, 1) = -d_a2
                p_ary2(1, 1) = (clear_height / 2) + net_width / 2
                p_ary2(2, 1) = 0

                p_ary2(0, 2) = -d_a2 - (d_a2 / 2)
                p_ary2(1, 2) = (clear_height / 2) + net_width / 2
                p_ary2(2, 2) = 0


            Case "R" 'up so keep all x values and keep all y values.
                p_ary1(0, 0) = 0
                p_ary1(1, 0) = -(d_pp / 2)
                p_ary1(2, 0) = 0

                p_ary1(0, 1) = d_a2
                p_ary1(1, 1) = -(clear_height / 2) - net_width / 2
                p_ary1(2, 1) = 0

                p_ary1(0, 2) = d_a2 + (d_a2 / 2)
                p_ary1(1, 2) = -(clear_height / 2) - net_width / 2
                p_ary1(2, 2) = 0

                p_ary2(0, 0) = 0
                p_ary2(1, 0) = (d_pp / 2)
                p_ary2(2, 0) = 0

                p_ary2(0, 1) = d_a2
                p_ary2(1, 1) = (clear_height / 2) + net_width / 2
                p_ary2(2, 1) = 0

                p_ary2(0, 2) = d_a2 + (d_a2 / 2)
                p_ary2(1, 2) = (clear_height / 2) + net_width / 2
                p_ary2(2, 2) = 0

        End Select

        'rotate the 2 sets of 3 points
        'but first bring it back to the origin
        'do it for all 3 points
        For p = 0 To 2
            ' Every point is rotated by d_a3 and moved to the via midpoint.
            pt_ary = get_rotated_coordinate(p_ary1(0, p), p_ary1(1, p), d_a3)
            p_ary1(0, p) = pt_ary(0) + d_x
            p_ary1(1, p) = pt_ary(1) + d_y
            pt_ary = get_rotated_coordinate(p_ary2(0, p), p_ary2(1, p), d_a3)
            p_ary2(0, p) = pt_ary(0) + d_x
            p_ary2(1, p) = pt_ary(1) + d_y
        Next p

        'set the first point.
        p_ary1(0, 0) = via1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p_ary1(1, 0) = via1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p_ary2(0, 0) = via2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p_ary2(1, 0) = via2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        'add the point arrays to the points_set object
        retval.ptary1 = p_ary1
        retval.ptary2 = p_ary2

        get_points_set_via = retval
    End Function
    ''' <summary>
    ''' Builds four points per pin for the channel between two pins, like get_points_set_via, but
    ''' also uses the pin's pad size. d_a2 is half of one spacing plus one trace width, d_a3 is half
    ''' the pin distance less d_a2, and the pad half-sizes shift the inner points. Points are built
    ''' around the origin, rotated by av2 and moved to the pin midpoint. Point 0 of each side is
    ''' then replaced by the pin center.
    ''' </summary>
    Function get_points_set_pin(ByVal pin1 As MGCPCB.Pin, ByVal pin2 As MGCPCB.Pin, ByVal a1 As Double, ByVal ft_side As String) As points_set
        'This function returns a points_set object array of length 2, ptary1() and ptary2(), which define the points required to make a solder mask cutout.
        'a1 is provided by the caller and specifies the angle counter-clockwise for the condition when the value zero is associated
        'with the destination for the rotate operation.
        'ft_side is also provided by the caller and specifies the to-from relationship to a1 which has been found to be true.
        'The point of origin is necessarilly the centerpoint of the pin-to-pin line segment.
        Dim retval As New points_set
        Dim p_ary1(2, 3), p_ary2(2, 3) As Object
        Dim net_width, clear_height As Double
        Dim x1, y1, x2, y2, comp_x, comp_y As Double
        Dim nets As MGCPCB.Nets
        Dim net1 As MGCPCB.Net
        Dim nc As MGCPCB.NetClass
        Dim layer1, p, q, sa, area As Integer
        Dim pt_ary(1), av1, av2, d_pp, d_x, d_y, d_a2, d_a3, zone, msa, pp As Double
        Dim p1, p2, p3, p4, applied_angle, d_a4, d_a5 As Double
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim pds As MGCPCB.Padstack
        Dim ext As MGCPCB.Extrema
        Dim geoms As MGCPCB.Geometries
        Dim d_geom As MGCPCB.Geometry
        Dim d_ary(,) As Object
        Dim pdims As New pin_dims


        'set the layer to the active routing layer
        layer1 = gui.ActiveRouteLayer
        'get the netclass of the pin1 netclass
        net1 = pin1.Net
        nc = net1.NetClass
        net_width = nc.TypicalTraceWidth(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
        'get the default clearance of the nets
        Select Case a1
            Case 0
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case Else
                clear_height = nc.Spacing(layer1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) + 0.001
        End Select

        'determine av1 and av2 from a1 and ft_side
        If ft_side = "L" Then
            Select Case a1
                Case Is >= 0, Is <= 90
                    av1 = a1 + 90
                    av2 = 360 - (90 - a1)
                Case Is >= 270, Is <= 360
                    av1 = a1 - 270
                    av2 = a1 - 90
            End Select
        ElseIf ft_side = "R" Then
            Select Case a1
                Case Is >= 0, Is <= 90
                    av1 = a1 + 270
                    av2 = 360 - (90 - a1)
                Case Is >= 270, Is <= 360
                    av1 = a1 - 90
                    av2 = a1 - 90
            End Select
        End If

        x1 = pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        d_pp = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ 0.5
        d_a2 = (clear_height + net_width) / 2
        d_x = (x1 + x2) / 2
        d_y = (y1 + y2) / 2
        d_a3 = (d_pp / 2) - d_a2

        'get the pad width and pad length of the selected pin.
        'end result is to know the offset distance from the center point of the pin to the side of the pin in 2 dimensions.
        'begin routine to get pin dimensions.

        pds = pin1.OriginalPadstack
        pads = pds(0)
        ' Only the pad on pin1's layer is measured; p1 to p4 become its width, height, half width
        ' and half height from get_pad_dims.
        For Each pad In pads
            If pad.Layer = pin1.Layer Then
                geoms = pad.Geometries
                For Each d_geom In geoms
                    d_ary = d_geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    msa = UBound(d_ary, 2)
                    For sa = 0 To msa Step 1
                        'at this point, the padstack layer is equal to the desired layer of the pad.
                    Next
                Next
                'at this point, the geometries of interest from pad are in the collection geoms.
                pdims = get_pad_dims(pad)
                p1 = pdims.p
                p2 = pdims.p1
                p3 = pdims.p2
                p4 = pdims.p3
            End If
        Next

        ' applied_angle is the rounded difference between av1 and the pin's orientation. When it
        ' is not a multiple of 180, such as 90, the pad lies turned a quarter, so width and
        ' height, and their halves, are swapped.
        applied_angle = Math.Round(Math.Abs(av1 - pin1.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)), 0)

        Select Case applied_angle
            Case 0
                'the pads need not be changed.
            Case Else
                If applied_angle Mod 180 <> 0 Then
                    'swap p1 with p2 and p3 with p4.
                    a1 = p1
                    p1 = p2
                    p2 = a1

                    a1 = p3
                    p3 = p4
                    p4 = a1
                End If
        End Select

        'at this point, p1 and p2 are the 2 dimensions of the pad(s) at the orientation of the pin1.
        'end result is to know the offset distance from the center point of the pin to the side of the pin in 2 dimensions.
        'end routine to get pin dimensions.

        d_a4 = d_a3 - p4
        ' Example: pins 100 apart with spacing 8 and width 6 give d_a2 = 7 and d_a3 = 43. A
        ' 30-by-20 pad (halves 15 and 10) then gives d_a4 = 33, d_a5 = 48 and pp = 5. Since d_a3
        ' cancels, pp is always half width minus half height.
        d_a5 = p3 + d_a4
        pp = d_a5 - d_a3

        ' L puts the points on the negative x side of the local frame and R on the positive side.
        ' Point 1 shares the pin's y of ±d_pp/2, points 2 and 3 sit at ±d_a2, and point 3 is d_a2
        ' farther out than point 2.
        Select Case ft_side

            Case "L"
                p_ary1(0, 0) = 0
                p_ary1(1, 0) = -(d_pp / 2)
                p_ary1(2, 0) = 0

                p_ary1(0, 1) = -pp
                p_ary1(1, 1) = -(d_pp / 2)
                p_ary1(2, 1) = 0

                p_ary1(0, 2) = -d_a5
                p_ary1(1, 2) = -d_a2
                p_ary1(2, 2) = 0

                p_ary1(0, 3) = -d_a5 - d_a2
                p_ary1(1, 3) = -d_a2
                p_ary1(2, 3) = 0

                p_ary2(0, 0) = 0
                p_ary2(1, 0) = d_pp / 2
                p_ary2(2, 0) = 0

                p_ary2(0, 1) = -pp
                p_ary2(1, 1) = d_pp / 2
                p_ary2(2, 1) = 0

                p_ary2(0, 2) = -d_a5
                p_ary2(1, 2) = d_a2
                p_ary2(2, 2) = 0

                p_ary2(0, 3) = -d_a5 - d_a2
                p_ary2(1, 3) = d_a2
                p_ary2(2, 3) = 0
            Case "R"
                p_ary1(0, 0) = 0
                p_ary1(1, 0) = -(d_pp / 2)
                p_ary1(2, 0) = 0

                p_ary1(0, 1) = pp
                p_ary1(1, 1) = -(d_pp / 2)
                p_ary1(2, 1) = 0

                p_ary1(0, 2) = d_a5
                p_ary1(1, 2) = -d_a2
                p_ary1(2, 2) = 0

                p_ary1(0, 3) = d_a5 + d_a2
                p_ary1(1, 3) = -d_a2
                p_ary1(2, 3) = 0

                p_ary2(0, 0) = 0
                p_ary2(1, 0) = d_pp / 2
                p_ary2(2, 0) = 0

                p_ary2(0, 1) = pp
                p_ary2(1, 1) = d_pp / 2
                p_ary2(2, 1) = 0

                p_ary2(0, 2) = d_a5
                p_ary2(1, 2) = d_a2
                p_ary2(2, 2) = 0

                p_ary2(0, 3) = d_a5 + d_a2
                p_ary2(1, 3) = d_a2
                p_ary2(2, 3) = 0
        End Select

        'rotate the 2 sets of points
        'but first bring it back to the origin

        For q = 0 To UBound(p_ary1, 2)
            ' Each point is rotated by av2 and moved to the pin midpoint; the upper bound of the
            ' second dimension is 3, so all four points are handled.
            pt_ary = get_rotated_coordinate(p_ary1(0, q), p_ary1(1, q), av2)
            p_ary1(0, q) = pt_ary(0) + d_x
            p_ary1(1, q) = pt_ary(1) + d_y
            pt_ary = get_rotated_coordinate(p_ary2(0, q), p_ary2(1, q), av2)
            p_ary2(0, q) = pt_ary(0) + d_x
            p_ary2(1, q) = pt_ary(1) + d_y
        Next
        'set the first point.
        p_ary1(0, 0) = pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p_ary1(1, 0) = pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p_ary2(0, 0) = pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p_ary2(1, 0) = pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        'add the point arrays to the points_set object
        retval.ptary1 = p_ary1
        retval.ptary2 = p_ary2

        get_points_set_pin = retval
    End Function
    ''' <summary>
    ''' Reads the pad's extents in the current unit: p is the width, p1 the height, and p2 and p3
    ''' their halves. Example: extents -15..15 by -10..10 give 30, 20, 15 and 10.
    ''' </summary>
    Function get_pad_dims(ByVal pad As MGCPCB.Pad) As pin_dims
        'returns the horizontal and vertical width of pad as an array containing 4 values, p0 - p3.
        Dim retval As New pin_dims
        Dim geoms As MGCPCB.Geometries
        Dim geom As MGCPCB.Geometry
        Dim ext As MGCPCB.Extrema
        Dim minx, miny, maxx, maxy As Double
        minx = 1000000000.0
        miny = 1000000000.0
        maxx = -10000000000.0
        maxy = -10000000000.0
        minx = pad.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        miny = pad.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        maxx = pad.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        maxy = pad.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        retval.p = maxx - minx
        retval.p1 = maxy - miny
        retval.p2 = retval.p / 2
        retval.p3 = retval.p1 / 2
        get_pad_dims = retval
        Exit Function


    End Function




    ''' <summary>
    ''' Closing the form is also how most tool routines here end after their one action.
    ''' </summary>
    Sub Cmd_quitClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Sub Cmd_align_vias_to_circlesClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Button handler; all the work, including the net check, is done in
    ''' add_vias_to_selected_circles.
    ''' </summary>
    Public Sub Cmd_add_vias_to_selected_circlesClick(sender As System.Object, e As System.EventArgs) Handles cmd_add_vias_to_selected_circles.Click
        add_vias_to_selected_circles()
    End Sub
End Class
