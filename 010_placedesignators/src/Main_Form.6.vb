' Places silkscreen reference-designator text for board components through the MGCPCB automation
' objects, doing the top side first and then the bottom side. The two placement functions choose a
' component set, load the preserve list from a checklist, and then run the same stages for each
' side: build a silkscreen layer object, call prepare_comps and order_comps_by_size, and call
' process_silk_designators with the side code. process_silk_designators walks the shared cmps list
' of reference designators, and the placement functions clear that list once both sides are done.
' A shared terminate flag is checked between stages and for each component; when it is set, the
' termination routines reset the status label, the progress bar and the layers. Every UI update
' goes through Invoke and is followed by DoEvents so the form stays responsive.
Imports System.Drawing.Printing
Imports MGCPCB
Imports System.Runtime.InteropServices


Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The component set depends on comp_selected: 1 uses the current selection, 2 first selects
    ''' each component held in selected_fabtext_list, and any other value takes all packages. When
    ''' one_comp is set, that choice is replaced by the single one_comp_ref. The function returns
    ''' True only when both sides finish; on termination or a Nothing collection it leaves without
    ''' Return, so the result is False.
    ''' </summary>
    Public Function place_silk_refdes() As Boolean

        Dim comps As MGCPCB.Components = Nothing
        Dim comp As MGCPCB.Component
        Dim dummy_comp As MGCPCB.Component


        If comp_selected = 1 Then
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        ElseIf comp_selected = 2 Then
            ' Each component in the list is marked Selected so that the epcbSelectSelected query
            ' just below picks it up together with anything already selected.
            For Each pair In selected_fabtext_list
                Debug.Print(pair.Key)
                dummy_comp = pair.Value
                dummy_comp.Selected = True
            Next
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        Else
            comps = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        End If

        ' This overrides whichever set was chosen above. It uses epcbCelltypeAll, so the named
        ' reference matches even when its cell is not a package.
        If one_comp = True Then
            comps = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, one_comp_ref)
        End If

        status_value = "Moving all designators off the board to prepare for placement. . . "
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
        My.Application.DoEvents()

        'Get the list of designators to preserve
        reflist_to_preserve.Clear()
        ' The list is cleared first so checks from an earlier run do not carry over.
        ' process_silk_designators skips every component whose parsed designator appears here.
        For Each itemChecked In chklst_preserve.CheckedItems
            Dim selectedText As String = itemChecked.ToString()
            reflist_to_preserve.Add(selectedText)
        Next


        ' When the collection is Nothing, the message is shown and the function falls through,
        ' returning False.
        If comps Is Nothing Then
            MsgBox("No components selected for processing")
        Else
            status_value = "Analyzing selection list to see which components to place the designators on. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            modify_reflist_to_show()

            ' When terminate is set, silk_auto_place_terminated resets the status, the progress
            ' bar and the silk layers before the early exit.
            If terminate Then
                silk_auto_place_terminated()
                Exit Function
            End If

            status_value = "Placing the top side designators. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            ' Side code 1 means top and is matched against comp.Side later on. A fresh one-layer
            ' silkscreen object collection is built for the side, and comps_to_ignore is emptied
            ' before prepare_comps runs for that side.
            fabside = 1
            fablos = app.Utility.NewLayerObjects
            fablo = app.Utility.NewLayerObject
            fablo.SetFabricationLayer(EPcbFabricationType.epcbFabSilkscreen, fabside)
            fablos.Add(fablo)
            comps_to_ignore = New List(Of String)
            prepare_comps(comps, 2, fabside)

            status_value = "Sorting components by size. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            order_comps_by_size(comps)

            ' side and txt_type are shared fields that are set only after the top pass and before
            ' setup_layers. setup_layers is skipped in single-component mode.
            process_silk_designators(1)
            side = 2
            txt_type = 2

            If one_comp = False Then
                setup_layers()
            End If

            If terminate Then
                silk_auto_place_terminated()
                Exit Function
            End If

            status_value = "Placing the bottom side designators. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            ' Side code 512 selects the bottom silkscreen layer and bottom-side components. The
            ' layer objects and comps_to_ignore are rebuilt because they were built for the top
            ' side.
            fabside = 512
            fablos = app.Utility.NewLayerObjects
            fablo = app.Utility.NewLayerObject
            fablo.SetFabricationLayer(EPcbFabricationType.epcbFabSilkscreen, fabside)
            fablos.Add(fablo)
            comps_to_ignore = New List(Of String)
            prepare_comps(comps, 2, fabside)

            status_value = "Sorting components by size. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            order_comps_by_size(comps)


            process_silk_designators(512)

            If terminate Then
                silk_auto_place_terminated()
                Exit Function
            End If

            ' Emptying cmps here means the next run starts with no designators left over from this
            ' one.
            cmps.Clear()

            status_value = ""
            If one_comp = True Then
                status_value = "Done with Try Select Comp Again.   "
            Else
                status_value = "Silkscreen designator placement is complete.  "
            End If

            ' need_to_fix is cleared after it is reported, so the count covers only this run. For
            ' example, three entries give "Silkscreen designator placement is complete.  3 total
            ' failures this pass."
            status_value = status_value & need_to_fix.Count & " total failures this pass."
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            need_to_fix.Clear()

            ' Restores the document unit saved in current_unit.
            doc.CurrentUnit = current_unit

            If one_comp = False Then
                setup_layers_for_silk()

                doc.ActiveView.SetExtentsToBoard()
            End If

            ' The seconds column adds milliseconds as a fraction. For an elapsed time of 1 min
            ' 5.250 s the log shows 0, 1, 5.25 and 65.25 total seconds.
            sw.Stop()
            ts = sw.Elapsed
            log(vbNewLine & "Place Silk Refdes Time (hms):" & vbTab & ts.Hours & vbTab & ts.Minutes & vbTab & ts.Seconds + (ts.Milliseconds / 1000) & vbTab & ts.TotalSeconds & vbTab & "total seconds")

            Return True

        End If


    End Function
    ''' <summary>
    ''' Same flow as place_silk_refdes, except both side passes work only on components whose
    ''' designator starts with "TP".
    ''' </summary>
    Public Function place_tp_silk_refdes() As Boolean

        Dim comps As MGCPCB.Components = Nothing
        Dim comp As MGCPCB.Component
        Dim comps_tp As MGCPCB.Components
        Dim dummy_comp As MGCPCB.Component

        If comp_selected = 1 Then
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        ElseIf comp_selected = 2 Then
            For Each pair In selected_fabtext_list
                Debug.Print(pair.Key)
                dummy_comp = pair.Value
                dummy_comp.Selected = True
            Next
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        Else
            comps = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        End If

        If one_comp = True Then
            comps = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, one_comp_ref)
        End If


        status_value = "Moving all designators off the board to prepare for placement. . . "
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
        My.Application.DoEvents()

        'Get the list of designators to preserve
        reflist_to_preserve.Clear()
        For Each itemChecked In chklst_preserve.CheckedItems
            Dim selectedText As String = itemChecked.ToString()
            reflist_to_preserve.Add(selectedText)
        Next


        If comps Is Nothing Then
            MsgBox("No components selected for processing")
        Else
            status_value = "Analyzing selection list to see which components to place the designators on. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            modify_reflist_to_show()

            If terminate Then
                silk_auto_place_terminated()
                Exit Function
            End If

            status_value = "Placing the top side designators. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            fabside = 1
            fablos = app.Utility.NewLayerObjects
            fablo = app.Utility.NewLayerObject
            fablo.SetFabricationLayer(EPcbFabricationType.epcbFabSilkscreen, fabside)
            fablos.Add(fablo)
            ' InStr returns 1 only when "TP" is at the start, and UCase makes the match
            ' case-insensitive, so "tp4" is included but "ATP1" is not. Components with a Nothing
            ' designator are left out, and the same comps_tp collection feeds both side passes.
            comps_tp = app.Utility.NewComponents
            For Each comp In comps
                If comp.RefDes IsNot Nothing Then
                    If InStr(UCase(comp.RefDes), "TP") = 1 Then
                        comps_tp.Add(comp)
                    End If
                End If
            Next

            comps_to_ignore = New List(Of String)
            prepare_comps(comps_tp, 2, fabside)

            status_value = "Sorting components by size. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            order_comps_by_size(comps_tp)

            process_silk_designators(1)
            side = 2
            txt_type = 2

            If one_comp = False Then
                setup_layers()
            End If

            If terminate Then
                silk_auto_place_terminated()
                Exit Function
            End If

            status_value = "Placing the bottom side designators. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            fabside = 512
            fablos = app.Utility.NewLayerObjects
            fablo = app.Utility.NewLayerObject
            fablo.SetFabricationLayer(EPcbFabricationType.epcbFabSilkscreen, fabside)
            fablos.Add(fablo)
            comps_to_ignore = New List(Of String)
            prepare_comps(comps_tp, 2, fabside)

            status_value = "Sorting components by size. . . "
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            My.Application.DoEvents()

            order_comps_by_size(comps_tp)


            process_silk_designators(512)

            If terminate Then
                silk_auto_place_terminated()
                Exit Function
            End If

            cmps.Clear()

            status_value = ""
            If one_comp = True Then
                status_value = "Done with Try Select Comp Again.   "
            Else
                status_value = "Silkscreen designator placement is complete.  "
            End If

            status_value = status_value & need_to_fix.Count & " total failures this pass."
            lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
            need_to_fix.Clear()

            doc.CurrentUnit = current_unit

            If one_comp = False Then
                setup_layers_for_silk()

                doc.ActiveView.SetExtentsToBoard()
            End If

            sw.Stop()
            ts = sw.Elapsed
            log(vbNewLine & "Place Silk Refdes Time (hms):" & vbTab & ts.Hours & vbTab & ts.Minutes & vbTab & ts.Seconds + (ts.Milliseconds / 1000) & vbTab & ts.TotalSeconds & vbTab & "total seconds")

            Return True

        End If


    End Function


    ''' <summary>
    ''' Reports the stop, zeroes the progress bar and restores the assembly-layer setup through
    ''' setup_layers_for_assy.
    ''' </summary>
    Public Sub assy_auto_place_terminated()
        status_value = "Assy Auto Place has been terminated."
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
        pb_value = 0
        pb_status.Invoke(New set_pb_value(AddressOf set_pb), pb_value)
        setup_layers_for_assy()
    End Sub

    ''' <summary>
    ''' The silkscreen counterpart: it reports the stop, zeroes the progress bar and restores the
    ''' silk layer setup. Every terminate check in this file calls it.
    ''' </summary>
    Public Sub silk_auto_place_terminated()
        status_value = "Silk Auto Place has been terminated."
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
        pb_value = 0
        pb_status.Invoke(New set_pb_value(AddressOf set_pb), pb_value)
        setup_layers_for_silk()
    End Sub
    ''' <summary>
    ''' For each designator in cmps whose component is on the given side, this finds the extents
    ''' with get_extents_for_silktxt, which fills the shared minx, maxx, miny and maxy fields. The
    ''' text that matches the designator is centred on those extents, rotated to suit their shape,
    ''' mirrored on the bottom, given the silk font and passed to movesilktext. Other silkscreen
    ''' texts receive only the font and a stroke width.
    ''' </summary>
    Public Sub process_silk_designators(side As Integer)

        Dim i, textangle As Integer

        Dim gui As MGCPCB.Gui
        Dim view As MGCPCB.View
        Dim dc As MGCPCB.DisplayControl
        Dim first_pt(3), second_pt(3), pt3(1) As Double

        Dim ext_list() As Double
        Dim itxt, itxt1 As FabricationLayerText
        Dim itxts As MGCPCB.FabricationLayerTexts
        Dim itxt_gfxs As MGCPCB.FabricationLayerGfxs


        gui = app.Gui
        view = doc.ActiveView
        dc = view.DisplayControl

        Dim cnt = cmps.Count
        Dim itr = 0

        obj_mode = 1

        For i = 0 To cmps.Count - 1
            If terminate Then
                silk_auto_place_terminated()
                Exit Sub
            End If
            comp = doc.FindComponent(cmps(i))

            ' InStr is case-sensitive here, so only an uppercase "SP" prefix skips a component.
            ' Skipped and preserved components do not advance itr.
            If InStr(1, comp.RefDes, "SP") = 1 Then GoTo Skip_That_Comp

            If comp.RefDes IsNot Nothing Then

                ' The designator goes through parse_refdes_text before the lookup, so the preserve
                ' list is compared with that parsed form.
                If (reflist_to_preserve.Contains(parse_refdes_text(comp.RefDes))) Then
                    GoTo Skip_That_Comp
                Else
                    ' Components on the other side are not changed, but they still count toward
                    ' itr and the progress bar.
                    If comp.Side = side Then

                        itxt_gfxs = comp.FabricationLayerGfxs(EPcbFabricationType.epcbFabAll,
                                                       EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)

                        get_extents_for_silktxt(comp)

                        ' A narrow or tall outline gives textangle 0 and vertical text; anything
                        ' else gives 1 and horizontal text. For example, extents 2 wide and 5 tall
                        ' give 0, so the text is set to 90 degrees on the top side or 270 on the
                        ' bottom.
                        If (maxx - minx) < (maxy - miny) Then
                            textangle = 0
                        Else
                            textangle = 1
                        End If

                        itxts = comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)

                        For Each itxt1 In itxts

                            With itxt1
                                Dim p As MGCPCB.Properties = .Properties

                                ' Any text carrying a LOCK property is left completely untouched
                                ' through the jump to NextItxt1.
                                For Each pi As MGCPCB.property In p 'get the property called LOCK and if present do NOT move the text
                                    If pi.Name = "LOCK" Then
                                        GoTo NextItxt1
                                    End If
                                Next pi

                                If itxt1.Type = EPcbFabricationType.epcbFabSilkscreen Then
                                    ' Silkscreen text other than the designator keeps its
                                    ' position. Only its font changes, and its stroke width is
                                    ' derived from its own height by set_stroke_width.
                                    If itxt1.TextString <> comp.RefDes Then
                                        Try
                                            ' If the font cannot be applied, the statement after
                                            ' the message box ends the whole application,
                                            ' whichever button is pressed.
                                            itxt1.Format.Font = silkfont_str
                                        Catch silk_font_ex As Exception
                                            Dim msgstring1 As String = "Invalid Silk font. Please choose a valid font then start over."
                                            MsgBox(msgstring1, MsgBoxStyle.OkCancel)
                                            End
                                        End Try
                                        itxt1.Format.StrokeWidth(MGCPCB.EPcbUnit.epcbUnitCurrent) = set_stroke_width(itxt1.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent), "")
                                    Else
                                        ' The text is moved to the centre of the extents, for
                                        ' example minx 0, maxx 4, miny 0, maxy 2 gives (2, 1) in
                                        ' current units. Centre justification then places the
                                        ' middle of the text on that point.
                                        itxt1.Move((minx + maxx) / 2, ((miny + maxy) / 2), EPcbUnit.epcbUnitCurrent)
                                        itxt1.Format.HorizontalJust = MGCPCB.EPcbHorizontalJustification.epcbJustifyHCenter
                                        itxt1.Format.VerticalJust = MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter

                                        If textangle = 1 Then
                                            itxt1.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
                                        Else
                                            If comp.Side = EPcbSide.epcbSideTop Then
                                                itxt1.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 90
                                            Else
                                                itxt1.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 270
                                            End If

                                        End If

                                        ' Bottom-side text is mirrored so that it reads correctly
                                        ' when the board is viewed from below.
                                        If comp.Side = EPcbSide.epcbSideTop Then
                                            itxt1.Format.Mirrored = False
                                        Else
                                            itxt1.Format.Mirrored = True
                                        End If
                                        Try
                                            itxt1.Format.Font = silkfont_str
                                        Catch silk_font_ex As Exception
                                            Dim msgstring1 As String = "Invalid Silk font. Please choose a valid font then start over."
                                            MsgBox(msgstring1, MsgBoxStyle.OkCancel)
                                            End
                                        End Try
                                        ' movesilktext receives the same angle flag and side as
                                        ' the text just set up.
                                        movesilktext(itxt1, textangle, comp.Side)
                                    End If

                                End If

                            End With
NextItxt1:

                        Next


                    End If
                    itr = itr + 1
                    status_value = "Processing " & itr & " of " & cnt & ". " & need_to_fix.Count & " failures so far"
                    lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
                    ' Progress is a whole percentage, for example 7 of 20 gives Int(35) = 35. It
                    ' is sent only when it does not exceed the bar's Maximum.
                    pb_value = Int(itr / cnt * 100)
                    If pb_value <= pb_status.Maximum Then pb_status.Invoke(New set_pb_value(AddressOf set_pb), pb_value)
                    My.Application.DoEvents()
                End If
            End If
Skip_That_Comp:
            comp = Nothing
        Next i

        ' The bar is reset to zero after the pass so the next side starts from empty.
        pb_value = 0
        pb_status.Invoke(New set_pb_value(AddressOf set_pb), pb_value)

    End Sub


End Class
