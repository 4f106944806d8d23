Imports System.Text.RegularExpressions
Imports System.IO

Public Module mod_public_items


    Public path As String
    Public bin_path As String
    Public setup_path As String
    Public place_comps_config_path As String
    Public support_docs_path As String
    Public power_nets_path As String
    Public net_length_priority_path As String
    Public saved_comp_groups_path As String
    Public design_name As String
    Public pcb_view As MGCPCB.View
    Public status_value As String
    Public last_selected_nets As String
    Public jw_coefficient As Double 'used when comparing nien designs in components power nets auto assignments
    ''' <summary>
    ''' The tag that all the draw_motiongraphics helpers draw under.
    ''' </summary>
    Public tagmotion As Integer
    Public tagmotion0 As Integer
    Public mouse_ctr As Integer
    Public sel_bspt As Point2D
    Public sel_endpt As Point2D
    Public icon_list As New Dictionary(Of String, Image)

    Public net_priority As New Dictionary(Of String, Integer)


    Public comp_groups As New List(Of comp_group)
    Public saved_comp_groups As New List(Of comp_group)

    '*****excel
    Public refdes As New ArrayList
    Public last As New ArrayList
    Public unused As New ArrayList
    Public ref_data As New Dictionary(Of String, String())

    Public sort_grps As Boolean
    Public sort_by_location As Boolean
    Public align_direction As Integer
    Public group_clearance As Double


    Public gmode As Integer ' defines the mouse mode. 
    '0=place board
    '1=zoom
    '2=move origin
    '3=select board origin or mill offset
    '4=show selected poly outline and points
    '5=draw new text


    'array to hold selected components
    Public scomps As Object ' array of selected packages




    Public d_comps As New Dictionary(Of String, part_obj) 'Key=comp.UID, Value=part_obj
    ''' <summary>
    ''' Filled during trace walks, and replaced for each pin queried.
    ''' </summary>
    Public connected_traces As Dictionary(Of String, MGCPCB.Trace)
    Public connected_vias As Dictionary(Of String, MGCPCB.Via)
    Public connected_via_count As Integer 'hopefully this will not blow to infinity with all the recursion

    Public common_ref As String 'the common reference of the selected packages.  The one being tweaked

    Public net_pin_swaps As Dictionary(Of String, net_pin_swap)

    Public save_pin_swap_reports As Boolean

    Public select_parts_on_active_side_only As Boolean

    Public update_sch_and_forward_annotate_immediately As Boolean

    ''' <summary>
    ''' The process_name argument is not used; any process whose name contains "acad" is killed. The
    ''' first loop only counts processes for the debug message.
    ''' </summary>
    Public Sub kill_process_by_name(ByVal process_name As String)
        Dim list_acad As Process() = Process.GetProcesses

        Dim t_process As Process
        Dim ctr As Integer = 0

        For Each t_process In list_acad
            ctr = ctr + 1
        Next

        Debug.Print("found " & ctr & " processes open.")

        For Each t_process In list_acad
            If InStr(t_process.ProcessName, "acad") > 0 Then
                Debug.Print("found and acad process.")
                t_process.Kill()

            End If
        Next

    End Sub

    ''' <summary>
    ''' DoEvents repaints the label at once even when the caller is in a long loop.
    ''' </summary>
    Public Sub set_status(ByVal str As String)
        'this is a well named function to print what the program has been told to do.
        MainForm.lbl_status.Text = str
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Snaps num to the nearest multiple of interval. Math.Round rounds halves to even, so
    ''' round_to(125, 50) gives 2.5 rounded to 2, which is 100, not 150. An interval of 0 yields
    ''' NaN.
    ''' </summary>
    Public Function round_to(ByVal num As Double, ByVal interval As Double) As Double

        round_to = Math.Round((num / interval), 0) * interval

    End Function

    ''' <summary>
    ''' Reads every line into a list, and an empty file gives an empty list. StreamReader throws
    ''' when the file cannot be opened.
    ''' </summary>
    Public Function read_file(ByVal file As String) As ArrayList
        'open a file. This reads a line from top of the file until reaches bottom.

        read_file = New ArrayList
        read_file.Clear()

        'Pass the file path to the reader
        Using sr As New StreamReader(file)
            While sr.Peek <> -1
                read_file.Add(sr.ReadLine)
            End While
        End Using

    End Function


    Public Function read_user_select_file(ByVal title As String, ByVal file As String) As ArrayList
        'open a file chosen by the user. This reads a line from top of the file until reaches bottom.

        read_user_select_file = New ArrayList

        'Pass the file path to the reader
        '=========================================
        If file = "" Then
            With MainForm.dlg_open
                .Title = title
                file = ""

                If .ShowDialog = DialogResult.OK Then
                    file = .FileName
                End If
            End With

        End If

        If file = "" Then Exit Function

        read_user_select_file.Clear()

        ' Placeholder entry that shifts file lines to start at index 1.
        read_user_select_file.Add("")

        Using sr As New StreamReader(file)
            While sr.Peek <> -1
                read_user_select_file.Add(sr.ReadLine)
            End While
        End Using

    End Function

    ''' <summary>
    ''' Writes tmp to filename, asking for a name when none is given. Returns False only when no
    ''' name is chosen. IO errors are raised as exceptions. An existing file is deleted first, then
    ''' written fresh with StreamWriter's default UTF-8 encoding.
    ''' </summary>
    Public Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        'this function will save a csv file

        If filename = "" Then
            With MainForm.dlg_save
                .Title = title
                .Filter = "All files (*.*)|*.*"
                If .ShowDialog = DialogResult.OK Then
                    filename = .FileName
                End If
            End With
        End If

        If filename = "" Then
            MsgBox("You have not set a file name.  Cancelling.")
            Return False
        End If

        If (File.Exists(filename)) Then
            File.Delete(filename)
        End If


        Using sw As StreamWriter = New StreamWriter(filename, False)
            sw.Write(tmp)
            sw.Close()
        End Using

        Return True

    End Function
    ''' <summary>
    ''' get_board_extents must have set xmax and MaxY first. Random.Next excludes its upper bound,
    ''' so x runs from 0 to xmax - 1 and r from 1 to 4, which maps to 0, 90, 180 or 270 degrees.
    ''' </summary>
    Public Function get_random_loc() As String()
        'return a location and rotation for a component

        Dim x As Integer = GetRandom(0, CInt(xmax))
        Dim y As Integer = GetRandom(0, CInt(MaxY))
        Dim r As Integer = GetRandom(1, 5)
        Select Case r
            Case 1
                r = 0
            Case 2
                r = 90
            Case 3
                r = 180
            Case 4
                r = 270
        End Select
        Dim s(2) As String
        s(0) = CStr(x)
        s(1) = CStr(y)
        s(2) = CStr(r)
        Return s
    End Function

    Public Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
        ' Static keeps one generator for all calls, so quick successive calls do not reseed from
        ' the same clock tick and return repeats.
        Static Generator As System.Random = New System.Random()
        ' Max is exclusive. Next(0, 0) returns 0, and Min greater than Max throws.
        Return Generator.Next(Min, Max)
    End Function
    ''' <summary>
    ''' Fills the module values xmax and MaxY from the board outline in current units, which
    ''' get_random_loc needs.
    ''' </summary>
    Public Sub get_board_extents()

        Dim boardoutline As MGCPCB.BoardOutline = PcbDocument.BoardOutline
        Dim extrema As MGCPCB.Extrema = boardoutline.Extrema

        xmax = extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        MaxY = extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)

    End Sub

    ''' <summary>
    ''' Euclidean distance; for example (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function get_distance_between_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double

        get_distance_between_points = ((Math.Abs(x2 - x1) ^ 2 + Math.Abs(y2 - y1) ^ 2) ^ 0.5)

    End Function
    ''' <summary>
    ''' Hoare-style quicksort over an ArrayList of arrays, keyed on column idx. first and last are
    ''' inclusive indices, so a full sort is called with 0 and Count - 1. Pieces are compared with
    ''' compare_strings. The pivot is copied out as a string before any swap, so moving elements
    ''' never changes the value being compared against.
    ''' </summary>
    Public Sub quicksort_arrlist_of_arrays_alphanumeric(ByVal alist As ArrayList, ByVal idx As Integer, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        'Sort b up or down depending on dir.  dir=0 up, dir =1 down.
        'sort an array list of arrays on a particular column.  Sort is alpha-numeric
        'e.g. if the idx=2, this sorts on column 2 in alist.

        'used with filling the netlist arrayllist.  the netlist datacolumn
        'builds alist() arraylist with elements:
        '(0) ref type
        '(1) refdes
        '(2) ref_des_num
        '(3) x
        '(4) y
        '(5) and so on...


        Dim low, high, lidx, hidx As Long
        Dim mid As Integer
        Dim pivot, tmp As String
        Dim temp() As Object




        ' //// quick sort as used in original pcb libraries ////////
        If alist.Count > 1 Then                                 'make sure there are at least two elements

            low = first                                           'set low index as first
            high = last                                           'set high index as last

            mid = CInt(Int((first + last) / 2))                   'get middle index
            pivot = CStr(alist.Item(mid)(idx))

            If dir <> 0 Then

                Do

                    Do While Not compare_strings(CStr(alist.Item(low)(idx)), pivot, "down")
                        low = low + 1                               'increment low
                    Loop

                    Do While compare_strings(CStr(alist.Item(high)(idx)), pivot, "up")
                        high = high - 1                            'decrement high
                    Loop

                    If low <= high Then                                     'check values of low and high
                        temp = CType(alist.Item(low), Object())            'swap values
                        alist.Item(low) = alist.Item(high)
                        alist.Item(high) = temp
                        low = low + 1                             'increment low
                        high = high - 1                           'decrement high
                    End If
                Loop While low <= high                                      'check value

                'sort upper component
                If first < high Then
                    quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, high, dir)           'sort upper interval
                End If

                'sort lower components
                If low < last Then
                    quicksort_arrlist_of_arrays_alphanumeric(alist, idx, low, last, dir)             'sort lower interval
                End If

                ' With dir = 1 only the first partition pass runs, and the second block is
                ' skipped.
                If dir = 1 Then Exit Sub

            End If

            Do

                Do While compare_strings(CStr(alist.Item(low)(idx)), pivot, "up")
                    low = low + 1                               'increment low
                Loop

                Do While Not compare_strings(CStr(alist.Item(high)(idx)), pivot, "down")
                    high = high - 1                            'decrement high
                Loop

                If low <= high Then                                     'check values of low and high
                    temp = CType(alist.Item(low), Object())           'swap values
                    alist.Item(low) = alist.Item(high)
                    alist.Item(high) = temp
                    low = low + 1                             'increment low
                    high = high - 1                           'decrement high
                End If
            Loop While low <= high                                      'check value

            'sort upper component
            If first < high Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, high, dir)           'sort upper interval
            End If

            'sort lower components
            If low < last Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, low, last, dir)             'sort lower interval
            End If

        End If

    End Sub

    ''' <summary>
    ''' Natural-order comparison. Spaces are removed, then the text is split into digit runs and
    ''' text runs. Regex.Split keeps the captured digit runs, so "R10A" becomes {"R","10","A"} and
    ''' "R2" becomes {"R","2",""}. Numeric pieces compare by value, so "R2" sorts before "R10" even
    ''' though a plain string compare puts "R10" first. Only pieces up to the second-last of the
    ''' shorter array are compared. Strings whose compared pieces all match return True.
    ''' </summary>
    Public Function compare_strings(ByVal s1 As String, ByVal s2 As String, ByVal up_down As String) As Boolean

        Dim s1a(), s2a() As String
        Dim i As Integer
        Dim b1 As Boolean

        'returns False when s1 sorts before s2, True otherwise.
        'equal strings return False when up_down = "up", True otherwise.

        If s1 = s2 Then
            If up_down = "up" Then
                Return False
            Else
                Return True
            End If
        End If

        s1a = Regex.Split(s1.Replace(" ", ""), "([0-9]+)")
        s2a = Regex.Split(s2.Replace(" ", ""), "([0-9]+)")

        For i = 0 To Math.Min(UBound(s1a) - 1, UBound(s2a) - 1)

            If s1a(i) <> s2a(i) Then

                ' Only s1's piece is tested for being numeric. At the same index both pieces are
                ' normally digit runs or both are text, because Split alternates them.
                b1 = IsNumeric(s1a(i))

                If b1 = True Then
                    If CDbl(s1a(i)) < CDbl(s2a(i)) Then
                        Return False
                    Else
                        Return True
                    End If
                Else

                    If s1a(i) < s2a(i) Then
                        Return False
                    Else
                        Return True
                    End If

                End If

            End If

        Next 'i

        Return True

    End Function

    ''' <summary>
    ''' Same algorithm as quicksort_arrlist_of_arrays_alphanumeric, but the elements themselves are
    ''' compared as strings.
    ''' </summary>
    Public Sub quicksort_arrlist_alphanumeric(ByVal alist As ArrayList, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        'Sort b up or down depending on dir.  dir=0 up, dir =1 down.
        'sort an array list  on a particular column.  Sort is alpha-numeric


        Dim low, high, lidx, hidx As Long
        Dim mid As Integer
        Dim pivot, tmp As String

        ' Runs on every recursive call, which keeps the form responsive during long sorts.
        Application.DoEvents()

        ' //// quick sort as used in original pcb libraries ////////
        If alist.Count > 1 Then                                 'make sure there are at least two elements

            low = first                                           'set low index as first
            high = last                                           'set high index as last

            mid = CInt(Int((first + last) / 2))                   'get middle index

            pivot = CStr(alist.Item(mid))

            If dir <> 0 Then

                Do

                    Do While Not compare_strings(CStr(alist.Item(low)), pivot, "down")
                        low = low + 1                               'increment low
                    Loop

                    Do While compare_strings(CStr(alist.Item(high)), pivot, "up")
                        high = high - 1                            'decrement high
                    Loop

                    If low <= high Then                                     'check values of low and high
                        tmp = CStr(alist.Item(low))           'swap values
                        alist.Item(low) = alist.Item(high)
                        alist.Item(high) = tmp
                        low = low + 1                             'increment low
                        high = high - 1                           'decrement high
                    End If
                Loop While low <= high                                      'check value

                'sort upper component
                If first < high Then
                    quicksort_arrlist_alphanumeric(alist, first, high, dir)           'sort upper interval
                End If

                'sort lower components
                If low < last Then
                    quicksort_arrlist_alphanumeric(alist, low, last, dir)             'sort lower interval
                End If

                If dir = 1 Then Exit Sub

            End If

            Do

                Do While compare_strings(CStr(alist.Item(low)), pivot, "up")
                    low = low + 1                               'increment low
                Loop

                Do While Not compare_strings(CStr(alist.Item(high)), pivot, "down")
                    high = high - 1                            'decrement high
                Loop

                If low <= high Then                                     'check values of low and high
                    tmp = CStr(alist.Item(low))           'swap values
                    alist.Item(low) = alist.Item(high)
                    alist.Item(high) = tmp
                    low = low + 1                             'increment low
                    high = high - 1                           'decrement high
                End If
            Loop While low <= high                                      'check value

            'sort upper component
            If first < high Then
                quicksort_arrlist_alphanumeric(alist, first, high, dir)           'sort upper interval
            End If

            'sort lower components
            If low < last Then
                quicksort_arrlist_alphanumeric(alist, low, last, dir)             'sort lower interval
            End If

        End If

    End Sub

    ''' <summary>
    ''' By the code, the result is in degrees counterclockwise from the positive x axis, in the
    ''' range 0 to under 360. dx = 0 with dy &gt; 0 gives 90. Example: (0,0) to (-1,-1) falls in
    ''' quad 3, and 180 + atan(1) in degrees gives 225.
    ''' </summary>
    Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        'get angle of line clockwise from top (like a clock)

        Dim dx As Double 'change in x
        Dim dy As Double 'change in y

        dx = x2 - x1 'using locations of fromto, not components, as needed. dx can be positive or negative
        dy = y2 - y1

        If dx = 0 And dy > 0 Then
            get_angle = 90
        ElseIf dx = 0 And dy < 0 Then
            get_angle = 270
        ElseIf dx > 0 And dy = 0 Then
            get_angle = 0
        ElseIf dx < 0 And dy = 0 Then
            get_angle = 180
        Else

            Dim quad As Integer = 0
            If dx > 0 And dy > 0 Then 'first quad
                quad = 1
            ElseIf dx < 0 And dy > 0 Then 'second quad
                quad = 2
            ElseIf dx < 0 And dy < 0 Then 'third quad
                quad = 3
            ElseIf dx > 0 And dy < 0 Then 'fourth quad
                quad = 4
            End If

            ' Only reached when both points coincide; that case returns 3.14159 rather than an
            ' angle in degrees.
            If quad = 0 Then
                Return 3.14159
            Else

                Select Case quad
                    Case 1
                        get_angle = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)
                    Case 2
                        get_angle = 180 - (Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI))
                    Case 3
                        get_angle = 180 + (Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI))
                    Case 4
                        get_angle = 360 - (Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI))
                End Select

            End If

        End If

    End Function

    ''' <summary>
    ''' The graphics and texts are collected before the transaction starts. Both deletes then happen
    ''' inside one transaction, which is committed with True.
    ''' </summary>
    Public Sub clear_user_layer(ByVal userlayername As String, ByVal doc As MGCPCB.Document)
        'input userlayername is the name of the userLayer, doc is documnent.
        Dim uga As MGCPCB.UserLayerGfxs
        uga = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)

        Dim uta As MGCPCB.UserLayerTexts
        uta = doc.UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)

        doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC)

        uga.Delete()
        uta.Delete()

        doc.TransactionEnd(True)

    End Sub

    ''' <summary>
    ''' As 010_placedesignators has it: an existing layer is emptied rather than recreated, and the
    ''' layer is made visible in either case.
    ''' </summary>
    Public Sub CreateUserLayer(ByVal UserLayerName As String, ByVal doc As MGCPCB.Document)
        If doc.FindUserLayer(UserLayerName) Is Nothing Then
            doc.SetupParameter.PutUserLayer(UserLayerName)
        Else
            clear_user_layer(UserLayerName, doc)
        End If
        doc.ActiveView.DisplayControl.UserLayer(UserLayerName) = True
    End Sub

    ''' <summary>
    ''' Needs a selection, and returns quietly without one. Heights are read in current document
    ''' units. The strict &gt; keeps the first component reached when heights tie. Afterwards only
    ''' the tallest component is left selected.
    ''' </summary>
    Public Sub get_tallest_component()

        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim parts As MGCPCB.Parts  'collection
        Dim part As MGCPCB.Part
        Dim thegroup As MGCPCB.PartGroup ' object
        Dim max_height As Double
        Dim max_refdes As String
        Dim unit_str As String = ""
        Dim some_selected As Boolean 'true if something has been selected

        Dim refdes_array As New ArrayList
        Dim x, y As Double

        Select Case PcbDocument.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                unit_str = "mils"
            Case MGCPCB.EPcbUnit.epcbUnitInch
                unit_str = "inches"
            Case MGCPCB.EPcbUnit.epcbUnitMM
                unit_str = "mm"
            Case MGCPCB.EPcbUnit.epcbUnitUM
                unit_str = "um"
        End Select

        some_selected = True

        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypeAll, "*")
        If comps.Count = 0 Then
            Exit Sub
        End If

        parts = PcbDocument.Parts("*")
        max_height = 0

        For Each part In parts
            comps = part.Components
            For Each comp In comps
                If comp.Selected = True Then
                    If CType(part, MGCPCB.IMGCPCBPart).Height(MGCPCB.EPcbUnit.epcbUnitCurrent) > max_height Then
                        max_height = CType(part, MGCPCB.IMGCPCBPart).Height(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        max_refdes = comp.RefDes
                    End If
                End If
            Next
        Next

        PcbDocument.UnSelectAll()
        comp = PcbDocument.FindComponent(max_refdes)
        comp.Selected = True
        MsgBox("The tallest component is " & max_refdes & " with a height of " & CStr(max_height) & " " & unit_str)
    End Sub

    ''' <summary>
    ''' Selects components at least as tall as the threshold in the main form's text box. With a
    ''' selection only selected parts are tested; otherwise every component is tested. The threshold
    ''' is compared in mils whatever the document unit. Empty or non-numeric text exits without
    ''' changing anything.
    ''' </summary>
    Public Sub select_tall_comps()
        'Determine if anything is selected.  If something is selected then act only on selected parts. Else, if nothing is selected, then
        'apply this tool to all components.
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim parts As MGCPCB.Parts  'collection
        Dim part As MGCPCB.Part
        Dim thegroup As MGCPCB.PartGroup ' object
        Dim max_height As Double
        Dim max_refdes As String
        Dim unit_str As String = ""
        Dim some_selected As Boolean 'true if something has been selected

        Dim refdes_array As New ArrayList
        Dim height_threshold_str As String
        Dim height_threshold As Double
        Dim x, y As Double

        'the user will be prompted to enter a threshold value in a text box on the mainform. This data is not stored in .ini.

        some_selected = True

        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypeAll, "*")
        If comps.Count = 0 Then
            some_selected = False
        End If
        Dim total_num_comps As Integer = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectAll, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*").Count
        parts = PcbDocument.Parts("*")

        If MainForm.txt_height_threshold.Text = "" Then
            Exit Sub
        Else
            If IsNumeric(MainForm.txt_height_threshold.Text) = False Then
                Exit Sub
            Else
                height_threshold = CDbl(MainForm.txt_height_threshold.Text)
            End If
        End If

        refdes_array.Clear()
        'this could be acomplished by select all excel data code too, and all the looping. maybe another day.
        'turn on progress bar and loop thru all parts and find the ones taller than the threshold
        With MainForm.pb_status
            .Maximum = total_num_comps
            .Step = 1
        End With

        For Each part In parts
            comps = part.Components
            For Each comp In comps
                If some_selected = True Then
                    If comp.Selected = True Then
                        ' The >= makes the threshold inclusive.
                        If CType(part, MGCPCB.IMGCPCBPart).Height(MGCPCB.EPcbUnit.epcbUnitMils) >= height_threshold Then
                            refdes_array.Add(comp.RefDes)
                        End If
                    End If
                Else
                    If CType(part, MGCPCB.IMGCPCBPart).Height(MGCPCB.EPcbUnit.epcbUnitMils) >= height_threshold Then
                        refdes_array.Add(comp.RefDes)
                    End If
                End If
                MainForm.pb_status.PerformStep()
                Application.DoEvents()
            Next
        Next
        MainForm.pb_status.Value = 0

        ' Clearing the selection must come after the scan, because the scan reads comp.Selected to
        ' limit itself to the user's selection.
        PcbDocument.UnSelectAll()

        Dim refdes As String
        For Each refdes In refdes_array
            comp = PcbDocument.FindComponent(refdes)
            comp.Selected = True
        Next

        If some_selected = True Then
            If refdes_array.Count = 0 Then
                MainForm.lbl_status.Text = "There are no components from the selected group taller than " & CStr(height_threshold) & " mils."
            Else
                MainForm.lbl_status.Text = "All components from the selected group taller than " & CStr(height_threshold) & " mils are now selected."
            End If

        Else
            If refdes_array.Count = 0 Then
                MainForm.lbl_status.Text = "There are no components on the board taller than " & CStr(height_threshold) & " mils."
            Else
                MainForm.lbl_status.Text = "All components taller than " & CStr(height_threshold) & " mils have been selected."
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 to 1, and equal non-empty strings give 1. Each of the three terms is weighted 1/3
    ''' and no prefix bonus is added. Example: "Jonathan" vs "Jonothon" share 6 characters with no
    ''' transpositions, so (6/8 + 6/8 + 6/6) / 3 = 0.833. An empty string gives 0, even when both
    ''' are empty.
    ''' </summary>
    Public Function JaroWink(ByVal str1 As String, ByVal str2 As String) As Double
        'source:  https://www.codeproject.com/KB/string/FuzzyStringComparison.aspx

        'Returns a number from 0 to 1 since both are normalized to string length
        '    indicating the level of similarity between the strings. A 1 indicates
        '    that they are the same, a 0 indicates that they are nothing alike.
        '
        '    For example:
        '    str1 = "Jonathan"
        '    str2 = "Jonothon"
        '
        '    Strings' lengths
        Dim len1 As Integer = Len(str1)
        Dim len2 As Integer = Len(str2)
        Dim temp As Integer
        Dim Halflen As Integer
        Dim Nc As Integer
        Dim NumComPrefix As Integer
        Dim i As Integer
        Dim j As Integer
        Dim MaxDistance As Integer
        Dim LowLim As Integer
        Dim HighLim As Integer
        Dim Char1 As String
        Dim Char2 As String
        Dim NumTrans As Double
        Dim C1Cont() As Boolean
        Dim C2Cont() As Boolean
        Dim NumCom As Integer
        Dim WeightPrefix As Double
        Dim WeightStr1 As Double
        Dim WeightStr2 As Double
        Dim NewTemp As String

        '    As compare first len's of str1 to str2, make str1 the smaller len string
        If len1 > len2 Then
            temp = len2
            len2 = len1
            len1 = temp
            NewTemp = str1
            str1 = str2
            str2 = NewTemp
        End If

        Nc = len1
        Halflen = len2

        ' The arrays are 1-based to match Mid$, and index 0 is unused.
        Dim C1(len1) As Boolean

        Dim C2(len2) As Boolean
        For i = 1 To len1
            C1(i) = False
        Next i
        For j = 1 To len2
            C2(j) = False
        Next j

        ' Search half-width from the longer length. A length of 8 gives Int(8 / 2 - 1) = 3, so
        ' position i searches i - 3 to i + 3, clamped to 1 and len2.
        MaxDistance = CInt(Int(Halflen / 2 - 1))

        '    Calculate Common char's within max-distance
        NumCom = 0
        NumTrans = 0
        For i = 1 To len1
            Char1 = Mid$(str1, i, 1)
            If MaxDistance < i Then
                LowLim = i - MaxDistance
                HighLim = i + MaxDistance
            Else
                LowLim = 1
                HighLim = i + MaxDistance
            End If
            If HighLim > Halflen Then
                HighLim = Halflen
            End If
            For j = LowLim To HighLim
                Char2 = Mid$(str2, j, 1)
                ' Each character of str2 can be matched only once, and the first free match inside
                ' the window is taken.
                If Char2 = Char1 And (C2(j) = False) Then
                    NumCom = NumCom + 1
                    C1(i) = True
                    C2(j) = True
                    Exit For
                End If
            Next j
        Next i

        '    Now the order of the common characters is counted
        NumComPrefix = 1
        For i = 1 To len1
            If C1(i) Then
                For j = NumComPrefix To len2
                    If C2(j) Then
                        NumComPrefix = j + 1

                        Char1 = Mid$(str1, i, 1)
                        Char2 = Mid$(str2, j, 1)
                        If Char1 <> Char2 Then
                            ' Each out-of-order matched pair adds a half, so two crossed
                            ' characters count as one transposition.
                            NumTrans = NumTrans + 0.5
                        End If
                        Exit For
                    End If
                Next j
            End If
        Next i

        '    If there are no common chars then return because JaroWinkler returns 0
        WeightStr1 = 1 / 3
        WeightStr2 = 1 / 3
        WeightPrefix = 1 / 3
        ' Guards the division by NumCom when no characters match.
        If NumCom <> 0 Then
            'Return weight sum
            JaroWink = WeightStr1 * (NumCom) / len1 + WeightStr2 * (NumCom) / len2 + WeightPrefix * (NumCom - NumTrans) / NumCom
        Else
            JaroWink = 0
        End If

    End Function

    ''' <summary>
    ''' Lookup order for a pin number: the pin's "Pin Number" attribute, then comppin.Number, then
    ''' the underlying pin's attribute. When an attribute appears twice, the last one wins. Only the
    ''' first connection per pin number is kept, and pins with no number all share the key "", so
    ''' only one of them survives.
    ''' </summary>
    Public Function get_pins(ByVal scomp As ViewDraw.Component) As Dictionary(Of String, pin_obj)
        'given a component, locate the attached traces, find their attached component pins and return the pin data to d_pins.
        Dim d_pins As New Dictionary(Of String, pin_obj)
        Dim connections As Object
        Dim connection As ViewDraw.Connection
        Dim cpin As pin_obj
        Dim comppin As ViewDraw.ComponentPin
        Dim loc As Point
        Dim pin_num As String


        Dim block As ViewDraw.Block = CType(scomp.Parent, ViewDraw.Block)
        Dim sheet_num As String = block.SheetNum

        d_pins.Clear()
        'for each component get its connections, look at attached component pins, and get their locations.
        connections = scomp.GetConnections

        Debug.Print("first pass on " & scomp.Refdes)
        For Each connection In connections
            'get connecting pins .compPin 
            comppin = connection.CompPin
            cpin = New pin_obj
            cpin.sheet_num = sheet_num
            cpin.number = comppin.Number

            loc = New Point
            loc.X = comppin.GetLocation().X
            loc.Y = comppin.GetLocation().Y

            cpin.Location = loc

            'find the assigned pin number either by getting the pin number assigned to the component pin, or through its uderlying pin object
            Dim attributes As Object

            pin_num = ""
            attributes = comppin.Attributes

            For Each attribute As ViewDraw.Attribute In attributes
                If attribute.Name = "Pin Number" Then
                    pin_num = attribute.Value
                End If
            Next

            If pin_num = "" Then
                'try getting the pin number from the comppin.number but CAREFUL, this often has a PIN-x or PAD-x in it!
                If comppin.Number <> "" Then
                    pin_num = comppin.Number
                End If

            End If


            If pin_num = "" Then

                attributes = comppin.Pin.Attributes
                For Each attribute As ViewDraw.Attribute In attributes
                    If attribute.Name = "Pin Number" Then
                        pin_num = attribute.Value
                    End If
                Next
            End If

            If pin_num = "" Then

                Debug.Print("There is a missing pin number assignment on " & scomp.Refdes)
            End If

            'Now, check to see if multiple connection points exist
            cpin.number = pin_num
            ' A pin with several connection points keeps the location of its first connection.
            If d_pins.ContainsKey(pin_num) = False Then
                d_pins.Add(pin_num, cpin)
            End If

        Next

        Return d_pins

    End Function
    ''' <summary>
    ''' Same lookup as get_pins, but it adds into the given dictionary and returns that same
    ''' dictionary, so entries already there win over new ones.
    ''' </summary>
    Public Function add_to_pins(ByVal scomp As ViewDraw.Component, ByVal d_pins As Dictionary(Of String, pin_obj)) As Dictionary(Of String, pin_obj)
        'given a component, locate the attached traces, find their attached component pins and return the pin data to d_pins.
        Dim connections As Object
        Dim connection As ViewDraw.Connection
        Dim cpin As pin_obj
        Dim comppin As ViewDraw.ComponentPin
        Dim loc As Point
        Dim pin_num As String

        Dim block As ViewDraw.Block = CType(scomp.Parent, ViewDraw.Block)
        ' SheetNum goes through CInt, so "02" is stored as "2" and non-numeric sheet text throws.
        Dim sheet_num As Integer = CInt(block.SheetNum)

        'for each component get its connections, look at attached component pins, and get their locations.
        connections = scomp.GetConnections

        Debug.Print("another pass on " & scomp.Refdes)
        For Each connection In connections
            'get connecting pins .compPin 
            comppin = connection.CompPin
            cpin = New pin_obj
            cpin.sheet_num = CStr(sheet_num)

            loc = New Point
            loc.X = comppin.GetLocation().X
            loc.Y = comppin.GetLocation().Y
            cpin.Location = loc

            'find the assigned pin number either by getting the pin number assigned to the component pin, or through its uderlying pin object
            Dim attributes As Object

            pin_num = ""
            attributes = comppin.Attributes

            For Each attribute As ViewDraw.Attribute In attributes
                If attribute.Name = "Pin Number" Then
                    pin_num = attribute.Value
                End If
            Next

            If pin_num = "" Then
                'try getting the pin number from the comppin.number but CAREFUL, this often has a PIN-x or PAD-x in it!
                If comppin.Number <> "" Then
                    pin_num = comppin.Number
                End If

            End If


            If pin_num = "" Then

                attributes = comppin.Pin.Attributes
                For Each attribute As ViewDraw.Attribute In attributes
                    If attribute.Name = "Pin Number" Then
                        pin_num = attribute.Value
                    End If
                Next
            End If

            If pin_num = "" Then

                Debug.Print("There is a missing pin number assignment on " & scomp.Refdes)
            End If

            'Now, check to see if multiple connection points exist
            cpin.number = pin_num
            If d_pins.ContainsKey(pin_num) = False Then
                d_pins.Add(pin_num, cpin)
            End If

        Next

        Return d_pins

    End Function

    ''' <summary>
    ''' Rows are x, y and a third value that is always 0. The fifth point repeats the first so the
    ''' rectangle closes. It is drawn on the current tagmotion.
    ''' </summary>
    Public Sub draw_motiongfx_window(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        'draw a window with vertices xy pairs x1,y1  x1,y2  x2,y2  x2,y1

        Dim points As Object = New Object(2, 4) {}
        points(0, 0) = x1
        points(1, 0) = y1
        points(2, 0) = 0

        points(0, 1) = x2
        points(1, 1) = y1
        points(2, 1) = 0

        points(0, 2) = x2
        points(1, 2) = y2
        points(2, 2) = 0

        points(0, 3) = x1
        points(1, 3) = y2
        points(2, 3) = 0

        points(0, 4) = x1
        points(1, 4) = y1
        points(2, 4) = 0


        Debug.Print("in draw_motiongfx_window, tagmotion is: " & tagmotion)
        ' Uses the move-XY point type, unlike the static type used by the line and circle helpers.
        PcbDocument.ActiveView.MotionGfxPutPointsArray(points, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, tagmotion, 0, Nothing, PcbDocument.CurrentUnit)

    End Sub
    Public Sub draw_motiongraphics_circle(ByVal x As Double, ByVal y As Double, ByVal r As Double) 'x and y are the circle center location.

        Dim tmppts1 As Object
        tmppts1 = pcbapp.Utility.CreateCircleXYR(x, y, r)

        PcbDocument.ActiveView.MotionGfxPutPointsArray(tmppts1, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion, 0, Nothing, PcbDocument.CurrentUnit)


    End Sub

    Public Sub draw_motiongraphics_text(ByVal x As Double, ByVal y As Double, ByVal h As Double, ByVal str As String) 'h = text height
        'tagmotion refers to a specific tag created when mouse_move, etc... had been selected.
        PcbDocument.ActiveView.MotionGfxPutText(str, x, y, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointNoMove, h, 0, 0, "Arial", CType(0, MGCPCB.EPcbTextAttr), MGCPCB.EPcbHorizontalJustification.epcbJustifyHCenter, MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter, tagmotion, Nothing, True, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)

    End Sub


    ''' <summary>
    ''' Both lines go onto the same tagmotion as separate two-point arrays, so they are not joined.
    ''' </summary>
    Public Sub draw_motiongraphics_lines(ByVal l1 As Line, ByVal l2 As Line)
        'draw two lines

        Dim points1 As Object = New Object(2, 1) {}
        Dim points2 As Object = New Object(2, 1) {}

        points1(0, 0) = l1.StartX
        points1(1, 0) = l1.StartY
        points1(2, 0) = 0

        points1(0, 1) = l1.EndX
        points1(1, 1) = l1.EndY
        points1(2, 1) = 0

        points2(0, 0) = l2.StartX
        points2(1, 0) = l2.StartY
        points2(2, 0) = 0

        points2(0, 1) = l2.EndX
        points2(1, 1) = l2.EndY
        points2(2, 1) = 0


        'tagmotion refers to a specific tag created when mouse_move, etc... had been selected.
        PcbDocument.ActiveView.MotionGfxPutPointsArray(points1, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion, 0, Nothing, PcbDocument.CurrentUnit)
        PcbDocument.ActiveView.MotionGfxPutPointsArray(points2, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion, 0, Nothing, PcbDocument.CurrentUnit)

    End Sub
    Public Sub draw_motiongraphics_line(ByVal l1 As Line)
        'draw a single line.

        Dim points1 As Object = New Object(2, 1) {}

        points1(0, 0) = l1.StartX
        points1(1, 0) = l1.StartY
        points1(2, 0) = 0

        points1(0, 1) = l1.EndX
        points1(1, 1) = l1.EndY
        points1(2, 1) = 0

        'tagmotion refers to a specific tag created when mouse_move, etc... had been selected.
        PcbDocument.ActiveView.MotionGfxPutPointsArray(points1, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion, 0, Nothing, PcbDocument.CurrentUnit)

    End Sub
    ''' <summary>
    ''' Follows the routing from a pin through traces and vias, then builds a line from the fromto
    ''' end that this routing touches. Coordinates are compared for exact equality in current units,
    ''' so a trace end must sit exactly on a fromto end to count. Every match overwrites p_line, so
    ''' the last match wins. Traces are checked after vias, so a trace match replaces a via match.
    ''' </summary>
    Public Function get_line_from_traces_and_vias_connected_to_pin(ByVal pin As MGCPCB.Pin, ByVal ft As MGCPCB.FromTo) As Line
        'the goal of this function is to locate the trace that connects to the pin, then get the line from the end of that trace to the FromTo.
        'The pins on a component are connected by traces and vias to form a net. The traces have segments.

        connected_traces = New Dictionary(Of String, MGCPCB.Trace) 'hash list of traces connected to this pin
        connected_vias = New Dictionary(Of String, MGCPCB.Via) 'has list of vias connected to thi pin
        'DO NOT RESET connected_via_count!

        Dim connectedobjects As Object
        Dim connectedobject As Object
        Dim ctrace As MGCPCB.Trace 'connected trace
        Dim cvia As MGCPCB.Via 'connected via
        Dim l2 As Line
        Dim trace_segments As MGCPCB.TraceSegments
        Dim trace_segment As MGCPCB.TraceSegment

        'Get the traces connected to this pin.
        connectedobjects = pin.ConnectedObjects
        Dim p_line As Line 'the line to return

        For Each connectedobject In connectedobjects

            Try
                ' A late-bound member that the object lacks throws, and the empty Catch moves on
                ' to the via test.
                If connectedobject.type2 = 20 Then 'trace
                    ctrace = CType(connectedobject, MGCPCB.Trace)
                    If connected_traces.ContainsKey(CStr(ctrace.UniqueId)) = False Then

                        connected_traces.Add(CStr(ctrace.UniqueId), ctrace)

                        Dim tvia As MGCPCB.Via
                        tvia = Nothing
                        get_connected_traces(ctrace, tvia) 'recursive

                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                If connectedobject.type = 2 Then 'via
                    cvia = CType(connectedobject, MGCPCB.Via)
                    If connected_vias.ContainsKey(CStr(cvia.UniqueId)) = False Then

                        connected_vias.Add(CStr(cvia.UniqueId), cvia)
                        Dim ttrace As MGCPCB.Trace
                        ttrace = Nothing
                        get_connected_traces(ttrace, cvia) 'recursive

                    End If
                End If
            Catch ex As Exception

            End Try
        Next

        For Each kvp As KeyValuePair(Of String, MGCPCB.Via) In connected_vias

            cvia = kvp.Value

            If CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(cvia, MGCPCB.IMGCPCBVia).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) And CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(cvia, MGCPCB.IMGCPCBVia).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then

                ' The via sits at the To end, so the line runs From to To and always ends at the
                ' end the routing touches.
                p_line = New Line(CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent))

            End If

            If CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(cvia, MGCPCB.IMGCPCBVia).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) And CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(cvia, MGCPCB.IMGCPCBVia).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then

                ' The via sits at the From end, so the line is reversed and again ends at the end
                ' the routing touches.
                p_line = New Line(CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent))

            End If

        Next


        For Each kvp As KeyValuePair(Of String, MGCPCB.Trace) In connected_traces

            ctrace = kvp.Value

            trace_segments = ctrace.Segments(MGCPCB.EPcbSelectionType.epcbSelectAll)

            For Each trace_segment In trace_segments

                If CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point1X(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent) And CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point1Y(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then

                    ' Same rule as for vias: when a segment end meets the From end, the line runs
                    ' To to From so it finishes at that end.
                    p_line = New Line(CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent))

                End If

                If CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point2X(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent) And CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point2Y(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then

                    p_line = New Line(CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent))

                End If

                If CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point1X(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent) And CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point1Y(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then

                    ' A segment end at the To end gives a line running From to To.
                    p_line = New Line(CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                End If

                If CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point2X(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent) And CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point2Y(MGCPCB.EPcbUnit.epcbUnitCurrent) = CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent) Then

                    p_line = New Line(CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent), CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                End If
            Next

        Next

        Return p_line

    End Function

    ''' <summary>
    ''' Returns the dangling end of the routing at this pin: a trace segment endpoint used by
    ''' exactly one segment that is not the pin itself. Example: segments (0,0)-(10,0) and
    ''' (10,0)-(10,5) with the pin at (0,0) give counts (0,0)=1, (10,0)=2 and (10,5)=1, so (10,5) is
    ''' returned. When no endpoint qualifies, Nothing is returned.
    ''' </summary>
    Public Function get_point_from_traces_and_vias_connected_to_pin(ByVal pin As MGCPCB.Pin) As Point2D
        'uses same code as get_line_from_trace_and _vias_connected_to_pin, but only returns a point if just one trace line was connected to the pin.
        Dim trace_pts As New Dictionary(Of String, Integer)

        ' These shared dictionaries are rebuilt for each pin, and get_connected_traces fills them
        ' during the walk.
        connected_traces = New Dictionary(Of String, MGCPCB.Trace) 'hash list of traces connected to this pin
        connected_vias = New Dictionary(Of String, MGCPCB.Via) 'has list of vias connected to thi pin
        'DO NOT RESET connected_via_count!

        Dim connectedobjects As Object
        Dim connectedobject As Object
        Dim ctrace As MGCPCB.Trace 'connected trace
        Dim cvia As MGCPCB.Via 'connected via
        Dim l2 As Line
        Dim trace_segments As MGCPCB.TraceSegments
        Dim trace_segment As MGCPCB.TraceSegment

        'Get the traces connected to this pin.
        connectedobjects = pin.ConnectedObjects

        For Each connectedobject In connectedobjects

            Try
                If connectedobject.type2 = 20 Then 'trace
                    ctrace = CType(connectedobject, MGCPCB.Trace)
                    If connected_traces.ContainsKey(CStr(ctrace.UniqueId)) = False Then

                        connected_traces.Add(CStr(ctrace.UniqueId), ctrace)

                        Dim tvia As MGCPCB.Via
                        tvia = Nothing
                        get_connected_traces(ctrace, tvia) 'recursive

                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                If connectedobject.type = 2 Then 'via
                    cvia = CType(connectedobject, MGCPCB.Via)
                    If connected_vias.ContainsKey(CStr(cvia.UniqueId)) = False Then

                        connected_vias.Add(CStr(cvia.UniqueId), cvia)

                        Dim ttrace As MGCPCB.Trace
                        ttrace = Nothing
                        get_connected_traces(ttrace, cvia) 'recursive

                    End If
                End If
            Catch ex As Exception

            End Try
        Next

        Dim pt_str As String
        trace_pts.Clear()


        For Each kvp As KeyValuePair(Of String, MGCPCB.Trace) In connected_traces

            ctrace = kvp.Value

            trace_segments = ctrace.Segments(MGCPCB.EPcbSelectionType.epcbSelectAll)

            For Each trace_segment In trace_segments

                ' Endpoints are keyed as x_y text from Double.ToString, so two points match only
                ' when their printed values are identical. The "_" separator never occurs inside a
                ' number, so Split can recover both parts.
                pt_str = CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point1X(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString & "_" & CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point1Y(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString

                'see if a point has already been entered into the list of trace_pts. This uses Dictionary which allows a key and vae pair.
                If trace_pts.ContainsKey(pt_str) = False Then
                    trace_pts.Add(pt_str, 1)
                Else
                    trace_pts(pt_str) = trace_pts(pt_str) + 1
                End If

                pt_str = CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point2X(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString & "_" & CType(trace_segment, MGCPCB.IMGCPCBTraceSegment).Point2Y(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString

                'see if a point has already been entered into the list of trace_pts. This uses Dictionary which allows a key and vae pair.
                If trace_pts.ContainsKey(pt_str) = False Then
                    trace_pts.Add(pt_str, 1)
                Else

                    trace_pts(pt_str) = trace_pts(pt_str) + 1
                    'key already exists, so update the value in the datadictionary by 1
                End If

            Next
        Next


        'If the number of values in trace_pts equals one (1), then just one trace segment is connected to this pin. Create a Point2D representing that
        'location and return it, else return nothing.
        Dim sa() As String
        Dim xval As Double
        Dim yval As Double
        Dim test_str As String
        Dim p As Point2D = Nothing
        ' The pin location is keyed the same way so it can be excluded from the dangling ends.
        test_str = CType(pin, MGCPCB.IMGCPCBPin).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString & "_" & CType(pin, MGCPCB.IMGCPCBPin).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString

        ' Dictionary order decides which single-use endpoint comes first when there are several.
        For Each kvp As KeyValuePair(Of String, Integer) In trace_pts
            If kvp.Value = 1 Then
                pt_str = kvp.Key
                sa = Split(pt_str, "_")
                xval = CType(sa(0), Double)
                yval = CType(sa(1), Double)
                If pt_str <> test_str Then

                    p = New Point2D(xval, yval)
                    Return p

                End If

            End If
        Next

        Return Nothing


    End Function

    ''' <summary>
    ''' Returns a line from the fromto's far end to the pin. If the From end sits exactly on the
    ''' pin, the To end is far. Otherwise the From end is taken as far without checking the To end.
    ''' </summary>
    Public Function get_line_from_fromto_at_pin(ByVal pin As MGCPCB.Pin, ByVal ft As MGCPCB.FromTo) As Line
        'get the end of the fromto
        Dim tox As Double 'to X end
        Dim toy As Double 'to Y end
        Dim px, py As Double

        px = CType(pin, MGCPCB.IMGCPCBPin).PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        py = CType(pin, MGCPCB.IMGCPCBPin).PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        If CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent) = px And CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent) = py Then
            tox = CType(ft, MGCPCB.IMGCPCBFromTo).ToX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            toy = CType(ft, MGCPCB.IMGCPCBFromTo).ToY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Else
            tox = CType(ft, MGCPCB.IMGCPCBFromTo).FromX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            toy = CType(ft, MGCPCB.IMGCPCBFromTo).FromY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If

        Dim l As Line = New Line(tox, toy, px, py)
        Return l

    End Function

    ''' <summary>
    ''' Exactly one of trace or via is expected to be set, and the branch taken depends on which one
    ''' is Nothing. Found objects are added to the module-level connected_traces and connected_vias.
    ''' Those dictionaries stop a trace from being visited twice, which ends the recursion.
    ''' Recursion depth grows with the length of the trace and via chain.
    ''' </summary>
    Public Sub get_connected_traces(ByVal trace As MGCPCB.Trace, ByVal via As MGCPCB.Via)

        'get all traces connected to the initial trace, then via, then trace, then via, ...,until no more. When a via is transitioned, increment connected_via_count
        'ideally, should check to see if the trace or via has already been accounted for, else this could get into an infinite loop.

        Dim connectedobjects As Object
        Dim connectedobject As Object
        Dim ctrace As MGCPCB.Trace 'connected trace
        Dim cvia As MGCPCB.Via 'connected via
        Dim vias As New Dictionary(Of String, MGCPCB.Trace)
        Dim traces As New Dictionary(Of String, MGCPCB.Trace)


        'Get the traces connected to this pin.
        If via Is Nothing Then

            connectedobjects = trace.ConnectedObjects

            For Each connectedobject In connectedobjects

                Try
                    ' type2 and type are late-bound. An object without the member throws, and the
                    ' empty Catch skips it, so each connected object is tested inside its own Try.
                    If connectedobject.type2 = 20 Then 'trace
                        ctrace = CType(connectedobject, MGCPCB.Trace)
                        If connected_traces.ContainsKey(CStr(ctrace.UniqueId)) = False Then

                            connected_traces.Add(CStr(ctrace.UniqueId), ctrace)
                            get_connected_traces(ctrace, via) 'recursive

                        End If
                    End If

                    If connectedobject.type = 2 Then 'via
                        via = CType(connectedobject, MGCPCB.Via)
                        If connected_vias.ContainsKey(CStr(via.UniqueId)) = False Then

                            connected_vias.Add(CStr(via.UniqueId), via)
                            ' Counts every via reached through recursion. It is never reset here,
                            ' so the count keeps growing across pins.
                            connected_via_count = connected_via_count + 1

                            ' Passing Nothing for the trace sends the recursive call into the via
                            ' branch.
                            ctrace = Nothing
                            get_connected_traces(ctrace, via) 'recursive

                        End If
                    End If
                Catch ex As Exception

                End Try

            Next
        End If


        'get connected if a trace was transitioned from a via
        If trace Is Nothing Then
            connectedobjects = via.ConnectedObjects

            For Each connectedobject In connectedobjects

                Try

                    If connectedobject.type2 = 20 Then 'trace
                        ctrace = CType(connectedobject, MGCPCB.Trace)
                        If connected_traces.ContainsKey(CStr(ctrace.UniqueId)) = False Then

                            connected_traces.Add(CStr(ctrace.UniqueId), ctrace)
                            ' Clearing via makes the recursive call take the trace branch for the
                            ' newly found trace.
                            via = Nothing
                            get_connected_traces(ctrace, via) 'recursive

                        End If
                    End If

                    If connectedobject.type = 2 Then 'via
                        via = CType(connectedobject, MGCPCB.Via)
                        If connected_vias.ContainsKey(CStr(via.UniqueId)) = False Then

                            connected_vias.Add(CStr(via.UniqueId), via)
                            connected_via_count = connected_via_count + 1

                            ctrace = Nothing
                            get_connected_traces(ctrace, via) 'recursive

                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub

    ''' <summary>
    ''' Line from the net's point in pin_locs1 to its point in pin_locs2. Item throws
    ''' KeyNotFoundException when net_name is missing from either dictionary.
    ''' </summary>
    Public Function get_line_From_fromto_and_pin_locs(ByVal net_name As String, ByVal pin_locs1 As Dictionary(Of String, Point2D), ByVal pin_locs2 As Dictionary(Of String, Point2D)) As Line 'p1 and p2 define the line.

        'p1 is a point defining the vertice of one end of the line.
        'p2 is the point defining the vertice of the other end of the line.
        'net_name selects the points of this net in pin_locs1 and pin_locs2.

        Dim l As Line = Nothing

        Dim p1 As Point2D = pin_locs1.Item(net_name)
        Dim p2 As Point2D
        Dim a1, b1, a2, b2 As Double

        a1 = p1.X
        b1 = p1.Y
        p2 = pin_locs2.Item(net_name)
        a2 = p2.X
        b2 = p2.Y

        'get just the one line in this net that connects a component cdx,cdy and nearest pin, px, py
        Dim tl As Line
        tl = New Line(a1, b1, a2, b2)

        If tl Is Nothing Then

            Debug.Print("No line")

        Else
            l = tl
        End If

        Return l

    End Function
End Module
