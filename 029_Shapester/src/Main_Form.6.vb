' Copies the currently selected board shapes onto other layers that the user types into the
' destination layers text box. The shapes copied are obstructs, placement obstructs, plane shapes,
' conductive areas, soldermask graphics and rule areas. copy_objects first turns that text into a
' layer list with parse_destination_layer_string, then confirms the selection through
' get_selected. It warns when DRC will be off, then does all the copying inside one transaction on
' the shared doc. Each copied original is deselected, and creation failures are collected and
' shown together at the end. reselect_last restores the selection held in the form's selected_*
' collections, inside its own transaction.
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every destination layer is tried for every selected item, so N selected shapes and M layers
    ''' can give up to N×M new objects. A failure on one layer is logged and does not stop the
    ''' others.
    ''' </summary>
    Public Sub copy_objects()

        Dim i As Integer
        Dim j As Integer

        Dim var_line_width As Double

        Dim a_obs_orig As Obstructs
        Dim b_pobs_orig As PlacementObstructs
        Dim obs_new As Obstruct
        Dim pobs_new As PlacementObstruct
        Dim planes_orig As PlaneShapes
        Dim plane_new As PlaneShape
        Dim cas_orig As ConductiveAreas
        Dim ca_new As ConductiveArea
        Dim rules_orig As RuleAreas
        Dim name As String
        Dim rule_area As RuleArea
        Dim sm_orig As FabricationLayerGfxs
        Dim fgfx_new As FabricationLayerGfx

        Dim j1, j3 As Integer
        ' Holds the destination layer numbers as integers. It keeps duplicates, so a layer listed
        ' twice gets two copies.
        Dim dummy_array As Generic.List(Of Integer)
        Dim new_array As Generic.List(Of String)
        Dim geo As Geometry
        Dim points As Object
        Dim num_of_points As Integer

        Dim bl_obs As Boolean
        Dim bl_drc As Boolean
        Dim drc_mode As Integer

        Dim err_string As String
        Dim err_sw As New System.Text.StringBuilder

        ' The parser returns either layer numbers as strings, or "bad_input" followed by a reason.
        ' The list is checked before any conversion.
        new_array = parse_destination_layer_string(Me.txt_destination_layers.Text)

        If new_array(0) = "bad_input" Then
            MsgBox("Bad destination layer input: " & new_array(1))

            Exit Sub

        End If

        ' CInt cannot fail here because the parser passes only digit strings once the bad_input
        ' case has returned.
        dummy_array = New Generic.List(Of Integer)

        For i = 0 To new_array.Count - 1
            dummy_array.Add(CInt(new_array(i)))
        Next

        ' Sorting makes copies go from lower to higher layer numbers, whatever order was typed,
        ' for example "5,2-3" gives 2,3,5.
        dummy_array.Sort()

        ' A False result means the selection differs from the one last listed. The user can go on
        ' with the new items or cancel.
        If get_selected(1) = False Then
            err_string = "Selection has changed.  Are you sure you want " _
                & "to proceed with the newly selected items?"
            j = MsgBox(err_string, vbYesNo)
            If j = vbNo Then
                err_string = "Currently selected items will now be displayed in the list."
                j = MsgBox(err_string, vbOKOnly)
                ' On cancel, get_selected(0) is called before leaving, matching the message that
                ' the current items will be shown in the list. Its return value is not used.
                i = get_selected(0)
                Exit Sub
            End If
        End If

        ' drc_mode stays 0 on every path. bl_drc only decides whether the warning is shown, and it
        ' is shown when any obstructs or plane shapes are selected.
        bl_drc = False
        drc_mode = 0


        a_obs_orig = doc.Obstructs(EPcbObstructType.epcbObstructAll, EPcbSelectionType.epcbSelectSelected, Nothing)
        planes_orig = doc.PlaneShapes(EPcbSelectionType.epcbSelectSelected, Nothing)

        If a_obs_orig.Count > 0 Then
            bl_drc = True
            drc_mode = 0
        End If

        If planes_orig.Count > 0 Then
            bl_drc = True
            drc_mode = 0
        End If

        ' Failure messages from every shape kind below go into this one buffer. Its length decides
        ' the final report.
        err_sw.Length = 0

        If bl_drc = True Then
            err_string = "WARNING!" & vbNewLine & vbNewLine
            err_string = err_string & "Please take note that copying shapes with automation tools with DRC on will sometimes cause "
            err_string = err_string & "false DRC violations, and the creation of the new shapes fail even though there is "
            err_string = err_string & "no apparent reason for a DRC violation. " & vbNewLine & vbNewLine
            err_string = err_string & "DRC will be turned off for these copy operations.  Use caution, review the results, and run "
            err_string = err_string & "batch DRC afterwards to ensure that no actual DRC errors persist in your design. " & vbNewLine & vbNewLine
            err_string = err_string & "Do you wish to proceed with DRC off?  "
            j = MsgBox(err_string, vbYesNo)
            If j = vbNo Then Exit Sub
        End If
        Try

            ' All copies share this transaction, which is committed once at the end. If it does
            ' not start, nothing is copied and no failure is recorded.
            If doc.TransactionStart(drc_mode) Then


                'obstructions
                bl_obs = True
                j3 = -1

                ' Fetched again inside the transaction. The earlier query only decided whether to
                ' warn.
                a_obs_orig = doc.Obstructs(EPcbObstructType.epcbObstructAll, EPcbSelectionType.epcbSelectSelected, Nothing)

                For Each obs As Obstruct In a_obs_orig
                    geo = obs.Geometry

                    points = geo.Points(EPcbUnit.epcbUnitCurrent)
                    ' The point array is two-dimensional, and the count is the upper bound of its
                    ' second dimension plus one, for example an upper bound of 4 gives 5 points.
                    num_of_points = UBound(points, 2) + 1

                    ' The original's obstruct type is passed unchanged to PutObstruct for each
                    ' copy.
                    j1 = obs.ObstructType
                    For j = 0 To dummy_array.Count - 1
                        i = dummy_array(j)
                        If i = obs.Layer Then
                            '''' nothing to do - skip layer
                        Else
                            obs_new = Nothing

                            ' Type 4 obstructs are only copied when the target is layer 1 or the
                            ' last layer (doc.LayerCount). Every inner layer is skipped without
                            ' logging.
                            If j1 = 4 Then
                                If i = 1 Or i = doc.LayerCount Then
                                    'do nothing - skip subst cut on non top/bottom layers
                                Else
                                    Continue For
                                End If
                            End If

                            ' PutObstruct exceptions are swallowed, and a Nothing result is what
                            ' marks the failure in the log.
                            Try
                                obs_new = doc.PutObstruct(i, 0.0, num_of_points, points, j1, False, Nothing, EPcbUnit.epcbUnitCurrent)
                            Catch ex As Exception

                            End Try
                            If obs_new Is Nothing Then
                                err_sw.AppendLine(" Failed to create obstruct on layer " & i)
                            End If
                        End If
                    Next
                    ' The original is deselected even if every copy failed, so it drops out of the
                    ' selection either way.
                    obs.Selected = False
                Next

                b_pobs_orig = doc.PlacementObstructs(EPcbSelectionType.epcbSelectSelected, Nothing)

                For Each pobs As PlacementObstruct In b_pobs_orig

                    geo = pobs.Geometry
                    var_line_width = geo.LineWidth(EPcbUnit.epcbUnitCurrent)

                    points = geo.Points(EPcbUnit.epcbUnitCurrent)
                    num_of_points = UBound(points, 2) + 1
                    For j = 0 To dummy_array.Count - 1
                        i = dummy_array(j)
                        If i = pobs.Layer Then
                            '''' nothing to do - skip layer
                        Else

                            ' Placement obstructs go only to outer layers. The last layer number
                            ' is replaced by 512 before the call, so with 6 layers an entry of 6
                            ' is passed as 512, and any failure message shows 512.
                            If i = 1 Or i = doc.LayerCount Then
                                'do nothing
                                If i = doc.LayerCount Then i = 512
                            Else

                                Continue For
                            End If
                            pobs_new = Nothing

                            Try
                                ' The original's line width and height, both in current units, are
                                ' carried over to each copy.
                                pobs_new = doc.PutPlacementObstruct(i, var_line_width, num_of_points, points,
                                                                pobs.Height(EPcbUnit.epcbUnitCurrent),
                                                                Nothing, EPcbUnit.epcbUnitCurrent)
                            Catch ex As Exception

                            End Try
                            If pobs_new Is Nothing Then
                                err_sw.AppendLine(" Failed to create placement obstruct on layer " & i)

                            End If

                        End If
                    Next
                    pobs.Selected = False
                Next
                'power planes 
                planes_orig = doc.PlaneShapes(EPcbSelectionType.epcbSelectSelected, Nothing)

                ' An exception from outside the layer loop skips only this plane; the plane is
                ' still deselected below.
                For Each p_plane As PlaneShape In planes_orig

                    geo = p_plane.Geometry()

                    points = geo.Points(EPcbUnit.epcbUnitCurrent)
                    num_of_points = UBound(points, 2) + 1

                    Try


                        For j = 0 To dummy_array.Count - 1
                            i = dummy_array(j)
                            If i = p_plane.Layer Then
                                '' do not delete plane on same layer
                            Else
                                plane_new = Nothing

                                Try

                                    ' The shapes_routing_keepouts flag picks the boolean passed as
                                    ' the fifth argument. All other arguments are the same in both
                                    ' calls.
                                    If shapes_routing_keepouts Then
                                        plane_new = doc.PutPlaneShape(i, num_of_points, points, p_plane.Net, True,
                              p_plane.HatchPattern, p_plane.HatchWidth(EPcbUnit.epcbUnitCurrent), p_plane.HatchDistance(EPcbUnit.epcbUnitCurrent), Nothing, EPcbUnit.epcbUnitCurrent)
                                    Else


                                        plane_new = doc.PutPlaneShape(i, num_of_points, points, p_plane.Net, False,
                              p_plane.HatchPattern, p_plane.HatchWidth(EPcbUnit.epcbUnitCurrent), p_plane.HatchDistance(EPcbUnit.epcbUnitCurrent), Nothing, EPcbUnit.epcbUnitCurrent)

                                    End If

                                    ' If PutPlaneShape returned Nothing, setting FixLock raises a
                                    ' null reference. The catch absorbs it and the Nothing check
                                    ' below logs the layer.
                                    plane_new.FixLock = fixlock

                                Catch ex As Exception

                                End Try

                                If plane_new Is Nothing Then
                                    err_sw.AppendLine("Failed to create plane shape on layer " & i)
                                End If
                            End If

                        Next

                    Catch ex As Exception

                    End Try
                    p_plane.Selected = False
                Next

                'conductive shapes

                cas_orig = doc.ConductiveAreas(EPcbSelectionType.epcbSelectSelected, Nothing)

                ' Conductive areas keep the original's net and anchor on each destination layer.
                For Each ca As ConductiveArea In cas_orig
                    geo = ca.Geometry

                    points = geo.Points(EPcbUnit.epcbUnitCurrent)
                    num_of_points = UBound(points, 2) + 1

                    For j = 0 To dummy_array.Count - 1
                        i = dummy_array(j)
                        If i = ca.Layer Then
                            'do nothing - same layer selected
                        Else
                            ca_new = Nothing

                            Try
                                ' A nested transaction wraps each single conductive area creation
                                ' inside the outer one. An exception ends it with False, a clean
                                ' return ends it with True.
                                If doc.TransactionStart(0) Then
                                    ca_new = doc.PutConductiveArea(i, ca.Net, num_of_points, points, Nothing, ca.Anchor,
                                                              EPcbUnit.epcbUnitCurrent)
                                    doc.TransactionEnd(True)
                                End If
                            Catch ex As Exception
                                doc.TransactionEnd(False)

                            End Try

                            If ca_new Is Nothing Then
                                err_sw.AppendLine("Failed to create conductive on layer " & i)

                            End If
                        End If
                    Next
                    ca.Selected = False
                Next

                'solder masks 
                sm_orig = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, Nothing)

                ' Only soldermask graphics selected on the top or bottom side are fetched.
                For Each sm As FabricationLayerGfx In sm_orig


                    geo = sm.Geometry()

                    points = geo.Points(EPcbUnit.epcbUnitCurrent)
                    num_of_points = UBound(points, 2) + 1

                    For j = 0 To dummy_array.Count - 1
                        i = dummy_array(j)
                        ' There is no same-layer check here. Only layer 1 and doc.LayerCount are
                        ' accepted, and every other destination is skipped.
                        If i = 1 Or i = doc.LayerCount Then
                        Else
                            Continue For
                        End If
                        fgfx_new = Nothing
                        Dim solder_side As Integer
                        Try
                            ' Layer 1 maps to the top side, and the only other layer accepted here
                            ' (doc.LayerCount) maps to the bottom side.
                            If i = 1 Then
                                solder_side = EPcbSide.epcbSideTop
                            Else
                                solder_side = EPcbSide.epcbSideBottom
                            End If
                            fgfx_new = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask,
                                    solder_side, 0.0, num_of_points, points, True,
                                                Nothing, EPcbUnit.epcbUnitCurrent)
                        Catch ex As Exception

                        End Try

                        If fgfx_new Is Nothing Then
                            err_sw.AppendLine("Failed to create Solder Mask shape on layer " & i)

                        End If
                        ' Deselection sits inside the layer loop, so it runs once per accepted
                        ' destination and is skipped when every destination was skipped.
                        sm.Selected = False
                    Next
                Next

                'Rule areas
                rules_orig = doc.RuleAreas(EPcbSelectionType.epcbSelectSelected, Nothing)

                ' Each copy gets the original rule area's name.
                For Each ra As RuleArea In rules_orig
                    name = ra.Name
                    geo = ra.Geometry

                    points = geo.Points(EPcbUnit.epcbUnitCurrent)
                    num_of_points = UBound(points, 2) + 1



                    ' Rule areas are placed on every listed layer, including the original's own
                    ' layer, with no outer-layer filter. The originals are not deselected.
                    For j = 0 To dummy_array.Count - 1
                        i = dummy_array(j)


                        rule_area = Nothing
                        Try
                            rule_area = doc.PutRuleArea(i, 0.0, num_of_points, points, name, EPcbUnit.epcbUnitCurrent)
                        Catch ex As Exception

                        End Try
                        If rule_area Is Nothing Then
                            err_sw.AppendLine("Failed to create Rule Area on layer " & i)
                        End If
                    Next
                Next
                ' A single commit covers all the obstruct, plane, soldermask and rule area copies
                ' made above.
                doc.TransactionEnd(True)
            End If

        Catch ex As Exception

        End Try

        ' This status is set even when the outer catch swallowed an exception, and is replaced
        ' below if any failure was logged.
        lbl_status.Text = "Review copied objects to verify desired results."

        If err_sw.Length = 0 Then
        Else

            err_string = "There was some error in the creation of new objects.  The following problems were recorded:" & _
                                                    vbNewLine & vbNewLine
            err_string = err_string & err_sw.ToString
            MsgBox(err_string)

            lbl_status.Text = "Failed to create some objects. You may want to check results and try again. "
        End If

        ' Clears the info box after every run that got past the prompts.
        txt_info.Text = ""


    End Sub

    ''' <summary>
    ''' Accepts digits, spaces, commas and dash ranges, for example "1, 3 - 5" gives 1,3,4,5. It
    ''' returns numbers as strings in input order, or a two-item list of "bad_input" and a reason.
    ''' </summary>
    Public Function parse_destination_layer_string(ByVal str As String) As List(Of String)

        Dim dummy_array As List(Of String)
        Dim ch As Char()
        Dim result As Boolean
        Dim d As Integer
        Dim temp As String
        Dim layer_array As String()
        Dim dash_array As String()

        dummy_array = New List(Of String)

        Debug.Print("in parse_destination_layer_string")

        ' First pass: any character other than a numeric character, dash, space or comma rejects
        ' the whole input, and that character is returned as the reason.
        ch = str.ToCharArray

        For i = 0 To ch.Length - 1
            result = True
            Dim c As Char = ch(i)
            If Char.IsNumber(c) Then
            Else
                result = False
                If CStr(c) = "-" Then
                    result = True
                End If
                If CStr(c) = " " Then
                    result = True
                End If
                If CStr(c) = "," Then
                    result = True
                End If


            End If

            If result = False Then
                dummy_array.Clear()
                dummy_array.Add("bad_input")
                dummy_array.Add(c.ToString)
                Return dummy_array
            End If
        Next

        ' Spaces around dashes are removed and repeated dashes are merged, so "3 -- 5" becomes
        ' "3-5" before ranges are checked.
        Do While InStr(str, " -") > 0
            str = str.Replace(" -", "-")
        Loop
        Do While InStr(str, "- ") > 0
            str = str.Replace("- ", "-")
        Loop
        Do While InStr(str, "--") > 0
            str = str.Replace("--", "-")
        Loop

        ' After the earlier checks, only spaces, commas, digits and dashes remain, so an input of
        ' spaces only is rejected here.
        If Trim(str) = "" Then
            dummy_array.Clear()
            dummy_array.Add("bad_input")
            dummy_array.Add("no destination layers entered")
            Return dummy_array
        End If

        ch = str.ToCharArray

        ' These end checks make ch(i - 1) and ch(i + 1) in the next loop valid for every dash.
        If CStr(ch(0)) = "-" Then
            dummy_array.Clear()
            dummy_array.Add("bad_input")
            dummy_array.Add("first character is a dash (-)")
            Return dummy_array
        End If
        If CStr(ch(ch.Length - 1)) = "-" Then
            dummy_array.Clear()
            dummy_array.Add("bad_input")
            dummy_array.Add("last character is a dash (-)")
            Return dummy_array
        End If


        Dim c2 As Char
        Dim c1 As Char
        Dim c3 As Char
        For i = 0 To ch.Length - 1

            c2 = ch(i)
            If CStr(c2) = "-" Then
                ' Both neighbours of a dash must be numeric, so forms like ",-3" or "3-," are
                ' rejected with a specific reason.
                c1 = ch(i - 1)
                c3 = ch(i + 1)
                If Char.IsNumber(c1) Then
                Else
                    dummy_array.Clear()
                    dummy_array.Add("bad_input")
                    dummy_array.Add("dash without preceeding number")
                    Return dummy_array
                End If
                If Char.IsNumber(c3) Then
                Else
                    dummy_array.Clear()
                    dummy_array.Add("bad_input")
                    dummy_array.Add("dash without following number")
                    Return dummy_array
                End If
            End If

        Next

        ' Commas become spaces and runs of spaces are merged to one, so "1,,2" and "1 , 2" both
        ' split into the tokens 1 and 2.
        Do While InStr(str, ",") > 0
            str = str.Replace(",", " ")
        Loop
        Do While InStr(str, "  ") > 0
            str = str.Replace("  ", " ")
        Loop

        ' A leading or trailing space gives an empty token, which the loop below skips.
        layer_array = Split(str, " ")

        For i = 0 To UBound(layer_array)

            d = InStr(layer_array(i), "-")
            If d > 0 Then

                dash_array = Split(layer_array(i), "-")

                ' A reversed range is swapped, so "5-3" expands to 3,4,5.
                If CInt(dash_array(0)) > CInt(dash_array(1)) Then
                    temp = dash_array(0)
                    dash_array(0) = dash_array(1)
                    dash_array(1) = temp
                End If

                ' Range ends are inclusive, and each number in between is added as a string.
                For j = CInt(dash_array(0)) To CInt(dash_array(1))
                    dummy_array.Add(CStr(j))
                Next

            ElseIf layer_array(i) <> "" Then
                dummy_array.Add(layer_array(i))

            End If

        Next

        ' Only the upper bound is checked against doc.LayerCount. The first number above it stops
        ' the whole parse, for example 7 on a 6-layer board.
        For i = 0 To dummy_array.Count - 1
            If CInt(dummy_array(i)) > doc.LayerCount Then
                temp = dummy_array(i)
                dummy_array.Clear()
                dummy_array.Add("bad_input")
                dummy_array.Add("layer number " & temp & " exceeds board layer count")
                Return dummy_array

            End If
        Next
        ' On success the list may contain duplicates and is unsorted. The caller sorts it.
        Return dummy_array

    End Function

    ''' <summary>
    ''' Restores the selection from the form-level selected_* collections. A collection that is
    ''' Nothing is skipped.
    ''' </summary>
    Public Sub reselect_last()
        ' All re-selection happens in one transaction. If it does not start, nothing is
        ' re-selected.
        If doc.TransactionStart(0) Then
            If selected_pins Is Nothing Then
            Else
                ' Each item is wrapped in its own Try, so an item whose Selected cannot be set is
                ' skipped and the rest are still re-selected.
                For Each pi As Pin In selected_pins
                    Try
                        pi.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            If selected_traces Is Nothing Then
            Else
                For Each tr As Trace In selected_traces
                    Try
                        tr.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            If selected_vias Is Nothing Then
            Else
                For Each vi As Via In selected_vias
                    Try
                        vi.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            If selected_contours Is Nothing Then
            Else
                For Each cc As Contour In selected_contours
                    Try
                        cc.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            If selected_planes Is Nothing Then
            Else
                For Each pl As PlaneShape In selected_planes
                    Try
                        pl.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            If selected_cshapes Is Nothing Then
            Else
                For Each ca As ConductiveArea In selected_cshapes
                    Try
                        ca.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            If selected_fgs Is Nothing Then
            Else
                For Each sfg As FabricationLayerGfx In selected_fgs
                    Try
                        sfg.Selected = True
                    Catch ex As Exception

                    End Try

                Next
            End If
            doc.TransactionEnd(True)
        End If

    End Sub


End Class
