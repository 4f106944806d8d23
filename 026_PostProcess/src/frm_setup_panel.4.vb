Imports MGCPCB

Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    Public Sub get_part_overhangs()
        '#########################################################################################################################
        'Purpose: uses pick components in a thin strip at the perimeter to determine parts that overhang the board outline
        'Called by: user
        'Calls: n/a
        'Chain-of-command: reset_arrays
        '#########################################################################################################################

        Dim pcbu As Integer = pcbdoc.CurrentUnit
        ' All extrema and picks below use epcbUnitCurrent, so switching to the fab document's unit
        ' makes every coordinate come out in that unit. The caller's unit is put back at the end.
        pcbdoc.CurrentUnit = fabdoc.CurrentUnit

        '-------------------------------------------------------------------------------------------------------------------------
        ' variable dimension and instance 
        '-------------------------------------------------------------------------------------------------------------------------

        Dim loop_i As Integer 'used to track board loops
        Dim loop_x As Double 'used to read a loop point's x or y location
        Dim loop_y As Double 'used to read a loop point's x or y location

        Dim line_width As Double

        Dim comp_list As New Dictionary(Of String, Component)
        Dim l_comp As Component

        Dim polys As PlacementOutlines
        Dim poly As PlacementOutline

        '--------------------------------------------------------------------------------------------------------------------------------
        ' use pick components to create a list of parts on left, right, top, bottom of the board and get slot points
        '--------------------------------------------------------------------------------------------------------------------------------

        comp_list.Clear()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        ' top
        Dim temp_comps As MGCPCB.Components

        Dim bd_outline As BoardOutline = pcbdoc.BoardOutline
        Dim geom As Geometry = bd_outline.Geometry
        Dim bd_extrema As Extrema = bd_outline.Extrema

        Dim zbd_loop As Object
        Dim all_bd_loops As Boolean = True

        Dim xmin_bd, ymin_bd, xmax_bd, ymax_bd As Double

        xmin_bd = bd_extrema.MinX(EPcbUnit.epcbUnitCurrent)
        xmax_bd = bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        ' The top strip runs from the board's top edge up to checkdist beyond it. The other three
        ' strips do the same outward from their own edges.
        ymin_bd = bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent)
        ymax_bd = bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent) + checkdist

        temp_comps = pcbdoc.PickComponents(xmin_bd, ymin_bd, xmax_bd, ymax_bd, EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, 0, False, EPcbUnit.epcbUnitCurrent)

        For Each l_comp In temp_comps
            ' A part at a corner falls in two strips. Keying on UniqueId keeps it once, so its
            ' outlines are not added to overhangs twice.
            If Not comp_list.ContainsKey(l_comp.UniqueId) Then
                comp_list.Add(l_comp.UniqueId, l_comp)
            End If
        Next

        '------------------------------------------------------------------------------------------------------------------------------------------------
        ' bottom
        xmin_bd = bd_extrema.MinX(EPcbUnit.epcbUnitCurrent)
        xmax_bd = bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        ymin_bd = bd_extrema.MinY(EPcbUnit.epcbUnitCurrent) - checkdist
        ymax_bd = bd_extrema.MinY(EPcbUnit.epcbUnitCurrent)

        temp_comps = pcbdoc.PickComponents(xmin_bd, ymin_bd, xmax_bd, ymax_bd, EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, 0, False, EPcbUnit.epcbUnitCurrent)

        For Each l_comp In temp_comps
            If Not comp_list.ContainsKey(l_comp.UniqueId) Then
                comp_list.Add(l_comp.UniqueId, l_comp)
            End If
        Next

        '------------------------------------------------------------------------------------------------------------------------------------------------
        ' left
        xmin_bd = bd_extrema.MinX(EPcbUnit.epcbUnitCurrent) - checkdist
        xmax_bd = bd_extrema.MinX(EPcbUnit.epcbUnitCurrent)
        ymin_bd = bd_extrema.MinY(EPcbUnit.epcbUnitCurrent)
        ymax_bd = bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent)

        temp_comps = pcbdoc.PickComponents(xmin_bd, ymin_bd, xmax_bd, ymax_bd, EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, 0, False, EPcbUnit.epcbUnitCurrent)

        For Each l_comp In temp_comps
            If Not comp_list.ContainsKey(l_comp.UniqueId) Then
                comp_list.Add(l_comp.UniqueId, l_comp)
            End If
        Next

        '------------------------------------------------------------------------------------------------------------------------------------------------
        ' right
        xmin_bd = bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        xmax_bd = bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent) + checkdist
        ymin_bd = bd_extrema.MinY(EPcbUnit.epcbUnitCurrent)
        ymax_bd = bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent)

        temp_comps = pcbdoc.PickComponents(xmin_bd, ymin_bd, xmax_bd, ymax_bd, EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, 0, False, EPcbUnit.epcbUnitCurrent)

        For Each l_comp In temp_comps
            If Not comp_list.ContainsKey(l_comp.UniqueId) Then
                comp_list.Add(l_comp.UniqueId, l_comp)
            End If
        Next
        Debug.Print("there are " & CStr(comp_list.Count) & " components in comp_list")

        '-------------------------------------------------------------------------------------------------------------------------
        ' get extents
        '-------------------------------------------------------------------------------------------------------------------------
        xmax_bd = bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        xmin_bd = bd_extrema.MinX(EPcbUnit.epcbUnitCurrent)
        ymax_bd = bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent)
        ymin_bd = bd_extrema.MinY(EPcbUnit.epcbUnitCurrent)

        '-------------------------------------------------------------------------------------------------------------------------
        ' for each part placement, save information and set values
        '-------------------------------------------------------------------------------------------------------------------------
        overhangs.Clear()

        For Each item In comp_list

            l_comp = item.Value

            polys = l_comp.PlacementOutlines

            For Each poly In polys

                geom = poly.Geometry
                line_width = geom.LineWidth(EPcbUnit.epcbUnitCurrent)
                ' The point array has row 0 as x and row 1 as y, with one column per point.
                ' UBound(zbd_loop, 2) is the last point index.
                zbd_loop = geom(EPcbUnit.epcbUnitCurrent)

                For loop_i = 0 To UBound(zbd_loop, 2)

                    loop_x = zbd_loop(0, loop_i)
                    loop_y = zbd_loop(1, loop_i)
                    ' Each point is padded by the full outline line width on every side. For
                    ' example, a point at x = 50 with width 0.2 pushes xmax_bd to 50.2 if that is
                    ' larger.
                    If loop_x + line_width > xmax_bd Then xmax_bd = loop_x + line_width
                    If loop_x - line_width < xmin_bd Then xmin_bd = loop_x - line_width
                    If loop_y + line_width > ymax_bd Then ymax_bd = loop_y + line_width
                    If loop_y - line_width < ymin_bd Then ymin_bd = loop_y - line_width

                Next 'loop_i

                'save graph boundary
                geom = poly.Geometry
                zbd_loop = geom(EPcbUnit.epcbUnitCurrent)
                ' One raw point array is stored per placement outline. The list is cleared above,
                ' so it only holds parts from this call.
                overhangs.Add(zbd_loop)

            Next 'poly

        Next 'item
        '-------------------------------------------------------------------------------------------------------------------------
        ' check board outline
        '-------------------------------------------------------------------------------------------------------------------------

        If xmax_bd > bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent) Then
            ' The overhang widths are only assigned when a part goes past that edge. If nothing
            ' hangs over, the value from before this call stays.
            overhang_r_width = xmax_bd - bd_extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        End If

        ' xmax_bd is never below the board's MaxX, so all_x_pos covers the board as well as the
        ' overhangs. The all_* extents only ever widen here and are never reduced.
        If xmax_bd > all_x_pos Then
            all_x_pos = xmax_bd
        End If

        If xmin_bd < bd_extrema.MinX(EPcbUnit.epcbUnitCurrent) Then
            overhang_l_width = bd_extrema.MinX(EPcbUnit.epcbUnitCurrent) - xmin_bd
        End If

        If xmin_bd < all_x_neg Then
            all_x_neg = xmin_bd
        End If

        If ymax_bd > bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent) Then
            overhang_t_width = ymax_bd - bd_extrema.MaxY(EPcbUnit.epcbUnitCurrent)
        End If

        If ymax_bd > all_y_pos Then
            all_y_pos = ymax_bd
        End If

        If ymin_bd < bd_extrema.MinY(EPcbUnit.epcbUnitCurrent) Then
            overhang_b_width = bd_extrema.MinY(EPcbUnit.epcbUnitCurrent) - ymin_bd
        End If


        If ymin_bd < all_y_neg Then
            all_y_neg = ymin_bd
        End If

        '-------------------------------------------------------------------------------------------------------------------------
        ' use extents to get x and y
        '-------------------------------------------------------------------------------------------------------------------------

        all_x = all_x_pos - all_x_neg
        all_y = all_y_pos - all_y_neg
        pcbdoc.CurrentUnit = pcbu

    End Sub 'get_part_overhangs()

    ''' <summary>
    ''' Builds four edge lines along the board outline extrema only, so part overhangs are not
    ''' included. vscores is cleared first, so repeat calls do not stack lines.
    ''' </summary>
    Public Sub get_vscores()
        '#########################################################################################################################
        'Purpose: draws vscore lines on the board as individual lines
        'Calls: n/a
        '#########################################################################################################################

        Dim pcbu As Integer = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = fabdoc.CurrentUnit

        vscores.Clear()

        Dim board_outline As BoardOutline
        Dim board_extrema As Extrema
        board_outline = pcbdoc.BoardOutline
        board_extrema = board_outline.Extrema

        Dim xmin_bd As Double = board_extrema.MinX(EPcbUnit.epcbUnitCurrent)
        Dim ymin_bd As Double = board_extrema.MinY(EPcbUnit.epcbUnitCurrent)
        Dim xmax_bd As Double = board_extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        Dim ymax_bd As Double = board_extrema.MaxY(EPcbUnit.epcbUnitCurrent)

        Dim vscore_line As Object

        'top side
        vscore_line = New Object(2, 1) {}
        vscore_line(0, 0) = xmin_bd
        vscore_line(1, 0) = ymax_bd
        vscore_line(2, 0) = 0
        vscore_line(0, 1) = xmax_bd
        vscore_line(1, 1) = ymax_bd
        vscore_line(2, 1) = 0
        vscores.Add(vscore_line)

        'bottom side
        vscore_line = New Object(2, 1) {}
        vscore_line(0, 0) = xmin_bd
        vscore_line(1, 0) = ymin_bd
        vscore_line(2, 0) = 0
        vscore_line(0, 1) = xmax_bd
        vscore_line(1, 1) = ymin_bd
        vscore_line(2, 1) = 0
        vscores.Add(vscore_line)

        'left side
        vscore_line = New Object(2, 1) {}
        vscore_line(0, 0) = xmin_bd
        vscore_line(1, 0) = ymin_bd
        vscore_line(2, 0) = 0
        vscore_line(0, 1) = xmin_bd
        vscore_line(1, 1) = ymax_bd
        vscore_line(2, 1) = 0
        vscores.Add(vscore_line)

        'right side
        vscore_line = New Object(2, 1) {}
        vscore_line(0, 0) = xmax_bd
        vscore_line(1, 0) = ymin_bd
        vscore_line(2, 0) = 0
        vscore_line(0, 1) = xmax_bd
        vscore_line(1, 1) = ymax_bd
        vscore_line(2, 1) = 0
        vscores.Add(vscore_line)
        ' Restores the unit the caller had before the switch to the fab unit.
        pcbdoc.CurrentUnit = pcbu

    End Sub 'get_vscores()

    Public Sub report_extents(source As String) ' add string to call this for debugging
        Debug.Print(vbCrLf & vbCrLf & "Reporting Extents:")
        Debug.Print("all_x_pos: " & all_x_pos)
        Debug.Print("all_x_ngt: " & all_x_neg)
        Debug.Print("all_y_pos: " & all_y_pos)
        Debug.Print("all_y_neg: " & all_y_neg)
        Debug.Print("all_x: " & all_x)
        Debug.Print("all_y: " & all_y)
        Debug.Print(vbCrLf)
    End Sub

    ''' <summary>
    ''' x and y must be positive after the margins are added, since both are divisors when f is
    ''' found.
    ''' </summary>
    Public Sub resize_window(x As Double, y As Double, called_by As String)
        '#########################################################################################################################
        'Purpose: 1) defines useable area for the board by setting y_space = space at top and bottom and x_space = space on left and right
        '         2) sets max and min picture window size
        '         3) figures out scale factor, f, to make panel fit on screen from x and y values sent
        '         4) reports information
        '         5) sets the dash values used by the sideboard and stagger layouts
        '         6) resizes the picture window   
        'Calls: n/a
        'Note: y value should include the sideboard space if applicable so the width of the picture window is maximized
        '#########################################################################################################################

        'set screen size parameters
        y_space = 200
        x_space = 100
        y_max = 1000
        x_max = 1400
        x_min = 1000

        ' The space_* margins are added before scaling, so they shrink and grow with the board.
        x = x + space_l + space_r
        y = y + space_t + space_b

        Dim resize_pic_x As Single
        Dim resize_pic_y As Single

        ' When x equals y, the Else branch fits by height.
        If x > y Then
            Debug.Print("x > y in resize_window")
            ' Fit by width first. For example, x = 200 and y = 100 give f = 1300/200 = 6.5 and a
            ' height of 100*6.5+200 = 850, which is within y_max.
            f = (x_max - x_space) / x
            resize_pic_x = x_max
            Debug.Print("w is " & resize_pic_x)
            resize_pic_y = y * f + y_space
            Debug.Print("h is " & resize_pic_y)
            ' If the height fit is too tall, refit by height. For example, x = 200 and y = 180
            ' give f = 800/180 ≈ 4.44 and a width of ≈ 988.9.
            If resize_pic_y > CDbl(y_max) Then
                Debug.Print("h > y_max")
                f = ((y_max) - y_space) / y
                resize_pic_y = y_max
                resize_pic_x = x * f + x_space
            End If
        Else
            Debug.Print("y > x in resize_window")
            f = ((y_max) - y_space) / y
            resize_pic_y = y_max
            resize_pic_x = x * f + x_space
        End If

        Debug.Print("f is " & f)
        Debug.Print("width is " & CStr(resize_pic_x) & " and height is " & resize_pic_y)
        Debug.Print("board width is " & CStr(all_x * f) & " and board height is " & CStr(all_y * f))


        ' The width is raised to x_min after f is fixed, so f does not change and the picture only
        ' gains empty room.
        If resize_pic_x < x_min Then resize_pic_x = x_min

        ' These are offsets in board units. Dividing the half-margin by f makes it come out as
        ' x_space/2 = 50 pixels once scaled. The y offset is taken from all_y_pos, the top extent.
        xfrm_x = -all_x_neg + x_space / 2 / f
        xfrm_y = -all_y_pos - (y_space) / 2 / f

        ' Dash and gap lengths alternate as 2 and 1 times f, so they keep a fixed size in board
        ' units. With f = 6.5 this gives {13, 6.5, 13, 6.5}.
        dashValues = {CSng(2 * f), CSng(1 * f), CSng(2 * f), CSng(1 * f)} 'space and dash are the same
        zpb.Width = resize_pic_x
        zpb.Height = resize_pic_y

    End Sub 'resize_window

    ''' <summary>
    ''' Runs in a fixed order: the saved settings are loaded into fields first, then the arrays are
    ''' calculated, optimized and listed.
    ''' </summary>
    Public Sub draw_panel()

        Debug.Print(vbCrLf & vbCrLf & "in draw_panel")

        '--------------------------------------------------------------
        'Set info
        '--------------------------------------------------------------
        Debug.Print("read_startup_data")
        read_startup_data()

        '--------------------------------------------------------------
        'Get possible arrays
        '--------------------------------------------------------------
        Debug.Print("calculate_possible_arrays")
        calculate_possible_arrays()

        '--------------------------------------------------------------
        'Then, optimize by deleting redunant arrays and adding extra arrays
        '--------------------------------------------------------------
        Debug.Print("optimize_arrays")
        optimize_arrays()


        Debug.Print("populate_array_list")
        populate_array_list()


    End Sub 'draw_panel

    ''' <summary>
    ''' Items and columns are both cleared, so every call starts with exactly the three columns
    ''' below and no rows.
    ''' </summary>
    Public Sub clear_list_of_array_options()
        lst_array_options.GridLines = True
        lst_array_options.FullRowSelect = True
        lst_array_options.HideSelection = False
        lst_array_options.MultiSelect = False

        lst_array_options.Items.Clear()
        lst_array_options.Columns.Clear()

        lst_array_options.Columns.Add("Array", 60, HorizontalAlignment.Center)
        lst_array_options.Columns.Add("Arrays", 50, HorizontalAlignment.Center)
        lst_array_options.Columns.Add("Boards", 50, HorizontalAlignment.Center)
    End Sub
    ''' <summary>
    ''' Each saved setting is copied into its field and then into its text box, so the two start out
    ''' holding the same value.
    ''' </summary>
    Public Sub read_startup_data()
        '#########################################################################################################################
        'Purpose: reads the panel setup values and shows them in the form
        'Called by: draw_panel
        'Calls: find_panel_setup_form_file
        'Chain-of-command: frm_panel_setup > draw_panel
        '#########################################################################################################################
        Dim keys As New ArrayList
        Dim values(1) As String

        ' All the panel_setup_form lookups below happen after this call.
        find_panel_setup_form_file(0)

        '--------------------------------------------------------------------------------------------------------------------------------
        'Set up boundary box container inside which arrays will be laid out

        ' representative board
        panel_x = panel_setup_form.Item("panel_x")
        txt_pnl_size_x.Text = panel_x
        panel_y = panel_setup_form.Item("panel_y")
        txt_pnl_size_y.Text = panel_y

        ' board border requirements from fabricator dim layer
        panel_border_t = panel_setup_form.Item("panel_border_t")
        txt_min_pnl_border_t.Text = panel_border_t
        panel_border_b = panel_setup_form.Item("panel_border_b")
        txt_min_pnl_border_b.Text = panel_border_b
        panel_border_l = panel_setup_form.Item("panel_border_l")
        txt_min_pnl_border_l.Text = panel_border_l
        panel_border_r = panel_setup_form.Item("panel_border_r")
        txt_min_pnl_border_r.Text = panel_border_r

        ' machinery capabilities of the PCB fabricator 
        array_max_x = panel_setup_form.Item("array_max_x")
        txt_max_array_x.Text = array_max_x
        array_max_y = panel_setup_form.Item("array_max_y")
        txt_max_array_y.Text = array_max_y

        '--------------------------------------------------------------------------------------------------------------------------------
        'Set up minimum spacing between arrays and array borders
        ' spacing between individual board outlines
        array_spacing_x = panel_setup_form.Item("array_spacing_x")
        txt_min_array_spacing_x.Text = array_spacing_x
        array_spacing_y = panel_setup_form.Item("array_spacing_y")
        txt_min_array_spacing_y.Text = array_spacing_y

        ' space beyond board edge to panel edge
        array_border_t = panel_setup_form.Item("array_border_t")
        txt_array_border_t.Text = array_border_t
        array_border_b = panel_setup_form.Item("array_border_b")
        txt_array_border_b.Text = array_border_b
        array_border_l = panel_setup_form.Item("array_border_l")
        txt_array_border_l.Text = array_border_l
        array_border_r = panel_setup_form.Item("array_border_r")
        txt_array_border_r.Text = array_border_r

    End Sub


End Class
