Imports MGCPCB


Partial Public Class MainForm
    Inherits Form

    Sub place_by_pick_and_place_file()

        'A Pick and Place file is an Altium Designer file which contains a list of component refs and their x, y and orientation for board assembly.  It is usually an ascii file with a .pnp extension and has a format similar to this:
        '--------------------------------------------------------------------------------------
        'UUNITS MM
        'VERSION 2.0
        '
        '# REF              LAYER           X_MM          Y_MM	        ROTATION    END
        'U18                TOP             -4029.368247  2131.986714	    101.000000  m
        'BT1                TOP             -4329.368247  2366.986714	    2.000000    m

        'Populate a list of all the components in the pnp file
        'the "8" or extra column indicates whether or not the component is mounted "m" or not "nm"

        Dim list As New ArrayList
        Dim refdes, xpos, ypos, orientation, extra, mount As String

        'this code will place what is needed for a prototype board
        'this code will place everything if all prototype parts are used in production
        'this code will not enforce on top or bottom side: always places on TOP
        'not really intended for R&D boards

        'read all the lines in the pick and place file into a list

        Dim linearr() As String
        Dim comp As Component
        Dim comps As Components
        Dim i As Integer
        Dim edi As EditorControl
        Dim gui As Gui
        Dim sb As New System.Text.StringBuilder

        Dim comp_name, matched_name As String
        Dim com_orient As Double
        Dim auto_prefix As Boolean
        Dim match_notfound_list As New ArrayList

        Dim dcomps As New Dictionary(Of String, Component)   'Dictionary variable


        gui = pcbapp.Gui
        gui.SuppressTrivialDialogs = True  '******comment out when debugging so that the dialogs appear

        edi = PcbDocument.EditorControl
        ' The property is written until it reads back False, so DRC is off before any placement.
        While edi.InteractiveDRC = True
            edi.InteractiveDRC = False
        End While

        'save all components on a dictionary for the search when looking for the component according to ref on the pick and place file
        dcomps.Clear()
        comps = PcbDocument.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, "*")
        For Each comp In comps
            ' Add throws if two components share a RefDes, which stops the run before anything is
            ' placed.
            dcomps.Add(comp.RefDes, comp)
        Next
        Debug.Print(vbCrLf & "Comps in dcomps:")
        For Each start_item As KeyValuePair(Of String, Component) In dcomps
            Debug.Print(start_item.Key)
        Next

        match_notfound_list.Clear()

        list = read_user_select_file("Open the Pick and Place file:", "")
        ' ArrayList.Remove drops only the first match, so later blank lines are caught by the
        ' empty check after spaces are stripped.
        list.Remove("")
        list.Remove(" ")

        For i = 0 To list.Count - 1

            'clean up the spaces as different versions of the lines may have multiple spaces
            list(i) = list(i).replace(" ", "")

            If InStr(list(i), "#") = 1 Then Continue For
            If InStr(list(i), "UUNITS") = 1 Then Continue For
            If InStr(list(i), "VERSION") = 1 Then Continue For
            If list(i) = "" Then Continue For

            ' Fields are split on "!" after all spaces were stripped; a line with no "!" yields
            ' one element and is skipped.
            linearr = Split(list.Item(i), "!", -1, vbBinaryCompare)
            If UBound(linearr) < 4 Then Continue For

            refdes = linearr(0)
            xpos = linearr(1)
            ypos = linearr(2)
            orientation = linearr(3)
            extra = linearr(4)

            ' "m" passes False as the fourth Place argument; any other value, such as "nm", passes
            ' True and leaves the orientation as read.
            If extra = "m" Then
                auto_prefix = False
                Select Case orientation
                    ' The orientation string is converted to a number and turned 180 degrees for
                    ' mounted parts, so 101 becomes 281 and 200 becomes 20; values stay within 0
                    ' to 360 only if the file's values already do.
                    Case Is >= 180  'this works for 2 layer boards or 4 layer boards with no parts on the bottom and parts don't touch
                        orientation = orientation - 180
                    Case Is < 180
                        orientation = orientation + 180
                End Select

            Else  'top or bottom layer are not known
                auto_prefix = True
            End If

            'get component from refdes
            comp = Nothing
            comp = PcbDocument.FindComponent(refdes)

            ' Refs absent from the design are collected for the report instead of stopping the
            ' run.
            If comp Is Nothing Then
                Debug.Print("could not find " & refdes)
                match_notfound_list.Add(refdes)
                Continue For
            End If

            ' Each part gets its own transaction; if one cannot start, that part is skipped and is
            ' not listed in the report.
            If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then

                comp.Place(xpos, ypos, orientation, auto_prefix, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)

                PcbDocument.TransactionEnd(True)
            End If
        Next


        ' DRC is switched on here whatever its state was before the run.
        edi.InteractiveDRC = True
        gui.SuppressTrivialDialogs = False

        ' The report file is offered only when at least one ref was not found.
        If match_notfound_list.Count > 0 Then
            sb.Length = 0
            sb.AppendLine("The following refs were found in the Pick and Place file but not in the design:")
            sb.AppendLine("---------------------------------------------------------------------------------------------" & vbCrLf)

            For i = 0 To match_notfound_list.Count - 1
                sb.AppendLine(match_notfound_list.Item(i))
            Next

            save_file(sb.ToString, "Save PNP Refs not in Board report file:", "")
        End If

    End Sub

    Sub clump_parts()

        'this macro will place all the parts in a selection in a grid vertically without any spaces - 
        'in other words they fit nicely together in a clump

        'steps
        'work in mils
        'get the parts selected in dcomps
        'N is the number of parts
        'K is the next integer larger than N ^ 1/2:  int((N ^ 0.5)+1)]
        'for the minumum and maximum x and y coordinate of the set this determines the center cx, cy
        'find the largest width which is the x length of the biggest part boundingt box
        'starting the group at startx and startY put parts next to each other
        'when the number of parts after x is larger than k, reset the x, increase the y
        'after each part is places calculate the maximum y of the parts place and move the y until it is within a part width
        'the parts should be a width within the height in the end

        Dim ary_comps As Components
        Dim comp As Component    'set a variable for cycling through the board components
        Dim pattern As String = "*"     'used to select the components based on a pattern
        Dim xdim, ywidth, startx, maxy, minx, starty As Double
        Dim xcenter, ycenter, maxx, miny As Double
        Dim BBTop As Double
        Dim cx, cy As Double
        Dim r As Integer
        Dim i As Integer
        Dim xi As Double            'running x offset
        Dim old_units As Integer
        Dim pols As PlacementOutlines
        Dim pol As PlacementOutline
        Dim extrema As Extrema
        Dim comp_width, comp_height As Double
        Dim clearance As Integer

        old_units = PcbDocument.CurrentUnit
        ' The unit is switched to mils so clearance and all extents below are in mils; it is
        ' restored at the end even when no transaction starts.
        PcbDocument.CurrentUnit = EPcbUnit.epcbUnitMils
        clearance = 20   'distance between parts

        'get the components into a selection
        ary_comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, pattern)

        'calculate number of parts on the long side of the grid
        r = Int(ary_comps.Count ^ 0.5)
        ' r is the number of parts per row: 10 parts give Int(3.16) + 1 = 4, and 9 parts also give
        ' 4.
        r = r + 1
        Debug.Print("r is " & r)

        'find min and max of all comps
        'at the same time find the widest of all the comps so that a set of non overlapping columns widths can be allocated to fit the comps
        'first max component width is found -
        'then a running x is counted across and as /if the components exceed the width of the particular column then the column width is transitioned
        'minimum x is distance to the 0,0 point of this widest column

        'the number of columns is known
        'the number of rows is the number of parts divided by the number of columns

        'find the center line coordinates of the grid of components
        maxx = -10000000000000000.0#
        minx = 10000000000000000.0#
        maxy = -10000000000000000.0#
        miny = 10000000000000000.0#

        ' Extents come from part positions, not outlines, so cx and cy are the center of the
        ' positions.
        For Each comp In ary_comps
            If comp.PositionX(EPcbUnit.epcbUnitCurrent) < minx Then minx = comp.PositionX(EPcbUnit.epcbUnitCurrent)
            If comp.PositionX(EPcbUnit.epcbUnitCurrent) > maxx Then maxx = comp.PositionX(EPcbUnit.epcbUnitCurrent)
            If comp.PositionY(EPcbUnit.epcbUnitCurrent) < miny Then miny = comp.PositionY(EPcbUnit.epcbUnitCurrent)
            If comp.PositionY(EPcbUnit.epcbUnitCurrent) > maxy Then maxy = comp.PositionY(EPcbUnit.epcbUnitCurrent)
        Next

        cx = (maxx + minx) / 2.0
        cy = (maxy + miny) / 2.0

        Debug.Print("cx is " & cx & " and cy is " & cy)

        'find the largest cimponent area to be used for the sizing of all the component areas when they are placed
        comp_width = 0.0

        For Each comp In ary_comps
            pols = comp.PlacementOutlines
            pol = Nothing
            For Each pol In pols
                Exit For
            Next
            If pol Is Nothing Then Continue For

            ' Each area is truncated by Int before summing, and only the first placement outline
            ' is used.
            comp_width = comp_width + Int((pol.Extrema.MaxX(EPcbUnit.epcbUnitCurrent) - pol.Extrema.MinX(EPcbUnit.epcbUnitCurrent)) * (pol.Extrema.MaxY(EPcbUnit.epcbUnitCurrent) - pol.Extrema.MinY(EPcbUnit.epcbUnitCurrent)))
        Next
        ' The square root of the summed outline areas gives the side of a square holding all parts
        ' without clearance; areas of 5000 and 1600 give Int(81.2) = 81.
        comp_width = Int(comp_width ^ 0.5)
        Debug.Print("w is " & comp_width)

        'place the 1st component in the upper left part of the concentric square where it fits partially
        'find the x and y center lines
        'starting with the x center, go left half the width and that is the center for the first component
        'starting with the y center, go up half the width and that gives the center for the first component
        'if the component center x = the 1st computer center then a y =  y 1st center + the radius of outline of comp 1
        'save comp radius for comp 1
        'starting from comp 2, find its center and then measure to center of comp 1 to find delta x (this is xi)
        'if delta x of the centers + rad comp temp is within the x length of comb 1, a new row must be made
        'for each comp, measure the actual delta x and dely of the centers compare to the rady and radx of the largest comp, if it fits it should be close enough

        xcenter = cx - Int(comp_width / 2.0)
        ' The grid starts half that side left and up from the center; cx 1000, cy 500 and side 81
        ' give 960, 540.
        ycenter = cy + Int(comp_width / 2.0)

        startx = xcenter  'reset the start of each new column
        starty = ycenter
        ' maxy starts at the first row's center line and only decreases.
        maxy = starty     'this is the highest point in the set of components

        Debug.Print("x is " & xcenter & " and y is " & ycenter)
        Debug.Print("r is " & r)

        'place the current component
        'the current components dx will be added to the running xi
        xdim = 0.0
        ywidth = 0.0
        i = 0

        If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then

            For Each comp In ary_comps
                ' need to break out extraction of physical component area if more than one 
                'placement outline
                pols = comp.PlacementOutlines

                'get the actual component width after test placement so that room is made for it
                'they are placed in a rectilinear clump together at the left
                pol = Nothing
                For Each pol In pols
                    Exit For
                Next
                If pol Is Nothing Then Continue For

                extrema = pol.Extrema
                ' ywidth holds half the outline's X span and xdim half its Y span.
                ywidth = (extrema.MaxX(EPcbUnit.epcbUnitCurrent) - extrema.MinX(EPcbUnit.epcbUnitCurrent)) / 2.0
                xdim = (extrema.MaxY(EPcbUnit.epcbUnitCurrent) - extrema.MinY(EPcbUnit.epcbUnitCurrent)) / 2.0


                i = i + 1
                ' After r parts, a new row starts at startx, one clearance plus this part's
                ' half-height below the lowest edge so far.
                If i > r Then
                    'comp width is wider than grid width so reset grid
                    ycenter = maxy - clearance - xdim
                    xcenter = startx
                    i = 1
                    xi = 0.0
                End If
                'reset the y center as the y gets lower
                ': original value was maxy if the center to center spacing is 2 rads x this works for the x center and y minimum of the generated concentric circles
                If xi = 0.0 Then
                    comp.Move(xcenter, ycenter, EPcbUnit.epcbUnitCurrent)
                    xi = ywidth
                Else
                    ' The center-to-center step is the previous half-width plus this half-width
                    ' plus clearance; for half-widths 30 and 20 with clearance 20, the step is 70
                    ' mils.
                    xcenter = xcenter + xi + ywidth + clearance
                    comp.Move(xcenter, ycenter, EPcbUnit.epcbUnitCurrent)
                    xi = ywidth
                End If
                'look for the lowest y of all components placed and used that as the starting y value for each new column until 
                'the y of the current comp has surpassed the maxy of the placed comp
                If ycenter - xdim < maxy Then
                    maxy = ycenter - xdim
                End If

            Next

            PcbDocument.TransactionEnd(True)
        End If

        PcbDocument.CurrentUnit = old_units

    End Sub

    Sub swap_parts()

        'this macro ill find the two selected components and switch their x, y and orientations
        'tests: can parts on both sides be swapped

        Dim t_comps As Components
        Dim t_comp, comp1, comp2 As Component
        Dim c1_x, c1_y, c2_x, c2_y, c1_rot, c2_rot As Double
        Dim prefix As String

        'collect only selected components
        prefix = "*"   'changing prefix to something not used will collect all components regardless of pattern
        ' Only selected package cells are collected.
        t_comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, prefix)

        Dim cnt As Integer = 1
        'Parameters LayerCompPad Layer of Component
        Dim c1_side, c2_side As Integer

        ' The first enumerated part becomes comp1 and every later one overwrites comp2, so with
        ' more than two selected, the first and the last enumerated parts are swapped.
        For Each t_comp In t_comps
            'get the first component
            If cnt = 1 Then
                comp1 = t_comp
                c1_x = comp1.PositionX(EPcbUnit.epcbUnitCurrent)
                c1_y = comp1.PositionY(EPcbUnit.epcbUnitCurrent)
                c1_rot = comp1.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)
                c1_side = comp1.Side
            Else
                comp2 = t_comp
                c2_x = comp2.PositionX(EPcbUnit.epcbUnitCurrent)
                c2_y = comp2.PositionY(EPcbUnit.epcbUnitCurrent)
                c2_rot = comp2.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)
                c2_side = comp2.Side
            End If
            cnt = cnt + 1
        Next

        If cnt < 3 Then Exit Sub

        If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then

            ' A side value of 1 passes True as the fourth Place argument, so each part takes the
            ' other part's side setting.
            If c2_side = 1 Then
                ' Both positions and orientations were read before either Place call, so comp2
                ' still receives comp1's original location here.
                comp1.Place(c2_x, c2_y, c2_rot, True, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
            Else
                comp1.Place(c2_x, c2_y, c2_rot, False, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
            End If

            If c1_side = 1 Then
                comp2.Place(c1_x, c1_y, c1_rot, True, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
            Else
                comp2.Place(c1_x, c1_y, c1_rot, False, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
            End If

            PcbDocument.TransactionEnd(True)
        End If

    End Sub

End Class
