''' <summary>
''' Runs once when the form loads and never waits for user input: it checks a license, attaches to
''' the running PCB session through the MGCPCB automation interface, looks at what is currently
''' selected, and picks a routine by what it finds. Pins alone move one part so its pin lines up
''' with a pin on a fixed part. Pins with vias, or vias alone, move vias onto lines set by pins or
''' by a locked via. Single pads and mounting holes get vias placed inside them. Every routine reads
''' the selection again from the shared document object `doc` instead of taking arguments, and wraps
''' its edits in a document transaction. Angles come from `get_angle` in degrees, are often snapped
''' to multiples of 45, and offsets are built along the x axis and then turned by
''' `get_rotated_coordinate`.
''' </summary>
Public Class Main_Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order of steps matters. The license is checked before any session work. The registry
    ''' lookup and the connection both report through the shared `proceed` flag. `gui` must be set
    ''' before `go`, because the trace-geometry helpers read `gui.ActiveRouteLayer`. The form is
    ''' closed on every path, so the tool always exits after one pass.
    ''' </summary>
    Sub Main_FormLoad(ByVal sender As Object, e As EventArgs) Handles MyBase.Load

        If Not get_license() Then
            Me.Close()
            Return
        End If
        ' `proceed` is reset to True so that after the next call it reflects only what
        ' `get_id_and_mglaunch` found, not a value left over from earlier.
        proceed = True
        Call get_id_and_mglaunch()
        If Not proceed Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            Me.Close()
            Exit Sub
        End If

        Call MGCPCB_Connect()
        tagmotion = 1

        If Not proceed Then
            MsgBox("Unable to connect to the EXpedition session.")
            Me.Close()
        End If
        ' `pcb_running` is a shared flag that only the connection step can set. If no PCB document
        ' is open there is nothing to act on, so the form closes before any selection is read.
        If Not pcb_running Then
            Debug.Print("PCB not running")
            Me.Close()
            Exit Sub
        End If
        proceed = True

        ' `gui` is the application GUI object. `get_points_set_via`, `get_points_set_pin` and
        ' `fill_pad_with_vias` use it directly, so it has to be assigned here, before `go` runs.
        gui = app.Gui
        Debug.Print("go")
        Call go()

        ' This closes the form even when the chosen routine already called `Me.Close`. Routines
        ' that return without closing, such as `evaluate_single_pin_single_via` or a failed
        ' diameter lookup, still end the program here.
        Me.Close()

    End Sub
    ''' <summary>
    ''' Returns True only when all three checks pass: a license code is found on disk,
    ''' `CryptoLicense` reports it as `Valid` for the key passed in, and feature 1 is present. Each
    ''' failing step shows its own message and returns False, which makes the load handler close the
    ''' form.
    ''' </summary>
    Public Function get_license() As Boolean
        Dim au_key As String = "AAAGgAGpQmWsnYrl1+L2OASEIe60SklbC743p3zYHCGngN9SVVrUg9QULULwv8ckU1GmND4xDjwoHZovMqukwd25C7E3JNRWbtMfDx5N7UPB0CM9Wgg6GS9zXCTdmB3DrSh7YSQV2ObKIz2h2mCeHIq0Don8YoiNdq0qwTC79Wd5p0PLoTiuFP5NZuewu+Dm6/gv+NuuapidsFxB8sQk0CTUpoaCleCooISSk4fpILQTiPVh0eHMrNWhZix+vfKmgn8qNQB3ON1y8IPOoHyIuIH9UxyCRK5u7cZD/+hELr21ptxv0A67zrhe30EZBXlH8MOVxAPviUBDQq4//SLW/88CFZjBB6AEBIKZaOxS4HZ1FIb1sJKB4w+MSeDsVJnrsqrw3qVAnERrW/uMF+3BnF1F8PFm3FOk91EatbCvSg6KzI5u8FuJQJwVa0g+NH44OMtk4gaoQvjyJ+B8/Co+xKG6HWT6EKazFgjH1eHVDkiSvcagnk41r4Tnnq/vdCGenvAheG0DAAEAAQ=="
        Dim lic_code As String = ""
        Dim lic_dir As String
        ' The license file lives in a vendor folder under the per-user local application-data
        ' directory. If the folder or the file is missing, `lic_code` stays empty and the
        ' no-license message below is shown.
        lic_dir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObroRix"
        Dim pathAndFile As String
        Dim clic As LogicNP.CryptoLicensing.CryptoLicense
        If IO.Directory.Exists(lic_dir) Then
            pathAndFile = lic_dir & "\Obrorix_License.txt"
            If IO.File.Exists(pathAndFile) Then
                Dim licarr As New ArrayList
                licarr = read_file(pathAndFile)
                Dim j As Integer
                For j = 0 To licarr.Count - 1
                    Debug.Print(licarr(j))

                    ' A line counts only when it starts with "lic_code" followed by a tab, so
                    ' `InStr` must return 1. The value is the second tab-separated field. When
                    ' several lines match, the last one wins. A line that holds just "lic_code"
                    ' and a tab gives an empty code and is treated as no license.
                    If InStr(licarr(j), "lic_code" & vbTab) = 1 Then
                        Dim pts() As String
                        pts = Split(licarr(j), vbTab)
                        lic_code = pts(1)

                    End If
                Next
            End If
        End If

        If lic_code = "" Then
            MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.")
            Return False
        End If

        ' License validation code begins here...

        clic = New LogicNP.CryptoLicensing.CryptoLicense(lic_code, au_key)


        ' Only `Valid` falls through to the feature check. `Expired` gets its own message, and
        ' every other status gets a generic validation failure.
        Select Case clic.Status
            Case LogicNP.CryptoLicensing.LicenseStatus.Valid

            Case LogicNP.CryptoLicensing.LicenseStatus.Expired
                MessageBox.Show(Me, "Your license has expired.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                clic = Nothing
                Return False

            Case Else
                MessageBox.Show(Me, "License validation failed.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                clic = Nothing
                Return False

        End Select
        ' Passing the status check is not enough. The license must also include feature 1, or the
        ' tool refuses to run.
        If Not clic.IsFeaturePresentEx(1) Then
            MessageBox.Show(Me, "Your license does not include this feature.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            clic = Nothing
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Sends the current selection to a handler by counting selected pins and vias. The three If
    ''' tests are mutually exclusive, so at most one pin/via handler runs. The mounting-hole check
    ''' is independent, so a selection that holds both pins and mounting holes runs both handlers,
    ''' in that order.
    ''' </summary>
    Sub go()
        Dim vias As MGCPCB.Vias
        Dim pins As MGCPCB.Pins
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        If pins.Count > 0 And vias.Count = 0 Then
            Call evaluate_pins()
        End If
        If vias.Count > 0 And pins.Count > 0 Then
            Call evaluate_pins_and_vias()
        End If
        If vias.Count > 0 And pins.Count = 0 Then
            Call evaluate_vias()
        End If

        ' Mounting holes are read from the selection again after the pin/via handler has run.
        Dim mhs As MGCPCB.MountingHoles
        mhs = doc.MountingHoles(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        If mhs.Count > 0 Then
            Debug.Print("found " & mhs.Count & " selected mounting holes.")
            Call fill_mounting_hole_with_vias()

        End If

    End Sub


    ''' <summary>
    ''' Moves one of two parts so that the vector between the two selected pins snaps to the nearest
    ''' 45-degree direction. Only the moving part is translated; its rotation is unchanged. Example:
    ''' pin1 at (0,0) and pin2 at (10,1) give an angle of about 5.7 degrees, which snaps to 0. pin2
    ''' is projected onto the horizontal line through pin1, at (10,0), so the moving part shifts by
    ''' (0,-1).
    ''' </summary>
    Sub align_parts_with_pins()
        ' Entry condition for this sub is that there are exactly two pins selected

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim pin_ctr As Integer = 0
        Dim pin1_temp As MGCPCB.Pin
        Dim pin2_temp As MGCPCB.Pin
        Dim comp1 As MGCPCB.Component
        Dim comp2 As MGCPCB.Component
        Dim pin1 As MGCPCB.Pin
        Dim pin2 As MGCPCB.Pin
        ' The loop keeps the first pin in `pin1` and the last pin in `pin2`. With exactly two pins
        ' selected, as the entry condition requires, these are the two selected pins.
        For Each pin1_temp In pins
            If pin_ctr = 0 Then
                comp1 = pin1_temp.Component
                pin1 = pin1_temp
            Else
                comp2 = pin1_temp.Component
                pin2 = pin1_temp
            End If
            pin_ctr = pin_ctr + 1
        Next

        Dim ft_coords(1) As Double

        ' The part with more pins stays fixed as `comp1`, and the smaller part moves. Because the
        ' test is "not greater than", a tie also swaps the roles. With 2 pins versus 8 pins, the
        ' 8-pin part becomes `comp1`.
        If Not comp1.Pins("*").Count > comp2.Pins("*").Count Then
            ' reverse the roles of c1 and c2
            Dim comp3 As MGCPCB.Component
            Dim pin3 As MGCPCB.Pin
            comp3 = comp1
            pin3 = pin1

            comp1 = comp2
            pin1 = pin2

            comp2 = comp3
            pin2 = pin3
        End If

        ' Overlapping pins on parts on opposite board sides are stacked exactly. The bottom or top
        ' part is shifted by the full pin-to-pin offset so that pin2 lands on pin1. The routine
        ' then closes without doing the angular snap. Overlapping pins on the same side fall
        ' through to the snap.
        If are_pins_overlapping(pin1, pin2) Then
            ' if the pins are overlapping, try to put one on top of the other.
            If comp1.Side = MGCPCB.EPcbSide.epcbSideTop And comp2.Side = MGCPCB.EPcbSide.epcbSideBottom _
                Or comp2.Side = MGCPCB.EPcbSide.epcbSideTop And comp1.Side = MGCPCB.EPcbSide.epcbSideBottom Then
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    comp2.Move(comp2.PositionX + (pin1.PositionX - pin2.PositionX), comp2.PositionY + (pin1.PositionY - pin2.PositionY), MGCPCB.EPcbUnit.epcbUnitCurrent)

                    doc.TransactionEnd(True)
                End If
                Me.Close()
                Exit Sub
            End If
        End If

        ' This runs after the pin-count swap, so a locked part always ends up as the fixed part,
        ' even if it has fewer pins.
        If comp2.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
            ' reverse the roles of c1 and c2
            Dim comp3 As MGCPCB.Component
            Dim pin3 As MGCPCB.Pin
            comp3 = comp1
            pin3 = pin1

            comp1 = comp2
            pin1 = pin2

            comp2 = comp3
            pin2 = pin3
        End If

        Dim a1 As Double
        a1 = get_angle(pin1.PositionX, pin1.PositionY, pin2.PositionX, pin2.PositionY)
        ' `Math.Round` uses banker's rounding by default. So 22.5 degrees (0.5 × 45) rounds to 0,
        ' and 67.5 degrees (1.5 × 45) rounds to 90. Angles exactly halfway between two 45-degree
        ' directions go to the even multiple.
        a1 = Math.Round(a1 / 45, 0) * 45
        Debug.Print("a1: " & a1)

        Dim x1, y1 As Double

        Dim line1 As New line2(pin1.PositionX, pin1.PositionY, pin2.PositionX, pin2.PositionY)
        line1.set_vector()
        Dim l1 As Double
        l1 = line1.length

        ' `line2` starts at pin1 with the same length as the actual pin-to-pin line and points
        ' along +x. Rotating it by `a1` makes it a vector of that length along the snapped
        ' direction.
        Dim line2 As New line2(pin1.PositionX, pin1.PositionY, pin1.PositionX + l1, pin1.PositionY)
        line2.set_vector()
        line2.rotate_vector(a1)

        Dim v1, v2 As vector2
        v1 = line1.vect
        v2 = line2.vect
        Dim dp, proj_v1_v2 As Double
        ' The dot product divided by `line2`'s length is the scalar projection of the real
        ' pin1-to-pin2 vector onto the snapped direction. In the example above this is 100.5 /
        ' 10.05 = 10.
        dp = vector_dot_product(v1, v2)
        proj_v1_v2 = dp / Math.Abs((line2.length))
        Debug.Print("proj_v1_v2: " & proj_v1_v2 & vbTab & "l: " & l1)

        ' Scaling by projection/length shortens `line2` to the projected length. Its end point
        ' `(x2, y2)` is then the foot of pin2 on the snapped line through pin1. The part is moved
        ' by the difference between that foot and pin2's current position.
        line2.scale_vector(proj_v1_v2 / l1)
        line2.set_x2y2()

        ' translate the points of "line2" to "line1"
        x1 = comp2.PositionX + (line2.x2 - line1.x2)
        y1 = comp2.PositionY + (line2.y2 - line1.y2)

        ' The move is done inside a transaction with DRC off, so the placement is accepted even if
        ' it creates clearance violations.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

            comp2.Move(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent)

            doc.TransactionEnd(True)
        End If

        Me.Close()


    End Sub
    ''' <summary>
    ''' Aligns the same two-pin selection along one axis only. The direction from the fixed pin to
    ''' the moving pin is sorted into right, top, left or bottom, each covering a 90-degree sector
    ''' centred on an axis. Right or left lines up the Y coordinates; top or bottom lines up the X
    ''' coordinates. Role selection and the opposite-side stacking case work the same way as in
    ''' `align_parts_with_pins`.
    ''' </summary>
    Sub align_parts_with_pins_old2()
        ' Entry condition for this sub is that there are exactly two pins selected

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim pin_ctr As Integer = 0
        Dim pin1_temp As MGCPCB.Pin
        Dim pin2_temp As MGCPCB.Pin
        Dim comp1 As MGCPCB.Component
        Dim comp2 As MGCPCB.Component
        Dim pin1 As MGCPCB.Pin
        Dim pin2 As MGCPCB.Pin
        For Each pin1_temp In pins
            If pin_ctr = 0 Then
                comp1 = pin1_temp.Component
                pin1 = pin1_temp
            Else
                comp2 = pin1_temp.Component
                pin2 = pin1_temp
            End If
            pin_ctr = pin_ctr + 1
        Next

        Dim ft_coords(1) As Double

        If Not comp1.Pins("*").Count > comp2.Pins("*").Count Then
            ' reverse the roles of c1 and c2
            Dim comp3 As MGCPCB.Component
            Dim pin3 As MGCPCB.Pin
            comp3 = comp1
            pin3 = pin1

            comp1 = comp2
            pin1 = pin2

            comp2 = comp3
            pin2 = pin3
        End If

        If are_pins_overlapping(pin1, pin2) Then
            ' if the pins are overlapping, try to put one on top of the other.
            If comp1.Side = MGCPCB.EPcbSide.epcbSideTop And comp2.Side = MGCPCB.EPcbSide.epcbSideBottom _
                Or comp2.Side = MGCPCB.EPcbSide.epcbSideTop And comp1.Side = MGCPCB.EPcbSide.epcbSideBottom Then
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    comp2.Move(comp2.PositionX + (pin1.PositionX - pin2.PositionX), comp2.PositionY + (pin1.PositionY - pin2.PositionY), MGCPCB.EPcbUnit.epcbUnitCurrent)

                    doc.TransactionEnd(True)
                End If
                Me.Close()
                Exit Sub
            End If
        End If

        If comp2.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
            ' reverse the roles of c1 and c2
            Dim comp3 As MGCPCB.Component
            Dim pin3 As MGCPCB.Pin
            comp3 = comp1
            pin3 = pin1

            comp1 = comp2
            pin1 = pin2

            comp2 = comp3
            pin2 = pin3
        End If

        Dim a1 As Double
        a1 = get_angle(pin1.PositionX, pin1.PositionY, pin2.PositionX, pin2.PositionY)
        Debug.Print("a1 is " & a1)
        Dim s As String
        s = "x"
        ' Sector bounds: [0,45) and [315,360] are right, [45,135) top, [135,225) left, [225,315)
        ' bottom. For example, 30 degrees gives "r", so the moving part only shifts in Y. An angle
        ' outside 0–360 leaves `s` as "x", and the transaction below commits with no move.
        If a1 >= 0 And a1 < 45 Then
            s = "r"
        End If
        If a1 >= 315 And a1 <= 360 Then
            s = "r"
        End If

        If a1 >= 45 And a1 < 135 Then
            s = "t"
        End If

        If a1 >= 135 And a1 < 225 Then
            s = "l"
        End If

        If a1 >= 225 And a1 < 315 Then
            s = "b"
        End If

        Debug.Print("side is " & s)

        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            Select Case s
                Case "r"
                    comp2.Move(comp2.PositionX, comp2.PositionY + (pin1.PositionY - pin2.PositionY), MGCPCB.EPcbUnit.epcbUnitCurrent)
                Case "l"
                    comp2.Move(comp2.PositionX, comp2.PositionY + (pin1.PositionY - pin2.PositionY), MGCPCB.EPcbUnit.epcbUnitCurrent)
                Case "t"
                    comp2.Move(comp2.PositionX + (pin1.PositionX - pin2.PositionX), comp2.PositionY, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Case "b"
                    comp2.Move(comp2.PositionX + (pin1.PositionX - pin2.PositionX), comp2.PositionY, MGCPCB.EPcbUnit.epcbUnitCurrent)
            End Select
            doc.TransactionEnd(True)
        End If

        Me.Close()


    End Sub

    ''' <summary>
    ''' Treats each pin's extrema as an axis-aligned rectangle and reports overlap when any corner
    ''' of one rectangle lies strictly inside the other. All comparisons are strict, so rectangles
    ''' that only share an edge or a corner return False.
    ''' </summary>
    Function are_pins_overlapping(p1 As MGCPCB.Pin, p2 As MGCPCB.Pin) As Boolean
        ' returns true if pins overlap

        Dim ext1, ext2 As MGCPCB.Extrema
        Dim i As Integer

        Dim verts1(3) As PointF
        Dim verts2(3) As PointF
        are_pins_overlapping = False

        ' get pairs of horz and vert coords for pin 1 and 2
        ext1 = p1.Extrema
        ext2 = p2.Extrema

        verts1(0) = New PointF(ext1.MinX, ext1.MinY)
        verts1(1) = New PointF(ext1.MinX, ext1.MaxY)
        verts1(2) = New PointF(ext1.MaxX, ext1.MaxY)
        verts1(3) = New PointF(ext1.MaxX, ext1.MinY)

        verts2(0) = New PointF(ext2.MinX, ext2.MinY)
        verts2(1) = New PointF(ext2.MinX, ext2.MaxY)
        verts2(2) = New PointF(ext2.MaxX, ext2.MaxY)
        verts2(3) = New PointF(ext2.MaxX, ext2.MinY)

        Dim p As PointF

        ' Both directions are tested: corners of pin 1 inside pin 2, then corners of pin 2 inside
        ' pin 1. A small pad can lie entirely inside a large one without any of the large pad's
        ' corners being inside the small one.
        For i = 0 To 3
            p = verts1(i)
            If p.X < ext2.MaxX And p.X > ext2.MinX Then
                If p.Y < ext2.MaxY And p.Y > ext2.MinY Then
                    are_pins_overlapping = True
                End If
            End If
            If p.Y < ext2.MaxY And p.Y > ext2.MinY Then
                If p.X < ext2.MaxX And p.X > ext2.MinX Then
                    are_pins_overlapping = True
                End If
            End If
        Next
        For i = 0 To 3
            p = verts2(i)
            If p.X < ext1.MaxX And p.X > ext1.MinX Then
                If p.Y < ext1.MaxY And p.Y > ext1.MinY Then
                    are_pins_overlapping = True
                End If
            End If
            If p.Y < ext1.MaxY And p.Y > ext1.MinY Then
                If p.X < ext1.MaxX And p.X > ext1.MinX Then
                    are_pins_overlapping = True
                End If
            End If
        Next

        If are_pins_overlapping Then
            Debug.Print("pins overlap")
        Else
            Debug.Print("pins do not overlap")
        End If
    End Function
    ''' <summary>
    ''' Picks the alignment axis from the parts' placement-outline boxes instead of the pin angle.
    ''' If the boxes are separated horizontally, Y is matched. If they are separated vertically, X
    ''' is matched. If they overlap on both axes, the user is told to move the parts apart first.
    ''' Moves here are made without a transaction.
    ''' </summary>
    Sub align_parts_with_pins_old()
        ' Entry condition for this sub is that there are exactly two pins selected

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim pin_ctr As Integer = 0
        Dim pin1_temp As MGCPCB.Pin
        Dim pin2_temp As MGCPCB.Pin
        Dim comp1 As MGCPCB.Component
        Dim comp2 As MGCPCB.Component
        Dim pin1 As MGCPCB.Pin
        Dim pin2 As MGCPCB.Pin
        For Each pin1_temp In pins
            If pin_ctr = 0 Then
                comp1 = pin1_temp.Component
                pin1 = pin1_temp
            Else
                comp2 = pin1_temp.Component
                pin2 = pin1_temp
            End If
            pin_ctr = pin_ctr + 1
        Next

        Dim ft_coords(1) As Double

        If Not comp1.Pins("*").Count > comp2.Pins("*").Count Then
            ' reverse the roles of c1 and c2
            Dim comp3 As MGCPCB.Component
            Dim pin3 As MGCPCB.Pin
            comp3 = comp1
            pin3 = pin1

            comp1 = comp2
            pin1 = pin2

            comp2 = comp3
            pin2 = pin3
        End If

        If comp2.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
            ' reverse the roles of c1 and c2
            Dim comp3 As MGCPCB.Component
            Dim pin3 As MGCPCB.Pin
            comp3 = comp1
            pin3 = pin1

            comp1 = comp2
            pin1 = pin2

            comp2 = comp3
            pin2 = pin3
        End If


        Dim s As String
        s = "n"
        Debug.Print("c1 is " & comp1.RefDes & " and c2 is " & comp2.RefDes)

        Dim outlines1, outlines2 As MGCPCB.PlacementOutlines
        outlines1 = comp1.PlacementOutlines
        outlines2 = comp2.PlacementOutlines
        Dim po1, po2 As MGCPCB.PlacementOutline
        Dim extrema1, extrema2 As MGCPCB.Extrema
        ' Each empty loop just takes the first placement outline of a component. Only that
        ' outline's extrema are compared.
        For Each po1 In outlines1
            Exit For
        Next
        For Each po2 In outlines2
            Exit For
        Next
        extrema1 = po1.Extrema
        extrema2 = po2.Extrema
        Debug.Print("ext1.maxx is " & extrema1.MaxX & " and ext2.minx is " & extrema2.MinX)
        ' Horizontal separation is tested before vertical. So when the boxes are apart on both
        ' axes, such as diagonal neighbours, the result is "r" or "l" and the Y coordinates are
        ' matched.
        If extrema1.MaxX < extrema2.MinX Then
            ' the components are right/left
            s = "r"

            Debug.Print("side is r")

        Else
            ' either they are not in RL relationship or they are overlapping
            If extrema2.MaxX < extrema1.MinX Then
                s = "l"
                Debug.Print("side is l")
            Else
                If extrema1.MaxY < extrema2.MinY Then
                    s = "t"
                Else
                    If extrema1.MinY > extrema2.MaxY Then
                        s = "b"
                    End If
                End If
            End If
        End If
        ' "n" means no separating axis was found. No `Case` in the `Select` below matches "n", so
        ' no part is moved.
        If s = "n" Then
            MsgBox("The script does not work if the parts are overlapping.  Put them closer to where you want them to end up and try again.")
            Me.Close()
        End If


        Select Case s

            Case "r"
                comp2.Move(comp2.PositionX, comp2.PositionY + (pin1.PositionY - pin2.PositionY), MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case "l"
                comp2.Move(comp2.PositionX, comp2.PositionY + (pin1.PositionY - pin2.PositionY), MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case "t"
                comp2.Move(comp2.PositionX + (pin1.PositionX - pin2.PositionX), comp2.PositionY, MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case "b"
                comp2.Move(comp2.PositionX + (pin1.PositionX - pin2.PositionX), comp2.PositionY, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Select

        Me.Close()


    End Sub

    ''' <summary>
    ''' Routes a pins-only selection by its count: two pins align two parts, three pins go to the
    ''' grouping routine, four pins align parts against a differential pin pair, and one pin fills
    ''' its pad with vias. Any other count shows a message and closes.
    ''' </summary>
    Sub evaluate_pins()

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        Dim ft_coords(1) As Double

        Select Case pins.Count
            Case 2
                Debug.Print("2 pins selected")
                Call align_parts_with_pins()
            Case 3
                ' if three then compare which two are closest and ft to align with the 3rd.
                Call three_pins()
            Case 4
                ' if 4 then compare the two lines connecting the pins and see if they are parallel.
                Call four_pins()
            Case 1
                ' if one pin add vias around the pad.
                Call fill_pad_with_vias()
            Case Else
                MsgBox("wrong number of pins. 2 or 4 must be selected.")
                Me.Close()
        End Select

    End Sub
    ''' <summary>
    ''' Handles four selected pins: two on a fixed part, called the pair, and two on one or two
    ''' other parts that move. The moving part or parts are translated, never rotated, so that their
    ''' centre sits on the line through the pair's midpoint perpendicular to the pair. Their
    ''' distance from that midpoint is kept. Pins are deselected first, and the collection already
    ''' read is used for the rest of the routine.
    ''' </summary>
    Sub four_pins()
        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        pins.Selected = False

        ' this code works for two differential pairs which are parallel with each other
        ' find the pins that are at the same ref
        Dim pins_temp As MGCPCB.Pins
        pins_temp = pins
        Dim p1, p2, pin_temp, pin_other, pa, pb As MGCPCB.Pin
        Dim c1, c2, c3, c4 As MGCPCB.Component
        Dim m, ft_dist As Double
        Dim s_ref As String
        ' Finds the first pin whose component has another selected pin. That component becomes the
        ' first guess for the fixed part `c1`, and `pin_temp` is its pin. The `GoTo` leaves both
        ' loops as soon as a match is found.
        For Each p1 In pins
            s_ref = p1.Component.RefDes
            For Each p2 In pins_temp
                If Not (p2.UniqueId = p1.UniqueId) Then
                    If p2.Component.RefDes = s_ref Then
                        c1 = p1.Component
                        pin_temp = p1
                        GoTo got_p1
                    End If
                End If
            Next
        Next
got_p1:
        ' Each pass sorts the four pins. The second pin on `c1` becomes `pin_other`. Pins on other
        ' parts go to `c2`/`pa` (the first one found) and `c3`/`pb` (the last one found). If `c1`
        ' has fewer pins than `c2`, the roles swap and the sort runs again. The fixed part is
        ' therefore the one with the larger total pin count, and ties keep the current choice.
        While True
            c2 = Nothing
            c3 = Nothing
            c4 = Nothing
            For Each p2 In pins
                If p2.Component.RefDes = c1.RefDes Then
                    If Not p2.UniqueId = pin_temp.UniqueId Then
                        pin_other = p2
                    End If
                Else
                    If c2 Is Nothing Then
                        c2 = p2.Component
                        pa = p2
                    Else
                        c3 = p2.Component
                        pb = p2
                    End If
                End If
            Next
            If c1.Pins("*").Count >= c2.Pins("*").Count Then
                Exit While
            End If
            c1 = Nothing
            c1 = c2
            pins = Nothing
            ' The pins were deselected above, so the kept set is used rather than the selection.
            pins = pins_temp
            For Each p2 In pins
                If p2.Component.RefDes = c1.RefDes Then
                    pin_temp = p2
                End If
            Next
        End While

        ' c2 and c3 are the components that move
        ' if c2 and c3 are the same, one of them is nothing

        Dim z1, z2, x1, y1, x2, y2, d1 As Double

        x1 = pin_temp.PositionX
        y1 = pin_temp.PositionY
        x2 = pin_other.PositionX
        y2 = pin_other.PositionY

        ' x and y of the midpoint of the two pins
        z1 = (pin_temp.PositionX + pin_other.PositionX) / 2
        z2 = (pin_temp.PositionY + pin_other.PositionY) / 2

        ' `z1`,`z2` is the pair's midpoint. `line1` points from there to `pin_temp`, so it runs
        ' along the pair's axis. Projections onto `line1` measure how far something sits along
        ' that axis.
        Dim line1 As New line2(z1, z2, x1, y1)
        line1.set_vector()

        Dim is_c2_nothing As Boolean

        ' When both moving pins belong to the same part, that part's origin is the point to place.
        ' When they belong to two parts, the midpoint of the two part origins is placed, and both
        ' parts are then shifted by the same amount.
        If c2.RefDes = c3.RefDes Then
            is_c2_nothing = True
            c3 = Nothing
        End If

        Dim x0, y0, x3, y3 As Double

        If is_c2_nothing Then
            x0 = c2.PositionX
            y0 = c2.PositionY
        Else
            x0 = (c2.PositionX + c3.PositionX) / 2
            y0 = (c2.PositionY + c3.PositionY) / 2
            m = get_distance_between_points(c2.PositionX, c2.PositionY, c3.PositionX, c3.PositionY) / 2
        End If

        Dim line2 As New line2(z1, z2, x0, y0)
        line2.set_vector()

        ' `pr` is the foot of the moving centre projected onto the pair's axis. If it lands
        ' exactly on the midpoint, the centre is already on the perpendicular through the
        ' midpoint, so the routine reports "already aligned" in the status bar and returns without
        ' moving anything.
        Dim pr As pt2
        pr = project_vector(line2.vect, line1.vect)
        pr.x = pr.x + z1
        pr.y = pr.y + z2

        Dim line3 As line2

        ' in case z1z2 is already on the line contining x0,y0 and x1y1
        If (pr.x = z1 And pr.y = z2) Then
            app.Gui.StatusBarText("ALIGN PARTS MESSAGE: PARTS ARE ALREADY ALIGNED.", MGCPCB.EPcbStatusField.epcbStatusFieldPrompt)
            Exit Sub

        Else

            ' `line3` runs along the pair's axis from the midpoint toward the foot point. It is
            ' then rotated 90 degrees to get a direction perpendicular to the pair.
            line3 = New line2(z1, z2, pr.x, pr.y)
            line3.set_vector()

        End If

        ' rotate line3 to one side or other 
        line3.rotate_vector_90()

        ' resize line3 to be the same length as line2
        line3.scale_vector(line2.length / line3.length * 2)
        line3.set_x2y2()

        ' now make sure that line3 is facing the same away as the projection of line2 onto line 1... otherwise rotate 180 degrees. 
        Dim r As Double
        ' A negative dot product means the perpendicular points away from the moving parts.
        ' Turning it 180 degrees makes sure the target point lands on the same side the parts are
        ' already on.
        r = vector_dot_product(line2.vect, line3.vect)
        If r < 0 Then
            ' rotate line3 180 degrees.
            line3.rotate_vector_180()
        End If

        ' find the point that is equivalent to xz1 on line1
        pr = New pt2

        ' Projecting the midpoint-to-centre vector onto the perpendicular gives the target.
        ' Example: pair pins at (0,0) and (0,2) have midpoint (0,1). A moving centre at (5,3)
        ' gives the vector (5,2). Its projection onto the x direction is (5,0), so the target is
        ' (5,1): level with the midpoint, still 5 away.
        pr = project_vector(line2.vect, line3.vect)

        pr.x += z1
        pr.y += z2

        If is_c2_nothing Then
            'translate c2 to be on that point.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                c2.Move(pr.x, pr.y, MGCPCB.EPcbUnit.epcbUnitCurrent)
                doc.TransactionEnd(True)
            End If

        Else

            ' for each point on line2 project a line and find the point at the same distance from z0,z1

            Dim line4, line5 As line2

            ' For two moving parts, `line4` takes each part's offset from their shared centre and
            ' re-anchors it at the target point. Both parts are translated by the same vector and
            ' keep their positions relative to each other.
            line4 = New line2(x0, y0, c2.PositionX, c2.PositionY)
            line4.set_vector()

            line4.x1 = pr.x
            line4.y1 = pr.y
            line4.set_x2y2()

            Dim ft_pt1, ft_pt2 As pt2
            ft_pt1 = New pt2
            ft_pt1.x = line4.x2
            ft_pt1.y = line4.y2

            line4 = New line2(x0, y0, c3.PositionX, c3.PositionY)
            line4.set_vector()

            line4.x1 = pr.x
            line4.y1 = pr.y
            line4.set_x2y2()

            ft_pt2 = New pt2
            ft_pt2.x = line4.x2
            ft_pt2.y = line4.y2

            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                c2.Move(ft_pt1.x, ft_pt1.y, MGCPCB.EPcbUnit.epcbUnitCurrent)
                c3.Move(ft_pt2.x, ft_pt2.y, MGCPCB.EPcbUnit.epcbUnitCurrent)
                doc.TransactionEnd(True)
            End If
        End If

        Me.Close()

    End Sub
    ''' <summary>
    ''' Writes a debug label centred on a point, on the user layer named "a22", using 0.1 mm Arial
    ''' text. It does nothing when that layer doesn't exist.
    ''' </summary>
    Sub draw_text_at_point(ByVal str As String, pt As pt2)
        Dim layer As MGCPCB.UserLayer
        layer = doc.FindUserLayer("a22")
        If layer Is Nothing Then
            Exit Sub
        End If
        doc.PutUserLayerText(str, pt.x, pt.y, layer, 0.1, 0, 0, "Arial", Nothing, MGCPCB.EPcbHorizontalJustification.epcbJustifyHCenter, MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter, Nothing, MGCPCB.EPcbUnit.epcbUnitMM, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
    End Sub
    ''' <summary>
    ''' Draws a debug line segment on the user layer "a22". The point count passed is 2, matching
    ''' the two-point line built from the segment's ends. It does nothing when the layer is missing.
    ''' </summary>
    Sub draw_line(ByVal line As line2)
        Dim layer As MGCPCB.UserLayer
        layer = doc.FindUserLayer("a22")
        If layer Is Nothing Then
            Exit Sub
        End If
        doc.PutUserLayerGfx(layer, 0.0#, 2, app.Utility.CreateLineXYR(line.x1, line.y1, line.x2, line.y2), False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)

    End Sub
    ''' <summary>
    ''' Marks a point with a 0.1 mm radius circle on the user layer "a22". `UBound(c, 2) + 1` is the
    ''' number of points in the circle's coordinate array, which is the count `PutUserLayerGfx`
    ''' expects.
    ''' </summary>
    Sub draw_circle_at_point(ByVal pt As pt2)
        Dim layer As MGCPCB.UserLayer
        Dim m As Double

        layer = doc.FindUserLayer("a22")
        m = 0.1
        If layer Is Nothing Then
            Exit Sub
        End If
        Dim c As Object
        c = app.Utility.CreateCircleXYR(pt.x, pt.y, m)
        doc.PutUserLayerGfx(layer, 0.0#, UBound(c, 2) + 1, c, False, Nothing, MGCPCB.EPcbUnit.epcbUnitMM)

    End Sub

    ''' <summary>
    ''' Four-pin alignment done with angles and rotated offsets instead of projections. The pair's
    ''' pin order is chosen so that the moving pins lie to the right of the pin-to-pin direction.
    ''' The target line is that direction turned back 90 degrees. The moving part or parts are
    ''' placed along it from the pair midpoint, at the length of the midpoint offset projected onto
    ''' the target line.
    ''' </summary>
    Sub four_pins_old()
        ' this code works for two differential pairs which are parallel with each other
        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        ' find the pins that are at the same ref
        Dim pins_temp As MGCPCB.Pins
        pins_temp = pins
        Dim p1, p2, pin_temp, pin_other, pa, pb As MGCPCB.Pin
        Dim c1, c2, c3, c4 As MGCPCB.Component
        Dim m, ft_dist As Double
        Dim s_ref As String
        For Each p1 In pins
            s_ref = p1.Component.RefDes
            For Each p2 In pins_temp
                If Not (p2.UniqueId = p1.UniqueId) Then
                    If p2.Component.RefDes = s_ref Then
                        c1 = p1.Component
                        pin_temp = p1
                        GoTo got_p1
                    End If
                End If
            Next
        Next
got_p1:
        While True
            c2 = Nothing
            c3 = Nothing
            c4 = Nothing
            For Each p2 In pins
                If p2.Component.RefDes = c1.RefDes Then
                    If Not p2.UniqueId = pin_temp.UniqueId Then
                        pin_other = p2
                    End If
                Else
                    If c2 Is Nothing Then
                        c2 = p2.Component
                        pa = p2
                    Else
                        c3 = p2.Component
                        pb = p2
                    End If
                End If
            Next
            If c1.Pins("*").Count >= c2.Pins("*").Count Then
                Exit While
            End If
            c1 = Nothing
            c1 = c2
            pins = Nothing
            pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
            For Each p2 In pins
                If p2.Component.RefDes = c1.RefDes Then
                    pin_temp = p2
                End If
            Next
        End While

        ' if c2 and c3 are the same, one of them is nothing
        Dim z1, z2, x1, y1, x2, y2, d1 As Double

        If c2.RefDes = c3.RefDes Then
            c3 = Nothing
        End If

        ' translate the points one after the other.
        Dim a1, a2, a3, a4, a5, m2 As Double

        x1 = pin_temp.PositionX
        y1 = pin_temp.PositionY
        x2 = pin_other.PositionX
        y2 = pin_other.PositionY

        ' `get_ft_side` reports which side of the `pin_temp` → `pin_other` direction the moving
        ' pins' midpoint is on. "L" swaps the two pair pins, which makes the side "R", so that `a1
        ' - 90` below always points toward the moving pins.
        a1 = get_angle(x1, y1, x2, y2) ' the angle that the two pins make with the x axis.

        ' z1 and z2 are the midpoint of the two pins
        z1 = (pin_temp.PositionX + pin_other.PositionX) / 2
        z2 = (pin_temp.PositionY + pin_other.PositionY) / 2

        ' x3 and y3 are the midpoint of pa and pb
        Dim x3, y3 As Double

        x3 = (pa.PositionX + pb.PositionX) / 2
        y3 = (pa.PositionY + pb.PositionY) / 2

        a2 = get_angle(z1, z2, x3, y3) ' the angle between z1,z2 and the midpoint x3,y3

        Dim ft_pn_p1 As String
        ft_pn_p1 = get_ft_side(a1, a2)

        If ft_pn_p1 = "L" Then
            ' if the ft_pn_p1 is on the left then switch the roles of the 2 pins.
            Dim p0 As MGCPCB.Pin
            p0 = pin_temp
            pin_temp = pin_other
            pin_other = p0
            x1 = pin_temp.PositionX
            y1 = pin_temp.PositionY
            x2 = pin_other.PositionX
            y2 = pin_other.PositionY

            a1 = get_angle(x1, y1, x2, y2)
            ft_pn_p1 = get_ft_side(a1, a2)
        End If


        ' `a1` is reduced to 360 or less, and `a3 = a1 - 90` is wrapped into [0,360). For example,
        ' `a1` = 30 gives `a3` = 300, and `a1` = 90 gives `a3` = 0.
        While a1 > 360
            a1 = a1 - 360
        End While

        a3 = a1 - 90
        While a3 < 0
            a3 = a3 + 360
        End While

        x1 = pa.PositionX
        y1 = pa.PositionY
        x2 = pb.PositionX
        y2 = pb.PositionY

        a4 = get_angle(x1, y1, x2, y2) ' the angle that pa pb makes with the x axis.
        a5 = get_angle(x3, y3, z1, z2)

        ' ft_pa_pb is the side that the open connection of pa pb will be found on.
        Dim ft_pa_pb As String

        ' The same side test is run from the moving pair's point of view. "R" swaps `pa` and `pb`,
        ' and with two parts also swaps `c2` and `c3`, so each moving part is placed on the side
        ' matching its pin.
        ft_pa_pb = get_ft_side(a4, a5)

        If ft_pa_pb = "R" Then
            ' reverse the roles of a and b
            Dim pn As MGCPCB.Pin
            pn = pa
            pa = pb
            pb = pn
            x1 = pa.PositionX
            y1 = pa.PositionY
            x2 = pb.PositionX
            y2 = pb.PositionY

            a4 = get_angle(x1, y1, x2, y2)
            ft_pa_pb = get_ft_side(a4, a5)
            If Not c3 Is Nothing Then
                ' only do this if c3 has a value, ie, not nothing.
                c2 = pa.Component
                c3 = pb.Component
            End If

        End If

        ' `m2` is the distance from the pair midpoint to the moving pins' midpoint, projected onto
        ' direction `a3`. Example: `a3` = 0, the midpoint direction at 30 degrees, distance 10,
        ' gives cos 30° × 10 ≈ 8.66.
        m2 = Math.Cos(Math.Abs(a3 - a2) * Math.PI / 180) * get_distance_between_points(z1, z2, x3, y3)

        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            If c3 Is Nothing Then

                x1 = m2
                y1 = 0

                ' for a single component pair
                Dim r0 As Double()
                r0 = get_rotated_coordinate(x1, y1, a3)
                x1 = r0(0) + z1
                y1 = r0(1) + z2

                c2.Move(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent)

            Else
                ' for two component pairs.
                m = get_distance_between_points(pa.PositionX, pa.PositionY, pb.PositionX, pb.PositionY) / 2
                d1 = get_distance_between_points(pa.PositionX, pa.PositionY, c2.PositionX, c2.PositionY)
                m2 = m2 + d1

                Dim r0, r02 As Double()

                x1 = m2
                x2 = m2
                y1 = m
                y2 = (-m)

                r0 = get_rotated_coordinate(x1, y1, a3) ' it is a3 and not a2, because the angle is measured from the x-axis and not the z0-z1 line.
                x1 = r0(0) + z1
                y1 = r0(1) + z2
                c3.Move(x1, y1, MGCPCB.EPcbUnit.epcbUnitCurrent)

                r02 = get_rotated_coordinate(x2, y2, a3) ' it is a3 and not a2, because the angle is measured from the x-axis and not the z0-z1 line.
                x2 = r02(0) + z1
                y2 = r02(1) + z2
                c2.Move(x2, y2, MGCPCB.EPcbUnit.epcbUnitCurrent)

            End If

            doc.TransactionEnd(True)
        End If

        Me.Close()

    End Sub
    ''' <summary>
    ''' Moves two selected vias so that their midpoint sits on the perpendicular through the two
    ''' selected pins' midpoint, at the same perpendicular distance as now. The vias are lined up
    ''' parallel to the pin pair and keep their current spacing. The selection must have the same
    ''' number of pins and vias, at most two of each.
    ''' </summary>
    Sub evaluate_pins_and_vias()

        ' This routine moves vias along a line between pins.

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        ' More than two pins or vias, or a different number of each, is rejected. One pin with one
        ' via has its own routine, and two pins with two vias are handled below.
        If pins.Count > 2 Then
            MsgBox("too many pins")
            Me.Close()
            Exit Sub
        End If

        Dim vias As MGCPCB.Vias
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        If vias.Count > 2 Then
            MsgBox("too many vias")
            Me.Close()
            Exit Sub
        End If
        If pins.Count <> vias.Count Then
            MsgBox("wrong number of vias. as many vias as pins must be selected.")
            Me.Close()
            Exit Sub
        End If
        If pins.Count = 1 And vias.Count = 1 Then
            ' special code if one pin and one via are selected.
            Call evaluate_single_pin_single_via()
            Exit Sub
        End If

        ' find the coordinates, etc.
        Dim pin As MGCPCB.Pin
        Dim pin1, pin2 As MGCPCB.Pin

        Dim i As Integer
        i = 0
        For Each pin In pins
            If i = 0 Then
                pin1 = pin
            End If
            If i = 1 Then
                pin2 = pin
            End If
            i = i + 1
        Next

        Dim x1, x2, y1, y2 As Double

        x1 = pin1.PositionX
        y1 = pin1.PositionY
        x2 = pin2.PositionX
        y2 = pin2.PositionY

        Dim xp1, xp2, yp1, yp2 As Double

        ' (`xp1`, `yp1`) is the pins' midpoint, the anchor for every construction line below. `v2`
        ' runs from it to the vias' midpoint.
        xp1 = (x1 + x2) / 2
        yp1 = (y1 + y2) / 2

        Dim via As MGCPCB.Via
        Dim via1, via2 As MGCPCB.Via

        i = 0
        For Each via In vias
            If i = 0 Then
                via1 = via
            End If
            If i = 1 Then
                via2 = via
            End If
            i = i + 1
        Next

        ' find the coordinates, etc.
        Dim zx1, zx2, zy1, zy2 As Double

        zx1 = via1.PositionX
        zy1 = via1.PositionY
        zx2 = via2.PositionX
        zy2 = via2.PositionY

        Dim line1 As New line2(x1, y1, x2, y2)
        line1.set_vector()
        Dim v1 As vector2
        v1 = line1.vect

        Dim pt1 As New pt2
        pt1.x = xp1
        pt1.y = yp1

        Dim zxp1b, zyp1b As Double

        zxp1b = (zx1 + zx2) / 2
        zyp1b = (zy1 + zy2) / 2

        Dim pt2 As New pt2
        pt2.x = zxp1b
        pt2.y = zyp1b

        Dim line As New line2(pt1.x, pt1.y, pt2.x, pt2.y)
        line.set_vector()
        Dim v2 As vector2
        v2 = line.vect


        Dim d0 As Double
        d0 = get_distance_between_points(xp1, yp1, zxp1b, zyp1b)


        ' `line3` copies the pin-to-pin vector but starts at the pins' midpoint. It is then
        ' rotated a quarter turn, 90 or 270 degrees, chosen by comparing the angles of `v1` and
        ' `v2`, so that it points from the pins toward the vias.
        Dim line3 As New line2(line1.x1, line1.y1, line1.x2, line1.y2)

        line3.set_vector()

        line3.x1 = xp1
        line3.y1 = yp1

        line3.set_x2y2()

        line3.set_vector()

        If is_v2_angle_greater_than_v1_angle(v1, v2) Then
            line3.rotate_vector_90()
        Else
            line3.rotate_vector_270()
        End If

        Debug.Print("l3.length: " & line3.length)

        ' The scale factor of 5 only sets the perpendicular's length. The projection on the next
        ' line depends only on its direction.
        line3.scale_vector(5)
        line3.set_x2y2()

        Dim v3 As vector2
        v3 = line3.vect

        Dim pr As pt2
        ' `pr` is the foot of the vias' midpoint on the perpendicular through the pins' midpoint.
        ' Example: pins at (0,0) and (2,0), vias centred at (1.2,5.1): the perpendicular is x = 1,
        ' so `pr` is (1,5.1).
        pr = project_vector(line.vect, line3.vect)
        pr.x = pr.x + xp1
        pr.y = pr.y + yp1

        line3 = New line2(xp1, yp1, pr.x, pr.y)

        line3.set_vector()

        ' Half the current via-to-via distance is kept as the spacing. Vias at (0.5,5) and
        ' (1.9,5.2) are about 1.414 apart, so `d0` ≈ 0.707, and the vias go to (1 ± 0.707, 5.1).
        d0 = get_distance_between_points(zx1, zy1, zx2, zy2)
        d0 = d0 / 2

        Dim line5, line6 As line2

        ' `line5` and `line6` both start at the foot point. They are turned 270 and 90 degrees off
        ' the perpendicular and scaled to length `d0`, so their end points are the two via
        ' targets, one on each side, parallel to the pins.
        line5 = New line2(line3.x2, line3.y2, line3.x1, line3.y1)
        line5.set_vector()
        line5.rotate_vector_270()
        line5.scale_vector(d0 / line5.length)
        line5.set_x2y2()

        line6 = New line2(line3.x2, line3.y2, line3.x1, line3.y1)
        line6.set_vector()
        line6.rotate_vector_90()
        line6.scale_vector(d0 / line6.length)
        line6.set_x2y2()

        Dim line7 As line2

        line7 = New line2(xp1, yp1, via1.PositionX, via1.PositionY)
        line7.set_vector()

        Dim v10 As vector2
        v10 = line7.vect

        Dim pa, pb As pt2

        ' The side `via1` currently occupies, judged by the angle of pins-midpoint → `via1`
        ' against pins-midpoint → vias-midpoint, decides which target it gets. The two vias
        ' therefore never swap sides.
        If is_v2_angle_greater_than_v1_angle(v2, v10) Then
            pa = New pt2
            pa.x = line5.x2
            pa.y = line5.y2
            pb = New pt2
            pb.x = line6.x2
            pb.y = line6.y2
        Else
            pa = New pt2
            pa.x = line6.x2
            pa.y = line6.y2
            pb = New pt2
            pb.x = line5.x2
            pb.y = line5.y2
        End If

        ' Trivial dialogs and interactive DRC are turned off only for the move and switched back
        ' on afterwards, so the user's editor settings stay as they were.
        app.Gui.SuppressTrivialDialogs = True
        doc.EditorControl.InteractiveDRC = False
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

            via1.Move(pa.x, pa.y, doc.CurrentUnit)
            via2.Move(pb.x, pb.y, doc.CurrentUnit)
            doc.TransactionEnd(True)
        End If
        doc.EditorControl.InteractiveDRC = True
        app.Gui.SuppressTrivialDialogs = False
        Debug.Print("done with evaluate_pins_and_vias")
        Me.Close()
    End Sub
    ''' <summary>
    ''' Places two vias symmetrically about a line from the pin pair's midpoint, using angles. Side
    ''' tests order the pins and vias. The distance along the line is rounded to a multiple of 5.
    ''' The half spacing is the via pad radius on the active route layer plus half the via-to-via
    ''' clearance. The vias are then set directly by their position properties.
    ''' </summary>
    Sub evaluate_pins_and_vias_old()

        ' This routine moves vias along a line between pins.

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        If pins.Count > 2 Then
            MsgBox("too many pins")
            Me.Close()
            Exit Sub
        End If
        Dim vias As MGCPCB.Vias
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        If vias.Count > 2 Then
            MsgBox("too many vias")
            Me.Close()
            Exit Sub
        End If
        If pins.Count = 1 And vias.Count = 1 Then
            ' special code if one pin and one via are selected.
            Call evaluate_single_pin_single_via()
            Exit Sub
        End If

        Dim pin, pa, pb As MGCPCB.Pin
        Dim i, l, m As Integer
        Dim via, v1, v2, v3, v4 As MGCPCB.Via
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim geoms As MGCPCB.Geometries
        Dim geom As MGCPCB.Geometry
        Dim xa, xb, ya, yb, zxa, zxb, zya, zyb, a1 As Double
        i = 0
        Dim x1, x2, y1, y2, ft_angle, dist, a3, sr1, sr2 As Double
        For Each pin In pins
            If i = 0 Then
                pa = pin
            End If
            If i = 1 Then
                pb = pin
            End If
            i = i + 1
        Next
        x1 = pa.PositionX
        y1 = pa.PositionY
        x2 = pb.PositionX
        y2 = pb.PositionY
        a1 = get_angle(x1, y1, x2, y2)
        xa = (x1 + x2) / 2
        ya = (y1 + y2) / 2
        Debug.Print("a1 is " & a1)
        i = 0
        For Each via In vias
            If i = 0 Then
                v1 = via
            End If
            If i = 1 Then
                v2 = via
            End If
            i = i + 1
        Next
        x1 = v1.PositionX
        y1 = v1.PositionY
        x2 = v2.PositionX
        y2 = v2.PositionY
        ' `ft_angle` is the via-to-via direction, and (`zxa`, `zya`) is their midpoint. `sr1`, the
        ' angle from the pins' midpoint to the vias' midpoint, drives the pin-side test, which
        ' swaps the pins so that the vias lie on their right.
        ft_angle = get_angle(x1, y1, x2, y2)
        zxa = (x1 + x2) / 2
        zya = (y1 + y2) / 2
        sr1 = get_angle(xa, ya, zxa, zya)
        Dim open_pin_side As String
        open_pin_side = get_ft_side(a1, sr1)
        Debug.Print("open connections on the pins are to the " & open_pin_side & " side.")
        Debug.Print(vbCrLf)
        If open_pin_side = "L" Then
            ' if the open_pin_side is on the left then switch the roles of the 2 pins.
            Dim p As MGCPCB.Pin
            p = pa
            pa = pb
            pb = p
            x1 = pa.PositionX
            y1 = pa.PositionY
            x2 = pb.PositionX
            y2 = pb.PositionY

            a1 = get_angle(x1, y1, x2, y2)
            open_pin_side = get_ft_side(a1, sr1)
            Debug.Print("a1, a3 ft_side is now " & open_pin_side)
        End If

        While a1 > 360
            a1 = a1 - 360
        End While

        a3 = a1 - 90
        While a3 < 0
            a3 = a3 + 360
        End While
        sr2 = get_angle(zxa, zya, xa, ya)
        Dim side As String
        side = get_ft_side(ft_angle, sr2)
        Debug.Print("open connections from the vias to the pins are on the " & side & " side.")
        If side = "R" Then
            ' reverse the roles of the two vias
            Dim v5 As MGCPCB.Via
            v5 = v1
            v1 = v2
            v2 = v5
            x1 = v1.PositionX
            y1 = v1.PositionY
            x2 = v2.PositionX
            y2 = v2.PositionY

            ft_angle = get_angle(x1, y1, x2, y2)
            side = get_ft_side(ft_angle, sr2)
            Debug.Print("open connections from the vias to the pins are now on the " & side & " side.")
        End If

        ' a1 is the angle between pa pb and the x-axis
        ' a3 is angle a1 turned back 90 degrees.
        ' sr1 is the angle between xa, ya and zxa, zya
        Debug.Print("a3 is the angle of xc1,yc1 to xc2, yc2: " & sr1)
        Debug.Print("a4 is the angle of xc1,yc1 to the new xc2, yc2: " & a3)
        ' This projects the midpoint-to-midpoint distance onto direction `a3`. Rounding to a
        ' multiple of 5 uses banker's rounding: 23 becomes 25, 22.5 becomes 20 (4.5 rounds to 4),
        ' and 27.5 becomes 30.
        dist = Math.Cos(Math.Abs(a3 - sr1) * Math.PI / 180) * get_distance_between_points(xa, ya, zxa, zya)
        dist = Math.Round(dist / 5, 0) * 5
        Debug.Print("distance from c1 to new c2 is " & dist)

        ' to offset the vias by r we need to find the radius of a via first.
        Dim r As Double
        r = 0
        ' Takes the radius of the last circular pad geometry found on the active route layer for
        ' the first via. A zero result means no circular pad was found on that layer, and the
        ' routine stops.
        pads = v1.Pads(0, False)
        For Each pad In pads
            If pad.Layer = app.Gui.ActiveRouteLayer Then
                geoms = pad.Geometries
                For Each geom In geoms

                    If geom.IsCircle Then
                        r = geom.CircleR
                    End If
                Next
            End If
        Next
        If r = 0 Then
            MsgBox("Unable to get via diameter.")
            Exit Sub
        End If
        ' now get the via to via spacing
        Dim vs As Double
        vs = 0
        Dim ob1, ob2 As Object
        ob1 = v1
        ob2 = v2
        vs = doc.Clearance.GetClearanceRule(ob1, ob2, app.Gui.ActiveRouteLayer, app.Gui.ActiveRouteLayer, MGCPCB.EPcbUnit.epcbUnitCurrent)
        If vs = 0 Then
            MsgBox("Unable to get via-to-via spacing from the selected vias.")
            Exit Sub
        End If
        ' `r` becomes the distance from the centre line to each via centre: pad radius plus half
        ' the clearance rule. Example: radius 0.25 with clearance 0.2 gives 0.35, so via centres
        ' are 0.7 apart.
        r = r + vs / 2
        Debug.Print("r is " & r)
        Debug.Print("r is the distance from the new via center point to each of the vias")


        Dim a2 As Double
        a2 = a3
        side = get_ft_side(a1, a2)
        ' `a2` equals `a3` here, so the side test compares the pin direction with its own
        ' 90-degree turn. An "L" result flips the sign of the distance, placing the vias on the
        ' other side of the pins.
        If side = "L" Then
            dist = -dist
        End If
        x1 = dist
        y1 = -r
        x2 = dist
        y2 = r
        Dim xy1(1), xy2(1) As Double
        ' Both via points start on the local x axis at `dist`, at y = ∓`r`. They are rotated by
        ' `a3` and then translated to the pins' midpoint.
        xy1 = get_rotated_coordinate(x1, y1, a3)
        x1 = xy1(0)
        y1 = xy1(1)
        xy2 = get_rotated_coordinate(x2, y2, a3)
        x2 = xy2(0)
        y2 = xy2(1)
        Debug.Print("got rotated coordinates")

        x1 = x1 + xa
        y1 = y1 + ya
        x2 = x2 + xa
        y2 = y2 + ya

        Debug.Print("got translated coordinates: " & x1 & "," & y1 & vbTab & x2 & "," & y2)
        Dim pts(2, 1)
        pts(0, 0) = x1
        pts(1, 0) = y1
        pts(2, 0) = 0
        pts(0, 1) = x2
        pts(1, 1) = y2
        pts(2, 1) = 0

        app.Gui.SuppressTrivialDialogs = True
        doc.EditorControl.InteractiveDRC = False
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

            v1.PositionX = x1
            v1.PositionY = y1
            v2.PositionX = x2
            v2.PositionY = y2
            doc.TransactionEnd(True)
        End If
        doc.EditorControl.InteractiveDRC = True
        app.Gui.SuppressTrivialDialogs = False
        Debug.Print("done with evaluate_pins_and_vias")
        Me.Close()
    End Sub
    ''' <summary>
    ''' Moves the single selected via onto the nearest 45-degree ray from the selected pin's centre.
    ''' The via goes to the foot of its projection on that ray, so its distance from the pin shrinks
    ''' by the cosine of the snap angle. Example: pin at (0,0), via at (10,3): 16.7 degrees snaps to
    ''' 0, and the via moves to (10,0).
    ''' </summary>
    Sub evaluate_single_pin_single_via()

        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim pin As MGCPCB.Pin


        Dim via As MGCPCB.Via
        Dim vias As MGCPCB.Vias
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' The empty loops leave `pin` and `via` holding the last item of each selection, which
        ' with one of each is the selected pin and via.
        For Each pin In pins
        Next
        For Each via In vias
        Next

        Dim pinx, piny, viax, viay, dist, ang, ang2, ang_r, ang2_r, xnew, ynew As Object
        Dim rotcoord(1) As Double

        pinx = pin.PositionX
        piny = pin.PositionY

        viax = via.PositionX
        viay = via.PositionY

        dist = get_distance_between_points(pinx, piny, viax, viay)
        ang = get_angle(pinx, piny, viax, viay)
        ang2 = (Math.Round(ang / 45, 0)) * 45
        ang_r = convert_to_radians(ang)
        ang2_r = convert_to_radians(ang2)
        ' Multiplying by the cosine of the difference between the snapped and actual angles
        ' projects the via's offset onto the snapped ray. A difference near 45 degrees shortens
        ' the distance by about 29 percent.
        dist = (Math.Cos(Math.Abs(ang2_r - ang_r))) * dist

        rotcoord = get_rotated_coordinate(dist, 0, ang2)
        xnew = rotcoord(0) + pinx
        ynew = rotcoord(1) + piny

        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            via.Move(xnew, ynew, MGCPCB.EPcbUnit.epcbUnitCurrent)
            doc.TransactionEnd(True)
        End If

    End Sub
    ''' <summary>
    ''' Groups the three selected pins by the reference designator of their component. Each part
    ''' gets a `comp` record holding its position and its own list of selected pins. The number of
    ''' distinct parts decides the case. If all three pins are on one part, the user is told that a
    ''' part can't be aligned to itself.
    ''' </summary>
    Sub three_pins()

        Dim pins As MGCPCB.Pins
        Dim pn As MGCPCB.Pin
        Dim comp As MGCPCB.Component
        Dim pins_by_comp As New List(Of MGCPCB.Pin)

        ' key is the refdes of a part, value is a list of pins selected for that part.
        Dim c_ref As String
        Debug.Print("Three pins")

        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        Dim comp_found As Boolean = False
        Dim comp_list As New List(Of String)

        comp_list.Clear()

        Dim p_comp As comp
        Dim Dict_of_comps As New Dictionary(Of String, comp)
        For Each pn In pins

            c_ref = pn.Component.RefDes
            If Dict_of_comps.ContainsKey(c_ref) Then
                ' reference already exists so add the pin to the comps.pins list
                Dict_of_comps(c_ref).pins.Add(pn)

            Else

                ' reference is not in the dictionary so create a new comp with that ref and add it to the dictionary
                p_comp = New comp
                p_comp.ref = c_ref
                p_comp.x = pn.Component.PositionX
                p_comp.y = pn.Component.PositionY
                ' A new list is made for each new part, so two parts never share one pin list.
                pins_by_comp = New List(Of MGCPCB.Pin)
                pins_by_comp.Add(pn)
                p_comp.pins = pins_by_comp

                Dict_of_comps.Add(c_ref, p_comp)

            End If
        Next pn

        Debug.Print("there are " & Dict_of_comps.Count & " comps with selected pins")

        Select Case Dict_of_comps.Count
            Case 1
                MsgBox("You have selected 3 pins in the same part. It makes no sense to align a part to itself.")

            Case 2
                ' at this point the pin located on the line between the other two pins is in a list of length 2
                ' the other list is 1 pin
            Case 3
                ' at this point all three pins are parts of different comps.
        End Select

    End Sub
    ''' <summary>
    ''' Moves the one selected via so that it lines up with the selected pin along the part's own
    ''' axes. It works in the part's unrotated frame: the via is classified against the box around
    ''' all of the part's pin centres, one coordinate is set equal to the selected pin's, and the
    ''' result is rotated back into board coordinates.
    ''' </summary>
    Sub evaluate_single_pin_single_via_old()


        ' at the entry into this sub, it is already verified that there is one via and one pin selected.
        Debug.Print(" in evaluate_single_pin_single_via")
        Dim pin As MGCPCB.Pin
        Dim pin1, pin2 As MGCPCB.Pin
        Dim via, v1, v2 As MGCPCB.Via
        Dim vias, vias1, vias2 As MGCPCB.Vias
        Dim pins, pins1 As MGCPCB.Pins
        Dim comp As MGCPCB.Component
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each pin In pins
            pin1 = pin
            comp = pin.Component
            Exit For
        Next

        Dim comp_n_rot As Double
        ' Any orientation is negated. Rotating offsets by this undoes the part's rotation, and the
        ' final step rotates by its negative again to return to board space.
        comp_n_rot = comp.Orientation
        If comp_n_rot = 0 Then
            comp_n_rot = 0
        Else
            comp_n_rot = -comp_n_rot
        End If
        Debug.Print("comp_n_rot is " & comp_n_rot)
        Dim comp_origin, point_q, pt_temp, lowerleft, upperright, pt_temp2, rtd2 As d_pt
        comp_origin = New d_pt(comp.PositionX, comp.PositionY)
        pins = comp.Pins("*")
        Dim pt_list As New List(Of d_pt)
        pt_list.Clear()
        Dim a2(1) As Double
        Dim pinx, piny As Double
        ' All pin centres are moved into the part's frame: the part origin is subtracted and the
        ' rotation removed. `point_q` is the selected pin, matched by pin name.
        For Each pin In pins
            pt_temp = New d_pt(pin.PositionX - comp_origin.x, pin.PositionY - comp_origin.y)
            a2 = get_rotated_coordinate(pt_temp.x, pt_temp.y, comp_n_rot)
            pt_temp.x = a2(0)
            pt_temp.y = a2(1)
            If pin.Name = pin1.Name Then
                point_q = pt_temp
            End If
            pt_list.Add(pt_temp)
        Next
        Dim minx, miny, maxx, maxy As Double
        ' The box starts with extreme sentinel values so that the first pin sets all four bounds.
        minx = 1.0E+15
        miny = 1.0E+15
        maxx = -1.0E+15
        maxy = -1.0E+15

        For Each pt_temp In pt_list
            If pt_temp.x < minx Then minx = pt_temp.x
            If pt_temp.x > maxx Then maxx = pt_temp.x
            If pt_temp.y < miny Then miny = pt_temp.y
            If pt_temp.y > maxy Then maxy = pt_temp.y

        Next
        Dim via_zone As Integer

        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each via In vias
            v1 = via
            Exit For
        Next
        Dim rtd As d_pt
        rtd = New d_pt(v1.PositionX - comp.PositionX, v1.PositionY - comp.PositionY)
        a2 = get_rotated_coordinate(rtd.x, rtd.y, comp_n_rot)
        rtd.x = a2(0)
        rtd.y = a2(1)

        ' Zones around the pin box: 1 upper-right, 2 above, 3 upper-left, 4 left, 5 lower-left, 6
        ' below, 7 lower-right, 8 right, 9 inside. Corners are decided first; the edge and inside
        ' tests require the via to be inside the box's span on the other axis, so they never
        ' override a corner.
        If rtd.x < minx Then
            If rtd.y > maxy Then
                via_zone = 3
            Else
                If rtd.y < miny Then
                    via_zone = 5
                Else
                    via_zone = 4
                End If
            End If
        End If

        If rtd.x > maxx Then
            If rtd.y > maxy Then
                via_zone = 1
            Else
                If rtd.y < miny Then
                    via_zone = 7
                Else
                    via_zone = 8
                End If
            End If
        End If

        If rtd.y > maxy Then
            If rtd.x >= minx Then
                If rtd.x <= maxx Then
                    via_zone = 2
                End If
            End If
        End If
        If rtd.y < miny Then
            If rtd.x >= minx Then
                If rtd.x <= maxx Then
                    via_zone = 6
                End If
            End If
        End If

        If rtd.y >= miny Then
            If rtd.y <= maxy Then
                If rtd.x >= minx Then
                    If rtd.x <= maxx Then
                        via_zone = 9
                    End If
                End If
            End If
        End If


        Debug.Print("the via is in zone " & via_zone)

        Dim dx, dy As Double

        ' Side zones match the one coordinate that faces the box: zones 2 and 6 match X, zones 4
        ' and 8 match Y. Corner zones keep the axis on which the via is farther from the pin.
        ' Example: via at (5,4) from the pin gives dx 5 > dy 4, so Y is matched. A via inside the
        ' box (zone 9) is moved back to its own position.
        Select Case via_zone
            Case 1
                dx = Math.Abs(rtd.x - point_q.x)
                dy = Math.Abs(rtd.y - point_q.y)

                If dx > dy Then
                    rtd.y = point_q.y
                Else
                    rtd.x = point_q.x
                End If
            Case 2
                rtd.x = point_q.x
            Case 3
                dx = Math.Abs(rtd.x - point_q.x)
                dy = Math.Abs(rtd.y - point_q.y)

                If dx > dy Then
                    rtd.y = point_q.y
                Else
                    rtd.x = point_q.x
                End If
            Case 4
                rtd.y = point_q.y
            Case 5
                dx = Math.Abs(rtd.x - point_q.x)
                dy = Math.Abs(rtd.y - point_q.y)

                If dx > dy Then
                    rtd.y = point_q.y
                Else
                    rtd.x = point_q.x
                End If
            Case 6
                rtd.x = point_q.x
            Case 7
                dx = Math.Abs(rtd.x - point_q.x)
                dy = Math.Abs(rtd.y - point_q.y)

                If dx > dy Then
                    rtd.y = point_q.y
                Else
                    rtd.x = point_q.x
                End If
            Case 8
                rtd.y = point_q.y
            Case 9
        End Select

        a2 = get_rotated_coordinate(rtd.x, rtd.y, comp_n_rot * -1)
        rtd.x = a2(0) + comp.PositionX
        rtd.y = a2(1) + comp.PositionY

        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            v1.Move(rtd.x, rtd.y, MGCPCB.EPcbUnit.epcbUnitCurrent)
            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Chooses a via routine by whether any selected via is locked and whether exactly two vias are
    ''' selected. A locked via stays in place and the others are placed relative to it. Without a
    ''' lock, one via is snapped and locked first.
    ''' </summary>
    Sub evaluate_vias()

        Dim vias As MGCPCB.Vias
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        Dim via As MGCPCB.Via
        Dim via_l As Boolean
        via_l = False
        For Each via In vias
            If via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                via_l = True
            End If
        Next
        If via_l Then
            If vias.Count = 2 Then
                Call evaluate_two_vias_with_lock()
            Else
                Call evaluate_many_vias_with_lock()
            End If
        Else
            If vias.Count = 2 Then
                Call evaluate_two_vias()
            Else
                Call evaluate_many_vias()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Spreads two unlocked vias symmetrically about their midpoint along the nearest 45-degree
    ''' direction. The gap between pad edges is the clearance rule, or the current gap if that is
    ''' more than twice the rule. Example: 0.5 diameter pads and a 0.2 rule put the centres 0.35
    ''' from the midpoint each, 0.7 apart.
    ''' </summary>
    Sub evaluate_two_vias()
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim via1, via2 As MGCPCB.Via
        Dim i As Integer
        Dim ls As Long
        Dim ob1, ob2 As Object

        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        ' The first via in the selection is `via1` and the second is `via2`. The clearance rule is
        ' queried between these two objects on the active route layer.
        i = 0
        For Each via In vias
            If i = 0 Then
                via1 = via
                ob1 = via
                ls = via.StartLayer
            End If
            If i = 1 Then
                via2 = via
                ob2 = via
            End If
            i = i + 1
        Next

        Dim tail, tail1, y As Double
        Dim layer As Integer
        Dim layer1, vs, dia1, dia2 As Double

        layer = app.Gui.ActiveRouteLayer
        vs = doc.Clearance.GetClearanceRule(ob1, ob2, layer, layer, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Debug.Print("vs is " & vs)

        ' writing code that does not deppend on the pad diameters being the same for both vias
        dia1 = 0
        dia2 = 0

        Dim geos As MGCPCB.Geometries
        Dim geo As MGCPCB.Geometry
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad

        ' Pad diameter is twice the radius of a circular pad geometry on the active route layer.
        ' If a via has no circular pad on that layer its diameter stays 0, and the routine stops
        ' with a message.
        pads = via1.Pads(0, False)

        For Each pad In pads
            If pad.Layer = layer Then
                geos = pad.Geometries
                For Each geo In geos
                    If geo.IsCircle Then
                        dia1 = geo.CircleR * 2
                    End If
                Next
            End If
        Next
        pads = Nothing
        pads = via2.Pads(0, False)

        For Each pad In pads
            If pad.Layer = layer Then
                geos = pad.Geometries
                For Each geo In geos
                    If geo.IsCircle Then
                        dia2 = geo.CircleR * 2
                    End If
                Next
            End If
        Next

        If dia1 = 0 Then
            MsgBox("Unable to get via diameter from the selected via.")
            Exit Sub
        End If
        If dia2 = 0 Then
            MsgBox("Unable to get via diameter from the selected via.")
            Exit Sub
        End If

        Dim d As Double
        ' `d` is the current gap between pad edges. If it is already more than twice the rule,
        ' that larger gap is kept. For example, a rule of 0.2 and an edge gap of 0.5 keeps 0.5.
        d = get_distance_between_points(via1.PositionX, via1.PositionY, via2.PositionX, via2.PositionY)
        d = d - dia1 / 2 - dia2 / 2
        Debug.Print("d is " & d & " and 2vs is " & 2 * vs)
        If d > 2 * vs Then
            ' if the existing via to via spacing is more than twice the via to via space then use the current space
            vs = d
        End If

        Dim a1, xt, yt As Double
        a1 = get_angle(via1.PositionX, via1.PositionY, via2.PositionX, via2.PositionY)
        a1 = Math.Round(a1 / 45, 0) * 45
        ' Adding or subtracting 180 turns the snapped direction around, so `via1` goes on the side
        ' opposite `via2`. A snapped 45 becomes 225 for `via1` and turns back to 45 for `via2`. An
        ' angle of 0 or 180 is sent to 180 or 360.
        If a1 > 180 Then
            a1 = a1 - 180
        Else
            a1 = a1 + 180
        End If

        Dim xc, yc As Double
        xc = (via1.PositionX + via2.PositionX) / 2
        yc = (via1.PositionY + via2.PositionY) / 2

        tail1 = vs / 2 + dia1 / 2
        yt = 0

        Dim nxy() As Double

        nxy = get_rotated_coordinate(tail1, yt, a1)
        tail1 = nxy(0)
        yt = nxy(1)

        tail1 = tail1 + xc
        yt = yt + yc

        If a1 > 180 Then
            a1 = a1 - 180
        Else
            a1 = a1 + 180
        End If
        tail = vs / 2 + dia2 / 2
        y = 0

        nxy = get_rotated_coordinate(tail, y, a1)
        tail = nxy(0)
        y = nxy(1)

        tail = tail + xc
        y = y + yc

        ' If setting a position throws, the transaction is ended without committing and a DRC
        ' message is shown.
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                via1.PositionX = tail1
                via1.PositionY = yt
                via2.PositionX = tail
                via2.PositionY = y
                doc.TransactionEnd(True)
            End If
            Exit Sub
        Catch
            doc.TransactionEnd(False)
            MsgBox("DRC Violation.  Please adjust and try again.")
        End Try

    End Sub
    ''' <summary>
    ''' Places many unlocked vias. One reference via is chosen from the bounding box of all via
    ''' centres, moved onto the nearest 45-degree ray from the box centre at its current distance,
    ''' and locked. The whole set is then handed to the locked-via routine, which places each
    ''' remaining via relative to it.
    ''' </summary>
    Sub evaluate_many_vias()
        Dim vias As MGCPCB.Vias
        Dim via, via_l, via_r, via_t, via_b As MGCPCB.Via
        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        Dim avg_y, avg_x, glt_x, lt_y, x, y As Double
        Dim vdg_max_x As Double
        Dim vdg_max_y As Double
        ' The sentinels of ±1e12 make the first via set each bound. The via with the smallest X
        ' and the via with the smallest Y are remembered while scanning.
        vdg_max_x = -1.0E+12
        vdg_max_y = -1.0E+12
        Dim vdg_min_x As Double
        Dim vdg_min_y As Double
        vdg_min_x = 1.0E+12
        vdg_min_y = 1.0E+12

        For Each via In vias

            If via.PositionX < vdg_min_x Then
                vdg_min_x = via.PositionX
                via_l = via
            End If

            If via.PositionX > vdg_max_x Then
                vdg_max_x = via.PositionX
            End If

            If via.PositionY < vdg_min_y Then
                vdg_min_y = via.PositionY
                via_b = via
            End If

            If via.PositionY > vdg_max_y Then
                vdg_max_y = via.PositionY
            End If
        Next

        avg_x = (vdg_max_x + vdg_min_x) / 2
        avg_y = (vdg_max_y + vdg_min_y) / 2

        x = vdg_max_x - vdg_min_x
        y = vdg_max_y - vdg_min_y


        ' A box less than a quarter as wide as it is tall counts as a column, and the bottom via
        ' becomes the reference. Otherwise the leftmost via does. If all centres share one Y, the
        ' Double division gives Infinity (or NaN when the width is also 0), the test is False, and
        ' the leftmost via is used.
        If (x / y) < 0.25 Then
            via = via_b
        Else
            via = via_l

        End If
        Dim a1, x1, y1 As Double

        a1 = get_angle(avg_x, avg_y, via.PositionX, via.PositionY)
        a1 = Math.Round(a1 / 45, 0) * 45
        x1 = get_distance_between_points(avg_x, avg_y, via.PositionX, via.PositionY)
        x = x1
        y = 0

        Dim xy() As Double

        xy = get_rotated_coordinate(x, y, a1)
        x = xy(0)
        y = xy(1)

        x = x + avg_x
        y = y + avg_y

        ' Locking the reference via in the same transaction as its move is what lets
        ' `evaluate_many_vias_with_lock` find exactly one locked via.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            Try
                via.PositionX = x
                via.PositionY = y
                via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked
                doc.TransactionEnd(True)
            Catch ex As Exception
                doc.TransactionEnd(False)
                MsgBox("DRC Violation.  Please adjust and try again.")
                Exit Sub
            End Try
        End If

        ' Selecting every via again keeps the full set in the selection that the locked-via
        ' routine reads next.
        For Each via In vias
            via.Selected = True
        Next

        Call evaluate_many_vias_with_lock()

    End Sub
    ''' <summary>
    ''' Keeps the locked via fixed and places the other via along the nearest 45-degree direction
    ''' from it. The spacing is the centre-to-centre distance of two pad radii plus the clearance,
    ''' or plus the current edge gap if that is more than twice the rule.
    ''' </summary>
    Sub evaluate_two_vias_with_lock()
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim via1, via2, via3 As MGCPCB.Via
        Dim i As Integer
        Dim ob1, ob2 As Object

        Dim layer As Integer = app.Gui.ActiveRouteLayer

        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' The locked via becomes `via2` and the unlocked one `via3`. If both are locked or both
        ' are unlocked, only one of the two variables is set.
        For Each via In vias
            If via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                via2 = via
                ob1 = via
            Else
                via3 = via
                ob2 = via
            End If
        Next
        Dim vs As Double
        vs = doc.Clearance.GetClearanceRule(ob1, ob2, layer, layer, MGCPCB.EPcbUnit.epcbUnitCurrent)

        Dim dia1, dia2 As Double
        dia1 = 0
        dia2 = 0

        Dim geos As MGCPCB.Geometries
        Dim geo As MGCPCB.Geometry
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad

        pads = via2.Pads(0, False)

        For Each pad In pads
            If pad.Layer = layer Then
                geos = pad.Geometries
                For Each geo In geos
                    If geo.IsCircle Then
                        dia1 = geo.CircleR * 2
                    End If
                Next
            End If
        Next
        pads = Nothing
        pads = via3.Pads(0, False)

        For Each pad In pads
            If pad.Layer = layer Then
                geos = pad.Geometries
                For Each geo In geos
                    If geo.IsCircle Then
                        dia2 = geo.CircleR * 2
                    End If
                Next
            End If
        Next

        If dia1 = 0 Then
            MsgBox("Unable to get via diameter from the selected via.")

            Exit Sub
        End If
        If dia2 = 0 Then
            MsgBox("Unable to get via diameter from the selected via.")

            Exit Sub
        End If

        Dim d As Double
        d = get_distance_between_points(via2.PositionX, via2.PositionY, via3.PositionX, via3.PositionY)
        d = d - dia1 / 2 - dia2 / 2
        If d > 2 * vs Then
            vs = d
        End If
        Dim a1, x, y As Double
        a1 = get_angle(via2.PositionX, via2.PositionY, via3.PositionX, via3.PositionY)
        a1 = Math.Round(a1 / 45, 0) * 45
        Dim xy() As Double

        ' The centre spacing is the half diameters plus the gap. Example: 0.5 and 0.5 pads with a
        ' 0.2 gap give 0.7, placed at the snapped angle from the locked via's centre.
        x = dia1 / 2 + vs + dia2 / 2
        y = 0

        xy = get_rotated_coordinate(x, y, a1)
        x = xy(0)
        y = xy(1)

        x = x + via2.PositionX
        y = y + via2.PositionY

        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                via3.PositionX = x
                via3.PositionY = y

                doc.TransactionEnd(True)
            End If
            Exit Sub
        Catch
            doc.TransactionEnd(False)
            MsgBox("DRC Violation.  Please adjust and try again.")

        End Try


    End Sub
    ''' <summary>
    ''' Places every unlocked selected via relative to the single locked via. Each one is set at
    ''' pad-radius-plus-gap distance along its own nearest 45-degree direction from the locked via.
    ''' More than one locked via aborts.
    ''' </summary>
    Sub evaluate_many_vias_with_lock()
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim lv, v3 As MGCPCB.Via
        Dim i As Integer
        Dim ob1, ob2 As Object
        Dim layer As Integer = app.Gui.ActiveRouteLayer

        vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)

        Dim lc As Integer
        lc = 0
        For Each via In vias
            If via.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                lv = via
                lc = lc + 1
            End If
        Next

        If lc > 1 Then
            MsgBox("You have selected more than one locked via. Aborting.")
            Exit Sub
        End If

        Dim x1, y1 As Double
        x1 = lv.PositionX
        y1 = lv.PositionY

        ' Each unlocked via gets its own clearance query, its own diameter lookup and its own
        ' transaction. A failure on one via ends that via's transaction uncommitted and shows a
        ' message, and the loop continues with the next via.
        For Each via In vias
            If Not (via.UniqueId = lv.UniqueId) Then

                ob1 = lv
                ob2 = via
                v3 = via
                Dim vs As Double
                vs = doc.Clearance.GetClearanceRule(ob1, ob2, layer, layer, MGCPCB.EPcbUnit.epcbUnitCurrent)

                Dim dia1, dia2 As Double
                dia1 = 0
                dia2 = 0

                Dim geos As MGCPCB.Geometries
                Dim geo As MGCPCB.Geometry
                Dim pads As MGCPCB.Pads
                Dim pad As MGCPCB.Pad

                pads = lv.Pads(0, False)

                For Each pad In pads
                    If pad.Layer = layer Then
                        geos = pad.Geometries
                        For Each geo In geos
                            If geo.IsCircle Then
                                dia1 = geo.CircleR * 2
                            End If
                        Next
                    End If
                Next
                pads = Nothing
                pads = v3.Pads(0, False)

                For Each pad In pads
                    If pad.Layer = layer Then
                        geos = pad.Geometries
                        For Each geo In geos
                            If geo.IsCircle Then
                                dia2 = geo.CircleR * 2
                            End If
                        Next
                    End If
                Next

                If dia1 = 0 Then
                    MsgBox("Unable to get via diameter from the selected via.")

                    Exit Sub
                End If
                If dia2 = 0 Then
                    MsgBox("Unable to get via diameter from the selected via.")

                    Exit Sub
                End If

                Dim d As Double
                d = get_distance_between_points(lv.PositionX, lv.PositionY, v3.PositionX, v3.PositionY)
                d = d - dia1 / 2 - dia2 / 2
                ' The same spacing rule as with two vias: the clearance rule is replaced by the
                ' current edge gap only when that gap is more than twice the rule.
                If d > 2 * vs Then
                    vs = d
                End If
                Dim a1, x, y As Double
                a1 = get_angle(lv.PositionX, lv.PositionY, v3.PositionX, v3.PositionY)
                a1 = Math.Round(a1 / 45, 0) * 45
                Dim xy() As Double

                x = dia1 / 2 + vs + dia2 / 2
                y = 0

                xy = get_rotated_coordinate(x, y, a1)
                x = xy(0)
                y = xy(1)

                x = x + lv.PositionX
                y = y + lv.PositionY


                Try
                    If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                        v3.PositionX = x
                        v3.PositionY = y

                        doc.TransactionEnd(True)
                    End If
                Catch
                    doc.TransactionEnd(False)
                    MsgBox("DRC Violation.  Please adjust and try again.")

                End Try
            End If
        Next


    End Sub
    ''' <summary>
    ''' Fills the selected pin's pad with a grid of vias of the net class's via type. A pad with a
    ''' circular geometry goes to the ring routine instead. The grid fits as many vias as can be
    ''' separated by the clearance on each axis, spreads the extra space evenly, rotates with the
    ''' pin, and places a via only at grid points inside the pin geometry.
    ''' </summary>
    Sub fill_pad_with_vias()
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim comp As MGCPCB.Component
        Dim orientation As Double
        Dim padstr, padstr_temp As MGCPCB.Padstack
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim geoms As MGCPCB.Geometries
        Dim geom As MGCPCB.Geometry
        Dim pin_geom As MGCPCB.Geometry
        Dim dist, distx, disty, difx, dify, avgx, avgy, longest As Double
        Dim xy() As Double
        Dim rot_coords(1) As Double
        Dim extrema As MGCPCB.Extrema
        Dim netclass As MGCPCB.NetClass

        Dim layer As Integer = app.Gui.ActiveRouteLayer

        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' `pin_geom` ends as the first geometry of the last pad of the last selected pin. That
        ' geometry is the outline used by the enclosure test below.
        For Each pin In pins
            pads = pin.Pads(0, False)
            For Each pad In pads
                geoms = pad.Geometries
                For Each pin_geom In geoms
                    Exit For
                Next
            Next
        Next

        ' The padstack's layer-0 pads decide round versus rectangular. The first circular geometry
        ' found hands off to the ring routine and jumps to the final close.
        padstr = pin.OriginalPadstack
        pads = padstr(0)
        For Each pad In pads
            geoms = pad.Geometries
            For Each geom In geoms
                If geom.IsCircle Then
                    Call fill_round_pad_with_vias()
                    GoTo too_small
                End If
            Next geom
        Next pad

        extrema = pad.Extrema
        difx = extrema.MaxX - extrema.MinX
        disty = extrema.MaxY - extrema.MinY

        If difx > disty Then
            longest = difx
        Else
            longest = disty
        End If

        Debug.Print("Original padstack x and y are " & difx & "," & disty)

        netclass = pin.Net.NetClass
        Debug.Print("netclass name is " & netclass.Name)

        ' The via padstack comes from the net class for the span from layer 1 to the board's layer
        ' count. Its pad on the pin's layer gives the via diameter `vd`.
        padstr_temp = netclass.ViaPadstackToUse(1, doc.LayerCount, "(Master)")

        'This section calculates the via diameter
        Dim vd As Double
        vd = 0
        pads = padstr_temp(pin.Layer)
        For Each pad In pads
            geoms = pad.Geometries
            For Each geom In geoms
                If geom.IsCircle Then
                    vd = geom.CircleR * 2
                End If
            Next geom
        Next pad
        If vd = 0 Then
            MsgBox("Unable to get via diameter from default via.")
            Exit Sub
        End If
        'This section calculates vs, via to via spacing between vias
        Dim v1 As MGCPCB.Via
        Dim v2 As MGCPCB.Via
        v1 = Nothing
        v2 = Nothing
        Dim vs As Double
        vs = 0
        ' Two temporary vias are placed at opposite corners of the pin's extents so that the
        ' clearance rule can be asked for an actual via pair. They are deleted in the same
        ' transaction, so only the measured spacing is kept.
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            v1 = doc.PutVia(pin.Extrema.MinX + vd / 2, pin.Extrema.MinY + vd / 2, padstr_temp, pin.Net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
            v2 = doc.PutVia(pin.Extrema.MaxX - vd / 2, pin.Extrema.MaxY - vd / 2, padstr_temp, pin.Net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)

            Dim ob1, ob2 As Object
            ob1 = Nothing
            ob2 = Nothing
            If Not v1 Is Nothing Then
                ob1 = v1
            End If
            If Not v2 Is Nothing Then
                ob2 = v2
            End If
            vs = doc.Clearance.GetClearanceRule(ob1, ob2, layer, layer, MGCPCB.EPcbUnit.epcbUnitCurrent)
            v1.Delete()
            v2.Delete()
            doc.TransactionEnd(True)
        End If
        If vs = 0 Then
            MsgBox("Unable to determine minimum via spacing. Try again.")
            Exit Sub
        End If
        ' The spacing grows by 10 percent at a time until 30 spacings cover the longest side.
        ' Example: longest side 10 and spacing 0.1 stops at 0.1 × 1.1^13 ≈ 0.345, because 12 steps
        ' only reach about 9.41.
        If longest > 30 * vs Then
            While longest > 30 * vs
                vs = vs * 1.1
            End While
        End If

        ' At least one axis must fit two vias plus one spacing. Otherwise the pad is treated as
        ' too small and the routine goes straight to closing the form.
        If (difx > (2 * vd + vs) Or disty > (2 * vd + vs)) Then
            ' proceed with putting vias under the pad
        Else
            ' pad is too small to put more than one via in.
            GoTo too_small
        End If

        Dim numtestx As Double
        numtestx = 0
        Dim numtesty As Double
        numtesty = 0
        Dim numtest As Integer
        numtest = 0
        Dim numtest_y As Integer
        numtest_y = 0
        Dim t As Integer

        ' Counts how many vias fit along X: n vias need n × `vd` + (n−1) × `vs`. Example: width
        ' 2.0, `vd` 0.5, `vs` 0.2: two need 1.2, three need 1.9, four need 2.6, so `numtest` = 3.
        ' The outer `While` ends on the first pass.
        While (difx >= numtestx)
            numtestx = vd
            numtest = 1
            numtestx = vd + vs + vd
            If numtestx > difx Then
                Exit While
            End If
            numtest = 2
            For t = 1 To 10000
                numtestx = numtestx + vd + vs
                If numtestx > difx Then
                    Exit While
                End If
                numtest = numtest + 1
            Next t
        End While

        While (disty >= numtesty)
            numtesty = vd
            numtest_y = 1
            numtesty = vd + vs + vd
            If numtesty > disty Then
                Exit While
            End If
            numtest_y = 2
            For t = 1 To 10000
                numtesty = numtesty + vd + vs
                If numtesty > disty Then
                    Exit While
                End If
                numtest_y = numtest_y + 1
            Next t

        End While

        ' The leftover width is spread as equal gaps: (2.0 − 1.5) / 2 = 0.25 in the example,
        ' giving a pitch of 0.75. A single column divides by zero here, but that pitch is only
        ' applied after the last via of a row, so it never affects a placed via.
        avgx = (difx - vd * numtest) / (numtest - 1)
        avgy = (disty - vd * numtest_y) / (numtest_y - 1)

        ' go through all points in an array of x,y to add offsets
        Dim x, y, n, o As Integer
        x = 0
        Dim vias_array(numtest * numtest_y, 1)
        ' Columns start half a via in from the left pad edge, at −0.75 in the example, giving
        ' −0.75, 0 and 0.75. A single row or column is centred at 0. `disty` is reused from here
        ' on as the row coordinate.
        dify = -(difx / 2) + vd / 2
        If numtest = 1 Then dify = 0
        disty = -(disty / 2) + vd / 2
        If numtest_y = 1 Then disty = 0

        n = 0
        For y = 0 To numtest_y - 1
            For x = 0 To numtest - 1
                vias_array(n, 0) = dify
                vias_array(n, 1) = disty
                n = n + 1
                dify = dify + vd + avgx
            Next x
            dify = -(difx / 2) + vd / 2
            disty = disty + vd + avgy
        Next y

        ' Grid offsets are built in the pad's own frame, so they are rotated by the pin's
        ' orientation before being translated to the pin's centre.
        For n = 0 To UBound(vias_array, 1)
            'The section of code that rotates each of the via alignment points.
            xy = get_rotated_coordinate(vias_array(n, 0), vias_array(n, 1), pin.Orientation)
            vias_array(n, 0) = xy(0)
            vias_array(n, 1) = xy(1)
        Next

        For n = 0 To UBound(vias_array, 1)
            vias_array(n, 0) = vias_array(n, 0) + pin.PositionX
            vias_array(n, 1) = vias_array(n, 1) + pin.PositionY

        Next


        For n = 0 To UBound(vias_array, 1)
            distx = vias_array(n, 0)
            disty = vias_array(n, 1)
            Try
                doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC)
                ' Only grid points that fall inside the pad outline get a via, so corners of
                ' non-rectangular pads stay empty. DRC is on for these transactions. An exception
                ' on one point ends its transaction undone, and the remaining points are still tried.
                If pin_geom.IsPointEnclosed(distx, disty, doc.CurrentUnit) Then
                    doc.PutVia(distx, disty, padstr_temp, pin.Net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
                doc.TransactionEnd(True)
            Catch ex As Exception
                doc.TransactionEnd(False)
            End Try
        Next n
        Dim done As Boolean
        done = False
        gui.ProcessCommand("Undo", True)

too_small:
        Me.Close()


    End Sub

    ''' <summary>
    ''' Rings a round pad with eight vias, one every 45 degrees starting at 0. The ring radius lies
    ''' halfway between the drill hole's edge and the pad's edge. The routine closes without placing
    ''' anything if the via pad is wider than the pin's pad.
    ''' </summary>
    Sub fill_round_pad_with_vias()
        Dim pin As MGCPCB.Pin
        Dim pins As MGCPCB.Pins
        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' The empty loop leaves `pin` as the last selected pin, and the later empty loops do the
        ' same for `pad`.
        For Each pin In pins
        Next
        Dim via_padstr, padstr As MGCPCB.Padstack
        Dim xy() As Double
        Dim r, comp_n_rot, dx, dy, distx, disty, x0, y0, vd, vs, longest As Double
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim v1, v2 As MGCPCB.Via
        Dim extrema As MGCPCB.Extrema
        Dim netclass As MGCPCB.NetClass
        x0 = pin.PositionX
        y0 = pin.PositionY
        Dim geoms As MGCPCB.Geometries
        Dim geom As MGCPCB.Geometry
        Dim r1 As Double
        ' Surface-mount pins have no hole, so the inner edge of the ring is the pin centre. For
        ' other pins the hole value is used as a diameter, halved below.
        If pin.IsSMD() Then
            r1 = 0
        Else
            Dim holes As MGCPCB.Holes
            Dim hole As MGCPCB.Hole
            holes = pin.Holes
            For Each hole In holes
                r1 = hole(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Next
        End If

        padstr = pin.OriginalPadstack
        pads = padstr(0)
        For Each pad In pads
        Next

        extrema = pad.Extrema
        dx = extrema.MaxX - extrema.MinX
        dy = extrema.MaxY - extrema.MinY

        netclass = pin.Net.NetClass

        via_padstr = netclass.ViaPadstackToUse(1, doc.LayerCount, "(Master)")
        pads = via_padstr(pin.Component.Layer)
        For Each pad In pads
        Next
        distx = pad.Extrema.MaxX - pad.Extrema.MinX
        If distx > dx Then
            Me.Close()
            Exit Sub
        End If

        ' Example: pad 2.0 wide and hole 0.8 give (1.0 − 0.4) / 2 + 0.4 = 0.7, halfway between the
        ' hole edge at 0.4 and the pad edge at 1.0.
        r = ((dx / 2) - (r1 / 2)) / 2 + r1 / 2

        ' now that the radius for the placement of the vias is known, place the vias around the pin.

        Dim N As Integer
        Dim xy0() As Double

        ' `Step 45` up to 355 gives 0, 45, … 315: eight positions. Each via is placed in its own
        ' transaction with DRC off.
        For N = 0 To 355 Step 45
            xy0 = get_rotated_coordinate(r, 0, N)
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                doc.PutVia(xy0(0) + x0, xy0(1) + y0, via_padstr, pin.Net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                doc.TransactionEnd(True)
            End If
        Next

        Me.Close()

    End Sub
    ''' <summary>
    ''' Puts an eight-via ring around each selected mounting hole, using the hole's net and the net
    ''' class's via padstack. The ring radius is halfway between the hole edge and the pad edge. A
    ''' hole whose pad is narrower than the via pad jumps to the close, so later holes in the
    ''' selection get no vias.
    ''' </summary>
    Sub fill_mounting_hole_with_vias()
        Dim mhs As MGCPCB.MountingHoles
        Dim mh As MGCPCB.MountingHole
        mhs = doc.MountingHoles(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim pin As MGCPCB.Pin
        Dim pins As MGCPCB.Pins
        Dim via_padstr, padstr As MGCPCB.Padstack
        Dim xy() As Double
        Dim rot_coords(1) As Double
        Dim r, comp_n_rot, dx, dy, distx, disty, x0, y0, vd, vs, longest As Double
        Dim r1 As Double
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim v1, v2 As MGCPCB.Via
        Dim extrema As MGCPCB.Extrema
        Dim netclass As MGCPCB.NetClass

        For Each mh In mhs
            x0 = mh.PositionX
            y0 = mh.PositionY

            Dim holes As MGCPCB.Holes
            Dim hole As MGCPCB.Hole
            holes = mh.Holes
            For Each hole In holes
                r1 = hole(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Next

            padstr = mh.OriginalPadstack
            pads = padstr(0)
            For Each pad In pads
            Next

            extrema = pad.Extrema
            dx = extrema.MaxX - extrema.MinX
            dy = extrema.MaxY - extrema.MinY

            Dim net As MGCPCB.Net
            net = mh.Net
            netclass = net.NetClass
            Debug.Print("net is " & net.Name)

            via_padstr = netclass.ViaPadstackToUse(1, doc.LayerCount, "(Master)")
            ' The via's pad width is read from padstack layer 1 and compared with the
            ' mounting-hole pad width from layer 0.
            pads = via_padstr(1)
            For Each pad In pads
            Next
            vd = pad.Extrema.MaxX - pad.Extrema.MinX
            Debug.Print("vd is " & vd & " and x is " & dx)

            If vd > dx Then
                ' pad is too small to put vias in.
                GoTo too_small
            End If

            r = ((dx / 2) - (r1 / 2)) / 2 + r1 / 2
            Debug.Print("d is " & r)
            Dim N As Integer
            For N = 0 To 355 Step 45
                xy = get_rotated_coordinate(r, 0, N)
                Debug.Print("for n of " & N & " trying to place a via at " & xy(0) + x0 & "," & xy(1) + y0)
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    Debug.Print("trying to place a via at " & xy(0) + x0 & "," & xy(1) + y0)
                    doc.PutVia(xy(0) + x0, xy(1) + y0, via_padstr, net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    Debug.Print("was via placed?")
                    doc.TransactionEnd(True)
                End If
            Next
        Next
too_small:
        Me.Close()
    End Sub
    ''' <summary>
    ''' Hides the form and builds the path to a setup text file under a "setup_files" folder next to
    ''' the running executable. `bin_path` ends with a backslash so that the relative part can be
    ''' appended directly.
    ''' </summary>
    Sub do_setup()

        Dim c_file_data As New ArrayList
        bin_path = System.Windows.Forms.Application.StartupPath & "\"
        setup_path = bin_path & "setup_files\diff_pair_pad_exit_45.txt"
        Me.Visible = False
        Dim i As Integer
        Dim s, var As String
        Dim component_parts As String()

    End Sub

    ''' <summary>
    ''' Returns the angle from a via or pin centre to the nearest endpoint of a trace on its net on
    ''' the active route layer. A valid via is used first, then a valid pin. If neither is usable,
    ''' `proceed` is set to False and 0 is returned.
    ''' </summary>
    Function get_open_connection_angle(via As MGCPCB.Via, pin As MGCPCB.Pin) As Double
        ' this sub is called only for pins and vias that have been established to have open connections

        ' find the shorest trace connected to the pin or via and derive the angle to that point.

        Dim ctr, sr1, sr2 As Integer
        Dim traces As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim g As Object
        Dim geom As MGCPCB.Geometry
        Dim geoms As MGCPCB.Geometries
        Dim dist As Double
        Dim trace_list As New ArrayList
        Dim xy(3) As Double
        Dim d1 As Double

        Debug.Print("in get_open_connection_angle")


        If Not via Is Nothing Then

            If via.IsValid Then
                Debug.Print("via is valid")

                GoTo via_section
            End If
        Else

            Debug.Print("via is nothing")

        End If
        If Not pin Is Nothing Then
            If pin.IsValid Then
                Debug.Print("pin is valid")

                GoTo pin_section
            End If
        Else
            Debug.Print("pin is nothing")
        End If
        proceed = False
        d1 = 0
        GoTo done

via_section:
        Debug.Print("in via_section")
        ' Only the first and last points of each trace's coordinate array are recorded. Row 0 is X
        ' and row 1 is Y, and `UBound(g, 2)` is the last point index.
        traces = via.Net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        trace_list.Clear()
        For Each trace In traces
            If Not trace.Layer = app.Gui.ActiveRouteLayer Then
                GoTo next_trace
            End If
            geom = trace.Geometry
            g = geom.Coords(MGCPCB.EPcbUnit.epcbUnitCurrent)
            xy = New Double(3) {}
            xy(0) = g(0, 0)
            xy(1) = g(1, 0)
            xy(2) = g(0, UBound(g, 2))
            xy(3) = g(1, UBound(g, 2))
next_trace:
            trace_list.Add(xy)
        Next

        Dim min_dist As Double
        min_dist = 1000000
        Dim cnt2, cnt3 As Integer
        Dim x0, y0 As Double
        Dim x As Double
        Dim y As Double
        x0 = via.PositionX
        y0 = via.PositionY
        ' Each trace contributes two candidate endpoints. `ctr` remembers the closest trace and
        ' `sr2` which end, 0 for the start and 1 for the end. The starting minimum of 1,000,000
        ' means any endpoint at least that far away is never chosen.
        For sr1 = 0 To trace_list.Count - 1
            xy = trace_list(sr1)
            cnt2 = 0
            cnt3 = 1
            x = xy(0)
            y = xy(1)
            d1 = get_distance_between_points(x0, y0, x, y)
            If d1 < min_dist Then
                min_dist = d1
                ctr = sr1
                sr2 = cnt2

            End If
            x = xy(2)
            y = xy(3)
            d1 = get_distance_between_points(x0, y0, x, y)
            If d1 < min_dist Then
                min_dist = d1
                ctr = sr1
                sr2 = cnt3

            End If

        Next
        xy = trace_list(ctr)
        If sr2 = 0 Then
            x = xy(0)
            y = xy(1)
        Else
            x = xy(2)
            y = xy(3)
        End If

        d1 = get_angle(x0, y0, x, y)
        GoTo done


pin_section:
        Debug.Print("in pin_section")
        traces = pin.Net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
        trace_list.Clear()
        For Each trace In traces
            If Not trace.Layer = app.Gui.ActiveRouteLayer Then
                GoTo next_trace2
            End If
            geom = trace.Geometry
            g = geom.Coords(MGCPCB.EPcbUnit.epcbUnitCurrent)
            xy = New Double(3) {}
            xy(0) = g(0, 0)
            xy(1) = g(1, 0)
            xy(2) = g(0, UBound(g, 2))
            xy(3) = g(1, UBound(g, 2))
next_trace2:
            trace_list.Add(xy)
        Next

        ' A pin with no recorded traces falls back to the direction of its nearest unconnected
        ' from-to.
        If trace_list.Count = 0 Then
            d1 = get_ft_angle_pin(pin)
            Return d1
        End If

        min_dist = 1000000
        x0 = pin.PositionX
        y0 = pin.PositionY
        For sr1 = 0 To trace_list.Count - 1
            xy = trace_list(sr1)
            cnt2 = 0
            cnt3 = 1
            x = xy(0)
            y = xy(1)
            d1 = get_distance_between_points(x0, y0, x, y)
            If d1 < min_dist Then
                min_dist = d1
                ctr = sr1
                sr2 = cnt2

            End If
            x = xy(2)
            y = xy(3)
            d1 = get_distance_between_points(x0, y0, x, y)
            If d1 < min_dist Then
                min_dist = d1
                ctr = sr1
                sr2 = cnt3

            End If

        Next
        xy = trace_list(ctr)
        If sr2 = 0 Then
            x = xy(0)
            y = xy(1)
        Else
            x = xy(2)
            y = xy(3)
        End If

        d1 = get_angle(x0, y0, x, y)

done:
        Return d1


    End Function
    ''' <summary>
    ''' Gives the direction in which the open connection nearest to the via leaves. It takes the
    ''' selected unconnected from-to with an endpoint closest to the via and returns the angle from
    ''' that nearer end toward the farther end. Example: via at (0,0) and a from-to from (1,0) to
    ''' (5,0) returns the angle pointing along +x.
    ''' </summary>
    Public Function get_ft_angle_via(via As MGCPCB.Via) As Double
        Dim ac, net As MGCPCB.Net
        Dim p1, p2 As pt2
        Dim yn As Boolean
        Dim srt, srto As Object
        Dim back As Boolean
        Dim dist As Double
        Dim rot_ang As Double
        Dim ang As Double
        Dim loop_chosen As Integer
        Dim a2 As Double
        Dim xya(1) As Double
        Dim arr(3) As Double
        Dim arrlist As New ArrayList
        Dim d1, d2 As Double
        Dim fromtos As MGCPCB.FromTos
        Dim ft As MGCPCB.FromTo

        Debug.Print("via position is " & Int(via.PositionX) & "," & Int(via.PositionY))
        net = via.Net
        Dim i As Integer
        fromtos = doc.FromTos(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbFromToType.epcbFromToUnconnected)
        arrlist.Clear()

        For Each ft In fromtos
            arr = New Double(3) {}
            arr(0) = ft.FromX
            arr(1) = ft.FromY
            arr(2) = ft.ToX
            arr(3) = ft.ToY
            Debug.Print("fromto is at " & arr(0) & "," & arr(1) & " TO " & arr(2) & "," & arr(3))
            arrlist.Add(arr)

        Next

        d1 = 100000000
        For i = 0 To arrlist.Count - 1
            arr = arrlist(i)
            d2 = get_distance_between_points(via.PositionX, via.PositionY, arr(0), arr(1))
            If d2 < d1 Then
                d1 = d2
                loop_chosen = i
            End If
            d2 = get_distance_between_points(via.PositionX, via.PositionY, arr(2), arr(3))
            If d2 < d1 Then
                d1 = d2
                loop_chosen = i
            End If

        Next
        ' The chosen from-to's two ends are measured again so that the angle is always taken from
        ' the end near the via toward the far end, whichever of From or To that is.
        arr = arrlist(loop_chosen)
        d1 = get_distance_between_points(via.PositionX, via.PositionY, arr(0), arr(1))
        d2 = get_distance_between_points(via.PositionX, via.PositionY, arr(2), arr(3))
        Debug.Print("d1 is " & d1 & "; d2 is " & d2)
        If d1 < d2 Then
            ang = get_angle(arr(0), arr(1), arr(2), arr(3))
        Else
            ang = get_angle(arr(2), arr(3), arr(0), arr(1))
        End If


        Debug.Print("ang is " & ang)
        Return ang


    End Function
    ''' <summary>
    ''' Like `get_ft_angle_via`, but first drops from-tos whose net name differs from the pin's net,
    ''' so only the pin's own open connections are considered. The angle is taken from the nearer
    ''' end toward the farther end of the closest one.
    ''' </summary>
    Public Function get_ft_angle_pin(pin As MGCPCB.Pin) As Double
        Dim ac, net As MGCPCB.Net
        Dim p1, p2 As pt2
        Dim yn As Boolean
        Dim srt, srto As Object
        Dim back As Boolean
        Dim dist As Double
        Dim rot_ang As Double
        Dim ang As Double
        Dim loop_chosen As Integer
        Dim a2 As Double
        Dim xya(1) As Double
        Dim arr(3) As Double
        Dim arrlist As New ArrayList
        Dim d1, d2 As Double
        Dim fromtos As MGCPCB.FromTos
        Dim ft As MGCPCB.FromTo
        net = pin.Net

        Dim i As Integer
        fromtos = doc.FromTos(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbFromToType.epcbFromToUnconnected)
        Try

            Debug.Print("there are " & fromtos.Count & " fromtos in the collection")

            ' Items are removed from the last index down so that each removal doesn't shift the
            ' indices still to be visited. Any exception is printed and ignored, and the loop
            ' continues with whatever the collection still holds.
            For i = fromtos.Count - 1 To 0 Step -1
                ft = fromtos.Item(i)
                If Not (ft Is Nothing) Then
                    If Not (ft.Net.Name = net.Name) Then
                        fromtos.Remove(i)
                    End If
                End If
            Next
            Debug.Print("there are now " & fromtos.Count & " fromtos in the collection")
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try

        arrlist.Clear()

        For Each ft In fromtos
            arr = New Double(3) {}
            arr(0) = ft.FromX
            arr(1) = ft.FromY
            arr(2) = ft.ToX
            arr(3) = ft.ToY
            Debug.Print("fromto is at " & arr(0) & "," & arr(1) & " TO " & arr(2) & "," & arr(3))
            arrlist.Add(arr)

        Next

        d1 = 100000000
        For i = 0 To arrlist.Count - 1
            arr = arrlist(i)
            d2 = get_distance_between_points(pin.PositionX, pin.PositionY, arr(0), arr(1))
            If d2 < d1 Then
                d1 = d2
                loop_chosen = i
            End If
            d2 = get_distance_between_points(pin.PositionX, pin.PositionY, arr(2), arr(3))
            If d2 < d1 Then
                d1 = d2
                loop_chosen = i
            End If

        Next
        arr = arrlist(loop_chosen)
        d1 = get_distance_between_points(pin.PositionX, pin.PositionY, arr(0), arr(1))
        d2 = get_distance_between_points(pin.PositionX, pin.PositionY, arr(2), arr(3))
        Debug.Print("d1 is " & d1 & "; d2 is " & d2)
        If d1 < d2 Then
            ang = get_angle(arr(0), arr(1), arr(2), arr(3))
        Else
            ang = get_angle(arr(2), arr(3), arr(0), arr(1))
        End If


        Debug.Print("ang is " & ang)
        Return ang


    End Function
    ''' <summary>
    ''' Returns "R" when `ft_a` lies in the half-turn clockwise from `a1`, "L" when it lies in the
    ''' counter-clockwise half, and "U" when the two are equal or opposite. Example: `a1` = 90 (up)
    ''' with `ft_a` = 0 gives "R"; `a1` = 270 (down) with `ft_a` = 180 also gives "R".
    ''' </summary>
    Public Function get_ft_side(a1 As Double, ft_a As Double) As String
        ' if the line along which the open connection will progress bisects the quadrant  then the side will not be determinant.
        ' this can happen where the pin is bisecting a 45 degree.
        If a1 = ft_a Then
            get_ft_side = "U"
            Exit Function
        End If

        ' Both "U" tests use exact floating-point equality, so only exactly equal or exactly
        ' opposite angles count as undetermined.
        If Math.Abs(a1 - ft_a) = 180 Then
            get_ft_side = "U"
            Exit Function
        End If
        Debug.Print(vbCrLf)
        Debug.Print("in get_ft_side, a1 is " & a1)
        Debug.Print("in get_ft_side, ft_a is " & ft_a)
        ' For `a1` in [0,180], right is `ft_a` in [0, `a1`) or (`a1` + 180, 360); everything else
        ' is left. An `a1` of 360 or more, or a negative one, reaches neither branch, and the
        ' function returns Nothing.
        If a1 >= 0 And a1 <= 180 Then
            Debug.Print("in a1 >= 0 And a1 <= 180")
            If Not (ft_a >= 0 And ft_a < a1) Then
                If Not (ft_a > a1 + 180 And ft_a < 360) Then
                    ' ft_a is not in the right range
                    get_ft_side = "L"
                    GoTo got_side
                End If
            End If
            get_ft_side = "R"
            GoTo got_side
        End If

        If a1 > 180 And a1 < 360 Then
            Debug.Print("in a1 > 180 And a1 < 360")
            If ft_a < a1 And ft_a > a1 - 180 Then
                get_ft_side = "R"
                GoTo got_side
            Else
                ' ft_a is not in the right range
                get_ft_side = "L"
                GoTo got_side
            End If
        End If
got_side:
        Debug.Print("in get_ft_side, ft_side is " & get_ft_side)
        Debug.Print(vbCrLf)


        Return get_ft_side


    End Function

    ''' <summary>
    ''' Builds two three-point paths in board coordinates, one for each via, for a pair of traces
    ''' leaving the vias side by side toward side `ft_side`. Offsets are laid out in a frame centred
    ''' on the vias' midpoint, x along the exit direction and y across the pair. They are then
    ''' rotated by `a2` and translated. Each array is indexed (coordinate, point), with row 2 a zero
    ''' Z.
    ''' </summary>
    Function get_points_set_via(via1 As MGCPCB.Via, via2 As MGCPCB.Via, a1 As Double, ft_side As String) As points_set
        Dim pa, pb As MGCPCB.Via
        Dim ob1, ob2 As Object
        Dim ary1 As New points_set
        Dim ptary1(2, 2) As Object
        Dim ptary2(2, 2) As Object
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net
        Dim xa, ya, xb, yb As Double
        Dim netclass As MGCPCB.NetClass
        Dim tw, dt, trace_diameter As Double
        Dim i As Integer
        Dim a2 As Double
        Dim d, td, cen_x, cen_y As Double
        Dim sr1 As Integer
        Dim xy_array(1) As Double

        sr1 = gui.ActiveRouteLayer
        net = via1.Net
        netclass = net.NetClass

        tw = netclass.TypicalTraceWidth(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
        ' Angles other than 0, 90, 180 and 270 add 0.001, in current units, to the trace clearance
        ' from the net class.
        Select Case a1
            Case 0
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case Else
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) + 0.001
        End Select
        xa = via1.PositionX
        ya = via1.PositionY
        xb = via2.PositionX
        yb = via2.PositionY

        d = ((xb - xa) ^ 2 + (yb - ya) ^ 2) ^ 0.5
        cen_x = (xa + xb) / 2
        cen_y = (ya + yb) / 2
        ' `td` is half the via spacing left after one clearance and one trace width. Example: `d`
        ' 1.0, `dt` 0.1, `tw` 0.1 give `td` 0.4. The traces sit at y = ±0.1, 0.2 apart centre to
        ' centre, and bend at x = ±0.4 and end at ±0.6.
        td = (d - dt - tw) / 2
        Select Case a1
            Case Is >= 0, Is < 90
                a2 = (360 - (90 - a1))
            Case Is > 270, Is <= 360
                a2 = (a1 - 90)
        End Select
        ' Only "L" and "R" fill the offsets. They are mirror images in x, with negative x for "L".
        Select Case ft_side
            Case "L"
                ' project line in L direction

                ptary1(0, 0) = 0
                ptary1(1, 0) = -(d / 2)
                ptary1(2, 0) = 0
                ptary1(0, 1) = -td
                ptary1(1, 1) = -(dt / 2 + tw / 2)
                ptary1(2, 1) = 0
                ptary1(0, 2) = -(td + td / 2)
                ptary1(1, 2) = -(dt / 2 + tw / 2)
                ptary1(2, 2) = 0

                ptary2(0, 0) = 0
                ptary2(1, 0) = d / 2
                ptary2(2, 0) = 0
                ptary2(0, 1) = -td
                ptary2(1, 1) = (dt / 2 + tw / 2)
                ptary2(2, 1) = 0
                ptary2(0, 2) = -(td + td / 2)
                ptary2(1, 2) = (dt / 2 + tw / 2)
                ptary2(2, 2) = 0
            Case "R"
                ptary1(0, 0) = 0
                ptary1(1, 0) = -(d / 2)
                ptary1(2, 0) = 0
                ptary1(0, 1) = td
                ptary1(1, 1) = -(dt / 2 + tw / 2)
                ptary1(2, 1) = 0
                ptary1(0, 2) = td + td / 2
                ptary1(1, 2) = -(dt / 2 + tw / 2)
                ptary1(2, 2) = 0

                ptary2(0, 0) = 0
                ptary2(1, 0) = d / 2
                ptary2(2, 0) = 0
                ptary2(0, 1) = td
                ptary2(1, 1) = (dt / 2 + tw / 2)
                ptary2(2, 1) = 0
                ptary2(0, 2) = td + td / 2
                ptary2(1, 2) = (dt / 2 + tw / 2)
                ptary2(2, 2) = 0

        End Select

        For i = 0 To 2
            xy_array = get_rotated_coordinate(ptary1(0, i), ptary1(1, i), a2)
            ptary1(0, i) = xy_array(0) + cen_x
            ptary1(1, i) = xy_array(1) + cen_y

            xy_array = get_rotated_coordinate(ptary2(0, i), ptary2(1, i), a2)
            ptary2(0, i) = xy_array(0) + cen_x
            ptary2(1, i) = xy_array(1) + cen_y

        Next

        ' Point 0 of each path is replaced by the via's own position after rotation, so the path
        ' always starts exactly at the via centre.
        ptary1(0, 0) = via1.PositionX
        ptary1(1, 0) = via1.PositionY

        ptary2(0, 0) = via2.PositionX
        ptary2(1, 0) = via2.PositionY
        ary1.ptary1 = ptary1
        ary1.ptary2 = ptary2
        Return ary1

    End Function

    ''' <summary>
    ''' Builds two four-point exit paths, one for each pin, with points at the pin, at the pad's
    ''' edge and at two bend points. The local frame is centred on the pins' midpoint, the spacing
    ''' is half a trace pitch, and pad size comes from the pin's layer-0 pad on the pin's layer. Pad
    ''' width and height swap when the exit direction isn't a multiple of 180 degrees off the pin's
    ''' orientation.
    ''' </summary>
    Function get_points_set_pin(pin1 As MGCPCB.Pin, pin2 As MGCPCB.Pin, a1 As Double, ft_side As String) As points_set
        Dim pa, pb As MGCPCB.Pin
        Dim ob1, ob2 As Object
        Dim ary1 As New points_set
        Dim coords(,) As Object
        Dim ptary1(2, 3) As Object
        Dim ptary2(2, 3) As Object
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net
        Dim xa, ya, xb, yb As Double
        Dim netclass As MGCPCB.NetClass
        Dim tw, dt, trace_diameter As Double
        Dim i As Integer
        Dim a2, a3 As Double
        Dim d, td, cen_x, cen_y As Double
        Dim half_pitch, td_pad, pad_e As Double
        Dim sr1 As Integer
        Dim xy_array(1) As Double
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim geoms As MGCPCB.Geometries
        Dim geom As MGCPCB.Geometry

        sr1 = gui.ActiveRouteLayer
        net = pin1.Net
        netclass = net.NetClass

        tw = netclass.TypicalTraceWidth(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
        Select Case a1
            Case 0
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case Else
                dt = netclass.TraceClearance(sr1, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) + 0.001
        End Select
        Select Case ft_side
            Case "L"
                Select Case a1
                    Case Is >= 0, Is <= 90
                        a3 = a1 + 90
                        a2 = (360 - (90 - a1))
                    Case Is >= 270, Is <= 360
                        a3 = a1 - 270
                        a2 = (a1 - 90)
                End Select
            Case "R"
                Select Case a1
                    Case Is >= 0, Is <= 90
                        a3 = a1 + 270
                        a2 = (360 - (90 - a1))
                    Case Is >= 270, Is <= 360
                        a3 = a1 - 90
                        a2 = (a1 - 90)
                End Select
        End Select


        xa = pin1.PositionX
        ya = pin1.PositionY
        xb = pin2.PositionX
        yb = pin2.PositionY

        d = ((xb - xa) ^ 2 + (yb - ya) ^ 2) ^ 0.5
        ' `half_pitch` is half of one clearance plus one trace width. `td` is the remaining
        ' distance from the midpoint to that pitch line. Example: `d` 1.0, `dt` 0.1, `tw` 0.1 give
        ' `half_pitch` 0.1 and `td` 0.4.
        half_pitch = (dt + tw) / 2
        cen_x = (xa + xb) / 2
        cen_y = (ya + yb) / 2
        td = d / 2 - half_pitch


        Dim pad_w, pad_h, tx, w, x, y, adx As Double
        ' From `get_pad_dims`, `tx` and `w` are the pad's full width and height, and `x` and `y`
        ' their halves, taken from the pad on the pin's own layer.
        pads = pin1.OriginalPadstack(0)
        For Each pad In pads
            ' trying to find the trace entry point on the correct layer
            If pad.Layer = pin1.Layer Then
                geoms = pad.Geometries
                For Each geom In geoms
                    coords = geom.Coords(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    For i = 0 To UBound(coords, 2)
                    Next

                Next
                Dim da As pin_dims
                da = get_pad_dims(pad)
                tx = da.p
                w = da.p1
                x = da.p2
                y = da.p3
            End If
        Next

        adx = Math.Round(Math.Abs(a3 - pin1.Orientation), 0)
        If adx = 0 Then
            GoTo use_normal
        End If
        ' A nonzero remainder converts to True, so a difference of 90 (or 45) swaps width with
        ' height and the halves with each other. A difference of 180 or 360 leaves the dimensions
        ' as they are.
        If adx Mod 180 Then
            pad_w = tx
            tx = w
            w = pad_w
            pad_w = x
            x = y
            y = pad_w
        End If
use_normal:
        ' `pad_e` comes out as `x` − `y`, and `pad_h` as `x` + `td` − `y`. Example: a 0.6 × 0.3
        ' pad with `td` 0.4 gives `pad_h` 0.55 and `pad_e` 0.15. The points are then (0,±0.5),
        ' (±0.15,±0.5), (±0.55,±0.1) and (±0.65,±0.1).
        td_pad = td - y
        pad_h = x + td_pad
        pad_e = pad_h - td

        Select Case ft_side
            Case "L"
                ' project line in L direction

                ptary1(0, 0) = 0
                ptary1(1, 0) = -(d / 2)
                ptary1(2, 0) = 0
                ptary1(0, 1) = -(pad_e)
                ptary1(1, 1) = -(d / 2)
                ptary1(2, 1) = 0
                ptary1(0, 2) = -(pad_h)
                ptary1(1, 2) = -(half_pitch)
                ptary1(2, 2) = 0
                ptary1(0, 3) = -(pad_h) - half_pitch
                ptary1(1, 3) = -(half_pitch)
                ptary1(2, 3) = 0

                ptary2(0, 0) = 0
                ptary2(1, 0) = (d / 2)
                ptary2(2, 0) = 0
                ptary2(0, 1) = -(pad_e)
                ptary2(1, 1) = (d / 2)
                ptary2(2, 1) = 0
                ptary2(0, 2) = -(pad_h)
                ptary2(1, 2) = (half_pitch)
                ptary2(2, 2) = 0
                ptary2(0, 3) = -(pad_h) - half_pitch
                ptary2(1, 3) = (half_pitch)
                ptary2(2, 3) = 0

            Case "R"

                ptary1(0, 0) = 0
                ptary1(1, 0) = -(d / 2)
                ptary1(2, 0) = 0
                ptary1(0, 1) = (pad_e)
                ptary1(1, 1) = -(d / 2)
                ptary1(2, 1) = 0
                ptary1(0, 2) = (pad_h)
                ptary1(1, 2) = -(half_pitch)
                ptary1(2, 2) = 0
                ptary1(0, 3) = (pad_h + half_pitch)
                ptary1(1, 3) = -(half_pitch)
                ptary1(2, 3) = 0

                ptary2(0, 0) = 0
                ptary2(1, 0) = (d / 2)
                ptary2(2, 0) = 0
                ptary2(0, 1) = (pad_e)
                ptary2(1, 1) = (d / 2)
                ptary2(2, 1) = 0
                ptary2(0, 2) = (pad_h)
                ptary2(1, 2) = (half_pitch)
                ptary2(2, 2) = 0
                ptary2(0, 3) = (pad_h + half_pitch)
                ptary2(1, 3) = (half_pitch)
                ptary2(2, 3) = 0

        End Select

        ' Every point is rotated by `a2` about the midpoint and translated. Point 0 is then
        ' replaced by the actual pin centre so that the path starts exactly on the pin.
        For i = 0 To UBound(ptary1, 2)
            xy_array = get_rotated_coordinate(ptary1(0, i), ptary1(1, i), a2)

            ptary1(0, i) = xy_array(0) + cen_x
            ptary1(1, i) = xy_array(1) + cen_y

            xy_array = get_rotated_coordinate(ptary2(0, i), ptary2(1, i), a2)

            ptary2(0, i) = xy_array(0) + cen_x
            ptary2(1, i) = xy_array(1) + cen_y

        Next

        ptary1(0, 0) = pin1.PositionX
        ptary1(1, 0) = pin1.PositionY

        ptary2(0, 0) = pin2.PositionX
        ptary2(1, 0) = pin2.PositionY
        ary1.ptary1 = ptary1
        ary1.ptary2 = ptary2
        Return ary1

    End Function

    ''' <summary>
    ''' Returns the pad's size from its extrema box: `p` is the width, `p1` the height, `p2` half
    ''' the width and `p3` half the height. All values are in whatever units the extrema report.
    ''' </summary>
    Function get_pad_dims(pad As MGCPCB.Pad) As pin_dims
        Dim g, g2, g3, l1 As MGCPCB.Geometry
        Dim geoms As MGCPCB.Geometries
        Dim x, y As Double

        Dim min_h, min_w, max_h, max_w As Double
        min_h = 1000000000
        min_w = 1000000000
        max_h = -10000000000
        max_w = -10000000000

        Dim p_ext As MGCPCB.Extrema
        Dim da As New pin_dims

        p_ext = pad.Extrema
        min_w = p_ext.MinX
        min_h = p_ext.MinY
        max_w = p_ext.MaxX
        max_h = p_ext.MaxY

        da.p = max_w - min_w
        da.p1 = max_h - min_h
        da.p2 = da.p / 2
        da.p3 = da.p1 / 2

        Return da

    End Function


    ''' <summary>
    ''' Closes the form when invoked. It has no `Handles` clause, so it runs only if a control's
    ''' click event is connected to it.
    ''' </summary>
    Sub Cmd_quitClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
End Class
