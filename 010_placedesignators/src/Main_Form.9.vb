' Form commands for placing and tidying reference designators in the MGCPCB document held in doc,
' working through its components, fabrication-layer texts and user layers. Button and text-box
' handlers mostly copy control state into shared form fields such as comp_selected, terminate,
' txt_type, side and the placement factors, then call the routine that does the work. The error
' list round-trips through error_file_path: save_error_list writes a txt_type header line followed
' by one reference per line, and load_error_list reads both back. Marking an entry fixed removes
' it from the list and from need_to_fix, then zooms to that part. The layer setup commands set
' side and txt_type before calling setup_layers, which depends on both.
Imports System.Timers
Imports System.Text

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses further down can attach their TextChanged
    ''' and CheckedChanged handlers to these controls.
    ''' </summary>
    Public WithEvents txt_silklfactor As TextBox
    Public WithEvents txt_silkplace_l_factor As TextBox
    Public WithEvents txt_silkplace_h_factor As TextBox
    Private WithEvents chk_move_check_all As CheckBox
    Private WithEvents rb_selected_designators As RadioButton
    Private WithEvents dlg_save As SaveFileDialog
    Public WithEvents txt_stroke_factor As TextBox

    ''' <summary>
    ''' Normalises reference designator text angles inside a single edit transaction: 180 becomes 0,
    ''' 270 becomes 90 on top-side parts, and 90 becomes 270 on bottom-side parts.
    ''' </summary>
    Public Sub fix_orientations()
        status_value = "Fix Orientations in progress . . ."
        ' The label is updated through Invoke with a set_status delegate rather than by setting
        ' its Text directly.
        lbl_status.Invoke(New set_status_value(AddressOf set_status), New Object() {status_value})
        ' Every package component in the design is fetched, so the progress bar maximum is that
        ' component count and the bar advances one step per component.
        Dim all_comp As MGCPCB.Components = doc.Components(MGCPCB.EPcbSelectionType.epcbSelectAll, _
                                                           MGCPCB.EPcbComponentType.epcbCompAll, _
                                                           MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        Dim c1 As MGCPCB.Component
        pb_status.Maximum = all_comp.Count
        pb_status.Minimum = 0
        pb_status.Step = 1
        ' Edits are made only when the transaction opens; DRC mode none means no design-rule
        ' checking runs on these edits, and all changes are committed together by
        ' TransactionEnd(True).
        If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
            For Each c1 In all_comp

                Dim text1 As MGCPCB.FabricationLayerText
                ' Texts of every fabrication type on either side are fetched; only those whose
                ' string equals the component's RefDes are changed, so other fabrication text is
                ' left alone.
                Dim ref_texts As MGCPCB.FabricationLayerTexts = _
                    c1.FabricationLayerTexts(MGCPCB.EPcbFabricationType.epcbFabAll, _
                                             MGCPCB.EPcbSelectionType.epcbSelectAll, _
                                             MGCPCB.EPcbSide.epcbSideTopOrBottom)


                For Each text1 In ref_texts

                    If text1.TextString = c1.RefDes Then
                        ' The 180 check runs before the side checks, so a text turned to 0 here no
                        ' longer matches 270 or 90 and is changed only once.
                        If text1.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 180 Then
                            Debug.Print(c1.RefDes & " designator is at 180 degree orientation")

                            text1.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
                        End If

                        ' Worked case: a bottom-side part whose designator reads at 90 degrees
                        ' ends at 270, while a top-side part at 270 ends at 90.
                        If c1.Side = MGCPCB.EPcbSide.epcbSideTop Then
                            If text1.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 270 Then
                                text1.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 90
                            End If
                        Else

                            'flipped, so rotate to left
                            If text1.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 90 Then
                                text1.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 270
                            End If
                        End If
                    End If
                Next

                pb_status.PerformStep()
                ' Pumping messages after each component keeps the form and its progress bar
                ' responsive during a long pass.
                My.Application.DoEvents()
            Next
            doc.TransactionEnd(True)
        End If
        ' The bar is reset and the completion message is shown even when the transaction did not
        ' open.
        pb_status.Value = 0
        status_value = "Fix Orientations complete."
        lbl_status.Invoke(New set_status_value(AddressOf set_status), New Object() {status_value})
    End Sub

    ''' <summary>
    ''' Each call flips t1.Enabled and t1_started together, so the flag always reports the state the
    ''' last call left t1.Enabled in.
    ''' </summary>
    Public Sub test()
        If t1_started = True Then
            t1.Enabled = False
            t1_started = False
        Else
            t1.Enabled = True
            t1_started = True
        End If
    End Sub

    ''' <summary>
    ''' The silk and assembly setups differ only in txt_type (2 for silk, 1 for assembly); both
    ''' start from side 1 and refresh gui, view and dsp before setup_layers runs.
    ''' </summary>
    Public Sub setup_layers_for_silk()
        gui = app.Gui
        view = doc.ActiveView
        dsp = view.DisplayControl

        side = 1
        txt_type = 2
        setup_layers()
    End Sub

    Public Sub setup_layers_for_assy()
        gui = app.Gui
        view = doc.ActiveView
        dsp = view.DisplayControl

        side = 1
        txt_type = 1
        setup_layers()
    End Sub

    ''' <summary>
    ''' The first line records the current txt_type so load_error_list can restore the mode along
    ''' with the references.
    ''' </summary>
    Public Sub save_error_list()
        Dim tmp As New StringBuilder
        tmp.AppendLine("txt_type" & vbTab & txt_type)
        Dim tmp_item As ListViewItem
        For Each tmp_item In lst_need_to_fix.Items

            tmp.AppendLine(tmp_item.Text)
        Next

        ' An empty title is passed together with error_file_path, so the save dialog appears only
        ' when error_file_path is itself empty.
        save_file_with_path(tmp.ToString(), "", error_file_path)

    End Sub

    ''' <summary>
    ''' Rebuilds the list view from error_file_path; an existing list is cleared first, even when no
    ''' file is found.
    ''' </summary>
    Public Sub load_error_list()

        lst_need_to_fix.Items.Clear()
        If IO.File.Exists(error_file_path) = False Then
            MessageBox.Show(Me, "There is no Error List file present in this design yet.", "No Error List File", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim tmp As ArrayList

        tmp = read_file(error_file_path)
        Dim i As Integer
        Dim start As Integer
        ' Any line holding a tab and the text txt_type is taken as the header; if more than one
        ' matches, the last one sets txt_type and start.
        For i = 0 To tmp.Count - 1

            If InStr(tmp(i), vbTab) > 0 Then
                If InStr(tmp(i), "txt_type") > 0 Then
                    Dim field() As String = Split(tmp(i), vbTab)
                    ' CInt throws if the field after the tab is not numeric, and the loop does not
                    ' catch this.
                    txt_type = CInt(field(1))
                    start = i

                End If
            End If
        Next
        start = start + 1
        ' Only lines after the header that are non-empty and contain no tab become list entries,
        ' e.g. the lines "txt_type<tab>2", "U1", "", "R5" give txt_type 2 and the entries U1 and
        ' R5.
        For i = start To tmp.Count - 1
            If Not tmp(i) = "" And InStr(tmp(i), vbTab) <= 0 Then
                lst_need_to_fix.Items.Add(tmp(i))
            End If
        Next


    End Sub

    ''' <summary>
    ''' Deletes every graphic and every text on the named user layer, leaving the layer itself in
    ''' place.
    ''' </summary>
    Public Sub clear_user_layer(ByVal userlayername As String)
        Dim tmp_gfx As MGCPCB.UserLayerGfxs
        Dim tmp_text As MGCPCB.UserLayerTexts

        tmp_gfx = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)
        tmp_text = doc.UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)

        tmp_gfx.Delete()
        tmp_text.Delete()

    End Sub

    ''' <summary>
    ''' Marks each selected silkscreen fabrication text with a LOCK property set to True; unlock_all
    ''' and unlock_selected remove that property again.
    ''' </summary>
    Public Sub lock_selected()
        Dim refs As MGCPCB.FabricationLayerTexts
        Dim tmp_ref As MGCPCB.FabricationLayerText
        refs = doc.FabricationLayerTexts(MGCPCB.EPcbFabricationType.epcbFabSilkscreen, _
                                         MGCPCB.EPcbSelectionType.epcbSelectSelected, _
                                         MGCPCB.EPcbSide.epcbSideTopOrBottom, True)
        For Each tmp_ref In refs
            tmp_ref.PutProperty("LOCK", True)
        Next


    End Sub

    ''' <summary>
    ''' Removes the LOCK property from every silkscreen fabrication text in the design, undoing
    ''' lock_selected.
    ''' </summary>
    Public Sub unlock_all()
        lbl_status.Text = "Unlocking all Silk Reference Designators . . ."
        Dim refs As MGCPCB.FabricationLayerTexts
        refs = doc.FabricationLayerTexts( _
            MGCPCB.EPcbFabricationType.epcbFabSilkscreen, _
            MGCPCB.EPcbSelectionType.epcbSelectAll, _
            MGCPCB.EPcbSide.epcbSideTopOrBottom, True)

        Dim ref_old As MGCPCB.FabricationLayerText
        Dim tmp_props As MGCPCB.Properties
        Dim tmp_prop As MGCPCB.property
        For Each ref_old In refs
            tmp_props = ref_old.Properties
            For Each tmp_prop In tmp_props
                ' The inner loop ends right after the first LOCK property is deleted, so the
                ' Properties collection is not enumerated further after it changes, and each text
                ' loses at most one LOCK property.
                If tmp_prop.Name = "LOCK" Then
                    tmp_prop.Delete()
                    Exit For
                End If
            Next
        Next
        lbl_status.Text = "Done with Unlocking of Silk Reference Designators"
    End Sub

    ''' <summary>
    ''' Does the same as unlock_all, but works only on the silkscreen texts that are currently
    ''' selected.
    ''' </summary>
    Public Sub unlock_selected()
        lbl_status.Text = "Unlocking selected Silk Reference Designators . . ."
        Dim refs As MGCPCB.FabricationLayerTexts = doc.FabricationLayerTexts( _
            MGCPCB.EPcbFabricationType.epcbFabSilkscreen, _
            MGCPCB.EPcbSelectionType.epcbSelectSelected, _
            MGCPCB.EPcbSide.epcbSideTopOrBottom, True)

        Dim ref_old As MGCPCB.FabricationLayerText
        Dim tmp_props As MGCPCB.Properties
        Dim tmp_prop As MGCPCB.property
        For Each ref_old In refs
            tmp_props = ref_old.Properties
            For Each tmp_prop In tmp_props
                If tmp_prop.Name = "LOCK" Then
                    tmp_prop.Delete()
                    Exit For
                End If
            Next
        Next
        lbl_status.Text = "Done with Unlocking of Silk Reference Designators"
    End Sub

    ''' <summary>
    ''' Writes tmp to the file picked in the dialog, replacing any existing file, and returns True
    ''' after writing.
    ''' </summary>
    Public Function save_file(ByVal tmp As String, ByVal title As String) As Boolean
        dlg_save.Title = title
        If dlg_save.ShowDialog = DialogResult.OK Then
            filename = dlg_save.FileName
        End If

        If System.IO.File.Exists(filename) Then
            System.IO.File.Delete(filename)
        End If
        Using F As New System.IO.StreamWriter(filename, False)
            F.Write(tmp)
            F.Close()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Writes tmp to filename and returns whether it was written. An empty filename opens the save
    ''' dialog, and a cancelled dialog leaves it empty, which aborts with a message and returns
    ''' False.
    ''' </summary>
    Public Function save_file_with_path(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        If filename = "" Then
            With dlg_save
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
        If System.IO.File.Exists(filename) Then
            System.IO.File.Delete(filename)
        End If
        ' InStrRev gives the 1-based position of the last backslash, so Substring(0, index) keeps
        ' the trailing backslash: for C:\d\err.txt index is 5 and dir_path is C:\d\.
        Dim index As Integer = InStrRev(filename, "\")
        Dim dir_path As String = filename.Substring(0, index)
        Debug.Print("dir_path is " & dir_path)
        ' A name without any backslash gives index 0 and an empty dir_path, which fails this
        ' check, so nothing is written and a message is shown.
        If IO.Directory.Exists(dir_path) Then
            Using F As New System.IO.StreamWriter(filename, False)

                F.Write(tmp)
                F.Close()
            End Using
            Return True
        Else
            Dim tmp_stuff As String = dir_path & " is not a valid path.  Something may be wrong with the Design file structure."
            MsgBox(tmp_stuff)
            Return False
        End If
    End Function

    ''' <summary>
    ''' The ref argument is overridden by the selected list entry whenever one is selected; the last
    ''' selected item wins, and nothing happens if ref ends up empty or names no component.
    ''' </summary>
    Public Sub zoom_to_part(ByVal ref As String)

        Dim c1 As MGCPCB.Component
        Dim view As MGCPCB.View = doc.ActiveView

        Dim lst_item As System.Windows.Forms.ListViewItem
        For Each lst_item In lst_need_to_fix.SelectedItems
            ref = lst_item.Text
        Next
        If ref = "" Then
            Exit Sub
        End If

        c1 = doc.FindComponent(ref)

        If IsNothing(c1) Then
            Exit Sub
        End If
        ' The route layer is switched to layer 1 for top parts and to the last layer (LayerCount)
        ' for bottom parts. The active mode is read before the switch and written back afterwards,
        ' so the same mode stays active.
        If c1.Side = MGCPCB.EPcbSide.epcbSideTop Then
            side = 1
            Dim tmp_mode As Integer

            tmp_mode = gui.ActiveMode()
            gui.ActiveRouteLayer = 1
            gui.ActiveMode = tmp_mode
        Else
            side = 2
            Dim tmp_mode As Integer

            tmp_mode = gui.ActiveMode()
            gui.ActiveRouteLayer = doc.LayerCount()
            gui.ActiveMode = tmp_mode
        End If
        ' setup_layers reruns only when the part's side differs from the previous zoom's side, so
        ' repeated zooms on the same side skip the layer setup.
        If side <> old_side Then
            old_side = side
            setup_layers()
        End If
        Dim pl As MGCPCB.PlacementOutlines = c1.PlacementOutlines

        Dim pl_item As MGCPCB.PlacementOutline
        ' The loop stops on its first pass, which leaves pl_item holding the first placement
        ' outline, or Nothing when the component has none.
        For Each pl_item In pl
            Exit For
        Next

        Dim extent As MGCPCB.Extrema
        ' A component without a placement outline falls back to its own extrema, so the view still
        ' frames the part.
        If pl_item Is Nothing Then
            extent = c1.Extrema
        Else
            extent = pl_item.Extrema
        End If

        ' All four extents and the call itself use the current unit, so no unit conversion is
        ' needed between reading and applying them.
        view.SetExtentsEx(extent.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), extent.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent), _
                                                        extent.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), _
                                                        extent.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent), _
                                                        True, _
                                                        MGCPCB.EPcbUnit.epcbUnitCurrent)

    End Sub

    Public Sub Cmd_quitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_quit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' comp_selected is 1 while the selected-designators option is on and 0 otherwise, the reverse
    ''' sense of the silk all-refdes handler below.
    ''' </summary>
    Public Sub Rb_selected_designatorsCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_selected_designators.CheckedChanged

        If rb_selected_designators.Checked = True Then
            comp_selected = 1
        Else
            comp_selected = 0
        End If

    End Sub

    Public Sub Cmd_pick_testClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pick_test()
    End Sub

    ''' <summary>
    ''' The terminate and one_comp flags are reset and comp_selected is taken straight from the
    ''' radio button, so the run starts in a known state whatever earlier runs or handlers left
    ''' behind.
    ''' </summary>
    Public Sub Cmd_place_assy_refdesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_place_assy_refdes.Click

        terminate = False
        one_comp = False
        If rb_selected_designators.Checked = True Then
            comp_selected = 1
        Else
            comp_selected = 0
        End If

        place_assy_refdes_starter()
    End Sub

    Public Sub Rb_silk_all_refdesCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_silk_all_refdes.CheckedChanged

        If rb_silk_all_refdes.Checked = True Then
            comp_selected = 0
        Else
            comp_selected = 1
        End If

    End Sub

    ''' <summary>
    ''' Same reset as the assembly start, except that comp_selected is 0 when the all-refdes option
    ''' is checked; sw is reset and started just before the starter is called.
    ''' </summary>
    Public Sub Cmd_place_silk_refdesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_place_silk_refdes.Click

        terminate = False
        one_comp = False
        If rb_silk_all_refdes.Checked = True Then
            comp_selected = 0
        Else
            comp_selected = 1
        End If
        sw.Reset()
        sw.Start()
        place_silk_refdes_starter()
    End Sub

    Public Sub Cmd_setup_layers_for_silkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_setup_layers_for_silk.Click

        setup_layers_for_silk()
    End Sub

    Public Sub Cmd_test_sortClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        doc.Save()
    End Sub

    ''' <summary>
    ''' txt_type 1 is the value setup_layers_for_assy uses and 2 the value setup_layers_for_silk
    ''' uses, so the shared interactive form is switched between the two by this field alone.
    ''' </summary>
    Public Sub Cmd_interactiveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_interactive.Click

        txt_type = 1
        assyref_interactive.Show()

    End Sub

    Public Sub Cmd_interactive_silkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_interactive_silk.Click


        txt_type = 2
        assyref_interactive.Show()
    End Sub

    Public Sub Cmd_fix_orientationsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fix_orientations()
    End Sub

    Public Sub T1Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        report_mode()
    End Sub


    Public Sub Grp_silk_refdesEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grp_silk_refdes.Enter

    End Sub

    ''' <summary>
    ''' Only raises the shared terminate flag; the assembly stop button sets the same flag, and both
    ''' start buttons clear it.
    ''' </summary>
    Public Sub Cmd_stop_silkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_stop_silk.Click
        terminate = True
    End Sub

    ''' <summary>
    ''' A lone ".", a single space or an empty box is left alone, so a partly typed number is not
    ''' wiped. Text that fails verify_numeric_input clears the box, while valid text is stored in
    ''' assylfactor.
    ''' </summary>
    Public Sub Txt_assylfactorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_assylfactor.TextChanged
        If txt_assylfactor.Text = "." Then
            Exit Sub
        End If
        If txt_assylfactor.Text = " " Then
            Exit Sub
        End If
        If txt_assylfactor.Text = "" Then
            Exit Sub
        End If
        If verify_numeric_input(txt_assylfactor) = True Then
            assylfactor = txt_assylfactor.Text
        Else
            txt_assylfactor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other factor boxes: partial input is skipped, invalid input clears the
    ''' box, and valid input updates assyplace_l_factor.
    ''' </summary>
    Public Sub Txt_assyplace_l_factorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_assyplace_l_factor.TextChanged
        If txt_assyplace_l_factor.Text = "." Then
            Exit Sub
        End If
        If txt_assyplace_l_factor.Text = " " Then
            Exit Sub
        End If
        If txt_assyplace_l_factor.Text = "" Then
            Exit Sub
        End If

        If verify_numeric_input(txt_assyplace_l_factor) = True Then
            assyplace_l_factor = txt_assyplace_l_factor.Text
        Else
            txt_assyplace_l_factor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Valid input updates assyplace_h_factor; a lone ".", a single space or empty text is ignored,
    ''' and any other invalid text is cleared.
    ''' </summary>
    Public Sub Txt_assyplace_h_factorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_assyplace_h_factor.TextChanged
        If txt_assyplace_h_factor.Text = "." Then
            Exit Sub
        End If
        If txt_assyplace_h_factor.Text = " " Then
            Exit Sub
        End If
        If txt_assyplace_h_factor.Text = "" Then
            Exit Sub
        End If

        If verify_numeric_input(txt_assyplace_h_factor) = True Then
            assyplace_h_factor = txt_assyplace_h_factor.Text
        Else
            txt_assyplace_h_factor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Valid input updates silklfactor, using the same early exits and clearing rule as the
    ''' assembly factor boxes.
    ''' </summary>
    Public Sub Txt_silklfactorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_silklfactor.TextChanged

        If txt_silklfactor.Text = "." Then
            Exit Sub
        End If
        If txt_silklfactor.Text = " " Then
            Exit Sub
        End If
        If txt_silklfactor.Text = "" Then
            Exit Sub
        End If
        If verify_numeric_input(txt_silklfactor) = True Then
            silklfactor = txt_silklfactor.Text
        Else
            txt_silklfactor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Valid input updates silkplace_l_factor; partial entries are skipped and invalid ones are
    ''' cleared.
    ''' </summary>
    Public Sub Txt_silkplace_l_factorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_silkplace_l_factor.TextChanged
        If txt_silkplace_l_factor.Text = "." Then
            Exit Sub
        End If
        If txt_silkplace_l_factor.Text = " " Then
            Exit Sub
        End If
        If txt_silkplace_l_factor.Text = "" Then
            Exit Sub
        End If
        If verify_numeric_input(txt_silkplace_l_factor) = True Then
            silkplace_l_factor = txt_silkplace_l_factor.Text
        Else
            txt_silkplace_l_factor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Valid input updates silkplace_h_factor; partial entries are skipped and invalid ones are
    ''' cleared.
    ''' </summary>
    Public Sub Txt_silkplace_h_factorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_silkplace_h_factor.TextChanged
        If txt_silkplace_h_factor.Text = "." Then
            Exit Sub
        End If
        If txt_silkplace_h_factor.Text = " " Then
            Exit Sub
        End If
        If txt_silkplace_h_factor.Text = "" Then
            Exit Sub
        End If
        If verify_numeric_input(txt_silkplace_h_factor) = True Then
            silkplace_h_factor = txt_silkplace_h_factor.Text
        Else
            txt_silkplace_h_factor.Text = ""
        End If
    End Sub

    Public Sub Cmd_setup_assyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_setup_assy.Click
        setup_layers_for_assy()
    End Sub

    ''' <summary>
    ''' Uses the last selected entry. When its reference still names a component, the entry is
    ''' removed from both the list view and need_to_fix, becomes active_ref, and is zoomed to.
    ''' </summary>
    Private Sub cmd_mark_as_fixed_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles cmd_mark_as_fixed.Click
        Dim ref As String
        Dim index As Integer
        Dim lst_item As System.Windows.Forms.ListViewItem
        For Each lst_item In lst_need_to_fix.SelectedItems
            ref = lst_item.Text
            index = lst_item.Index
        Next

        If ref = "" Then
            Return
        End If

        Dim c1 As MGCPCB.Component

        c1 = doc.FindComponent(ref)
        If c1 Is Nothing Then
            Exit Sub
        End If
        ' RemoveAt uses the index captured during the loop. zoom_to_part runs after the removal,
        ' so with nothing left selected it falls back to the ref passed in.
        lst_need_to_fix.Items.RemoveAt(index)
        need_to_fix.Remove(ref)
        active_ref = ref
        zoom_to_part(ref)


    End Sub

    Private Sub cmd_stop_assy_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles cmd_stop_assy.Click
        terminate = True
    End Sub

    ''' <summary>
    ''' Unlike the factor boxes, invalid input restores the last accepted value instead of clearing
    ''' the box. If the assignment throws, the exception is ignored and old_stroke_factor keeps its
    ''' earlier value.
    ''' </summary>
    Private Sub txt_stroke_factor_TextChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles txt_stroke_factor.TextChanged
        If verify_numeric_input(txt_stroke_factor) = True Then
            Try
                stroke_factor = txt_stroke_factor.Text
                old_stroke_factor = txt_stroke_factor.Text
            Catch ex As Exception

            End Try
        Else
            txt_stroke_factor.Text = old_stroke_factor
        End If
    End Sub

    ''' <summary>
    ''' Deletes every silkscreen fabrication text that carries a BLOCK_NAME_DELETED property,
    ''' whatever that property's value.
    ''' </summary>
    Private Sub cmd_delete_refs_with_hidden_blk_names_Click(ByVal sender As System.Object, _
                                                            ByVal e As System.EventArgs) Handles cmd_delete_refs_with_hidden_blk_names.Click
        lbl_status.Text = "Deleting the Refs with hidden block names . . ."
        Dim all_refs As MGCPCB.FabricationLayerTexts = doc.FabricationLayerTexts(MGCPCB.EPcbFabricationType.epcbFabSilkscreen, _
                                                                                    MGCPCB.EPcbSelectionType.epcbSelectAll, _
                                                                                    MGCPCB.EPcbSide.epcbSideTopOrBottom, True)
        Dim tmp_item As MGCPCB.FabricationLayerText
        Dim tmp_props As MGCPCB.Properties

        Dim tmp_prop As MGCPCB.property
        Dim cnt As Integer
        Dim tmp_cnt As Integer = all_refs.Count
        ' Progress is shown in thousandths of the total: with 8 texts, the third gives Int(3 / 8 *
        ' 1000) = 375. An empty collection skips the loop, so there is no division by zero.
        pb_status.Maximum = 1000
        For Each tmp_item In all_refs
            ' tmp_prop is cleared on each pass so the Nothing test reflects only the current
            ' text's lookup.
            tmp_prop = Nothing
            tmp_prop = tmp_item.FindProperty("BLOCK_NAME_DELETED")
            If Not tmp_prop Is Nothing Then
                tmp_item.Delete()
            End If
            cnt += 1
            pb_status.Value = CInt(Int((cnt / tmp_cnt) * 1000))
        Next
        pb_status.Value = 0
        lbl_status.Text = "Done deleting the Refs with hidden block names"

    End Sub

    Private Sub cmd_rpt_tp_refs_and_nets_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles cmd_rpt_tp_refs_and_nets.Click
        report_tp_refdes_and_net_names()

    End Sub

    Private Sub cmd_put_tp_and_net_names_on_userlayer_Click(ByVal sender As System.Object, _
                                                            ByVal e As System.EventArgs) Handles cmd_put_tp_and_net_names_on_userlayer.Click
        put_tp_and_their_net_names_on_userlayer()

    End Sub

    Private Sub cmd_save_error_list_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles cmd_save_error_list.Click
        save_error_list()

    End Sub

    Private Sub cmd_load_error_list_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles cmd_load_error_list.Click
        load_error_list()
    End Sub

    ''' <summary>
    ''' Keeps the form above other windows while the box is checked, and releases it when unchecked.
    ''' </summary>
    Private Sub chk_keep_on_top_CheckedChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles chk_keep_on_top.CheckedChanged
        If chk_keep_on_top.Checked = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    Private Sub chk_quadrants_only_CheckedChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) Handles chk_quadrants_only.CheckedChanged
        If chk_quadrants_only.Checked = True Then
            quadrant_only = True
        Else
            quadrant_only = False
        End If

    End Sub

    ''' <summary>
    ''' scan_steps follows the control's value on every change.
    ''' </summary>
    Private Sub ctrl_scan_steps_ValueChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles ctrl_scan_steps.ValueChanged
        scan_steps = ctrl_scan_steps.Value
    End Sub

    ''' <summary>
    ''' Checks or unchecks every entry in chklst_move to match the master box. chk_preserve_chk_all
    ''' does the same for chklst_preserve.
    ''' </summary>
    Public Sub Chk_check_allCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_move_check_all.CheckedChanged

        Dim i As Integer
        If chk_move_check_all.Checked = True Then

            For i = 0 To chklst_move.Items.Count - 1
                chklst_move.SetItemChecked(i, True)
            Next
        Else
            For i = 0 To chklst_move.Items.Count - 1
                chklst_move.SetItemChecked(i, False)

            Next
        End If
    End Sub

    Private Sub chk_preserve_chk_all_CheckedChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) Handles chk_preserve_chk_all.CheckedChanged
        Dim i As Integer
        If chk_preserve_chk_all.Checked = True Then

            For i = 0 To chklst_preserve.Items.Count - 1
                chklst_preserve.SetItemChecked(i, True)
            Next
        Else
            For i = 0 To chklst_preserve.Items.Count - 1
                chklst_preserve.SetItemChecked(i, False)

            Next
        End If
    End Sub

    ''' <summary>
    ''' The move and preserve lists rebuild their reference lists whenever the selected entry
    ''' changes; checking an item alone does not call these routines.
    ''' </summary>
    Private Sub chklst_move_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles chklst_move.SelectedIndexChanged

        modify_reflist_to_show()
    End Sub

    Private Sub chklst_preserve_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles chklst_preserve.SelectedIndexChanged

        modify_reflist_to_preserve()
    End Sub

    ''' <summary>
    ''' Follows the stroke factor pattern: invalid text is replaced by old_aspect_ratio, and a
    ''' failed assignment is ignored, so both stored values stay as they were.
    ''' </summary>
    Private Sub txt_aspect_ratio_TextChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles txt_aspect_ratio.TextChanged
        If verify_numeric_input(txt_aspect_ratio) = True Then
            Try
                aspect_ratio = txt_aspect_ratio.Text
                old_aspect_ratio = txt_aspect_ratio.Text
            Catch ex As Exception

            End Try
        Else
            txt_aspect_ratio.Text = old_aspect_ratio
        End If

    End Sub

End Class
