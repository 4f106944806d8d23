Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class frm_characterization_input
    Inherits System.Windows.Forms.Form

    Public Sub process_characterization_file()
        Dim worddoc As Word.Document
        Dim wordapp As New Word.Application
        Dim doc_file As String
        Dim pdf_file As String
        Dim doc_range As Word.Range
        Dim InlnShp As Word.InlineShape
        Dim chkbx As Object
        Dim doc_name As String
        Dim doc_name_pdf As String
        Dim i As Integer
        Dim holder As String
        Dim unit As Object, count As Object
        Dim panel_image_correct As Boolean
        Dim panel_parameters_correct As Boolean
        Dim oSec As Word.Section
        Dim panel_data As New ArrayList
        Dim panel_info As New Text.StringBuilder
        Dim curr_row As Integer
        Dim fab_dwg_pdf_path As String
        Dim pdf_status As Boolean


        create_verify_directories()

        ' For example, pcb_dir "1234" and pcb_dir_rev "B" give "1234_B_PCB_CHARACTERIZATION.doc"
        ' under fab_dir_path. The file must already exist there, because it is opened rather than
        ' created.
        doc_file = design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + _
            "_PCB_CHARACTERIZATION.doc"

        doc_file = fab_dir_path + doc_file

        worddoc = wordapp.Documents.Open(doc_file)

        wordapp.Visible = True

        ' Each field is found by its bookmark name, so every name used below must exist in the
        ' template.
        With wordapp
            'get date
            .Selection.GoTo("date")
            ' SelectCell needs the bookmark to sit inside a table cell, or Word raises an error.
            ' Delete empties the whole cell, so the typed text replaces any placeholder instead of
            ' adding to it. The same four steps repeat for each text field below.
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_date.Text
            .Selection.Font.Underline = True

            'get designer
            .Selection.GoTo("designer")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_designer.Text
            .Selection.Font.Underline = True

            'get directory
            .Selection.GoTo("dir")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_fab_dir.Text
            .Selection.Font.Underline = True

            'get directory revision
            .Selection.GoTo("dir_number_rev")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_fab_dir_rev.Text
            .Selection.Font.Underline = True

            'get material number
            .Selection.GoTo("material_number")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_material_number.Text
            .Selection.Font.Underline = True

            'get material number revision
            .Selection.GoTo("material_number_rev")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_material_rev.Text
            .Selection.Font.Underline = True

            'get pcb description
            .Selection.GoTo("pcb_description")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_pcb_description.Text
            .Selection.Font.Underline = True

            'get number of layers
            .Selection.GoTo("layers")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_number_of_layers.Text
            .Selection.Font.Underline = True

            'get pcb thickness
            .Selection.GoTo("thickness")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_pcb_thickness.Text
            .Selection.Font.Underline = True

            'get cc1
            .Selection.GoTo("cc1")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_cc1.Text
            .Selection.Font.Underline = True

            'get array image type
            .Selection.GoTo("image")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = image_type
            .Selection.Font.Underline = True

            'get image width
            .Selection.GoTo("width")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_image_width.Text
            .Selection.Font.Underline = True

            'get image length
            .Selection.GoTo("length")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_image_length.Text
            .Selection.Font.Underline = True

            'get array quantity
            .Selection.GoTo("array_qty")
            .Selection.SelectCell()
            .Selection.Delete()
            ' Only a fablink export supplies array quantity, single image size and depanel method.
            ' Otherwise these three cells read "N/A", whatever the form boxes hold.
            If export_from_fablink Then
                .Selection.Text = txt_array_qty.Text
            Else
                Debug.Print("setting N/A for array_qty")
                .Selection.Text = "N/A"
            End If

            .Selection.Font.Underline = True

            'get single image size
            .Selection.GoTo("single_size")
            .Selection.SelectCell()
            .Selection.Delete()
            If export_from_fablink Then
                .Selection.Text = txt_single_image_size.Text
            Else
                Debug.Print("setting N/A for single_size")
                .Selection.Text = "N/A"
            End If

            .Selection.Font.Underline = True

            'get depanel method
            .Selection.GoTo("scored")
            .Selection.SelectCell()
            .Selection.Delete()
            If export_from_fablink Then
                .Selection.Text = cbo_depanel_method.Text
            Else
                Debug.Print("setting N/A for depanel_method")
                .Selection.Text = "N/A"
            End If

            .Selection.Font.Underline = True

            'get board material
            .Selection.GoTo("material")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_board_material.Text
            .Selection.Font.Underline = True

            'get teflon material
            .Selection.GoTo("teflon")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_teflon_material.Text
            .Selection.Font.Underline = True

            'get copper least thickness
            .Selection.GoTo("cu_all")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_cu_thk_all.Text
            .Selection.Font.Underline = True

            'get cu outer
            .Selection.GoTo("cu_outer")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_cu_thk_outer.Text
            .Selection.Font.Underline = True

            'get cu inner
            .Selection.GoTo("cu_inner")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_cu_thk_inner.Text
            .Selection.Font.Underline = True

            'get etch tolerance
            .Selection.GoTo("etch")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_etch_tolerance.Text
            .Selection.Font.Underline = True

            'get special feature tolerance
            .Selection.GoTo("feature")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_special_feature_tolerance.Text
            .Selection.Font.Underline = True

            'get special smallest space
            .Selection.GoTo("space")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_smallest_space.Text
            .Selection.Font.Underline = True

            'get special smallest trace
            .Selection.GoTo("trace")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_smallest_trace.Text
            .Selection.Font.Underline = True

            'get holes
            .Selection.GoTo("holes")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_pth_qty.Text
            .Selection.Font.Underline = True

            'get pth qty
            .Selection.GoTo("pth")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_pth_tool_qty.Text
            .Selection.Font.Underline = True

            'get npholes
            .Selection.GoTo("npholes")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_npth_qty.Text
            .Selection.Font.Underline = True

            'get npth
            .Selection.GoTo("npt")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_npth_tool_qty.Text
            .Selection.Font.Underline = True

            'get size
            .Selection.GoTo("size")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_min_hole_size.Text
            .Selection.Font.Underline = True

            'get plated slots
            .Selection.GoTo("plated_slots")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_pl_slot_qty.Text
            .Selection.Font.Underline = True

            'get plated slot sizes
            .Selection.GoTo("plated_slots_size")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_pl_slot_sizes.Text
            .Selection.Font.Underline = True

            'get nonplated slots
            .Selection.GoTo("nonplated_slots")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_np_slot_qty.Text
            .Selection.Font.Underline = True

            'get nonplated slot sizes
            .Selection.GoTo("nonplated_slots_size")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_np_slot_sizes.Text
            .Selection.Font.Underline = True

            'smt
            .Selection.GoTo("chk_smt")
            .Selection.SelectCell()
            ' There is no Delete here, because clearing the cell would remove the checkbox
            ' controls. Every inline shape in the cell has Value set through late binding, so each
            ' one must be a control that exposes Value.
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_smt.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'smt pads top
            .Selection.GoTo("smt_pads_top")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_smt_pads_top_qty.Text
            .Selection.Font.Underline = True

            'smt pads bottom
            .Selection.GoTo("smt_pads_bottom")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = txt_smt_pads_bot_qty.Text
            .Selection.Font.Underline = True

            'soldermask type
            .Selection.GoTo("sm_type")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_soldermask_type.Text
            .Selection.Font.Underline = True

            'soldermask sides
            .Selection.GoTo("sm_sides")
            .Selection.SelectCell()
            .Selection.Delete()
            .Selection.Text = cbo_soldermask_sides.Text
            .Selection.Font.Underline = True

            'no soldermask
            .Selection.GoTo("no_soldermask")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_soldermask.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'smobc
            .Selection.GoTo("smobc")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If rb_smobc.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'sm over traces
            .Selection.GoTo("sm_over_traces")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If rb_sm_over_traces_with_enig.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'sm over traces w/ENIG
            .Selection.GoTo("sm_over_enig")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If rb_sm_over_enig.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'filled vias
            .Selection.GoTo("filled_vias")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_via_fill.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'continuity test
            .Selection.GoTo("continuity")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_continuity_test.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'controlled impedance
            .Selection.GoTo("impedance")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_controlled_impedance.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'tdr testing
            .Selection.GoTo("tdr_testing")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_tdr_testing.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'silkscreen
            .Selection.GoTo("silkscreen")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_silkscreen.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'gold edge
            .Selection.GoTo("gold_edge")
            .Selection.SelectCell()
            For Each InlnShp In .Selection.InlineShapes
                chkbx = InlnShp.OLEFormat.Object
                If chk_gold_edge.Checked Then
                    chkbx.value = True
                Else
                    chkbx.value = False
                End If
            Next

            'gold edge width
            .Selection.GoTo("gold_width")
            .Selection.SelectCell()
            .Selection.Delete()
            ' Width and length are shown only when gold edge is checked. Otherwise the cell reads
            ' "N/A", even if a value was typed.
            If chk_gold_edge.Checked Then
                .Selection.Text = txt_gold_edge_width.Text
            Else
                .Selection.Text = "N/A"
            End If
            .Selection.Font.Underline = True

            'gold edge length
            .Selection.GoTo("gold_length")
            .Selection.SelectCell()
            .Selection.Delete()
            If chk_gold_edge.Checked Then
                .Selection.Text = txt_gold_edge_length.Text
            Else
                .Selection.Text = "N/A"
            End If
            .Selection.Font.Underline = True

            'special
            .Selection.GoTo("special")
            .Selection.SelectCell()
            .Selection.Delete()
            ' Special comments are the only text field left without underline.
            .Selection.Text = txt_special_comments.Text

            ' This moves to the last line of the document so the panel page below is appended at
            ' the end. Unit and count are declared Object because GoTo takes Object arguments.
            unit = Word.WdGoToItem.wdGoToLine
            count = Word.WdGoToDirection.wdGoToLast
            .Selection.GoTo(unit, count)

            'check for panel_image.png and paramters file
            panel_image_correct = False
            panel_parameters_correct = False

            panel_image_path = support_docs_path + "panel_image.png"

            ' The flags mean the opposite of their names. True means the file is missing, so the
            ' picture is added below only when panel_image_correct is False.
            If Not File.Exists(panel_image_path) Then panel_image_correct = True

            ' The name is matched exactly as spelled here, "panel_paramters.txt", so a file named
            ' any other way counts as missing.
            panel_parameter_path = support_docs_path + "panel_paramters.txt"

            If Not File.Exists(panel_parameter_path) Then panel_parameters_correct = True

            ' A missing parameter file skips the whole panel page. An existing panel_image.png is
            ' then never added on its own.
            If panel_parameters_correct = True Then

            Else

                'create panel image page
                oSec = .Selection.Sections.Add
                .Selection.Text = ChrW(12)
                .Selection.Font.Name = "Arial"
                .Selection.Font.Size = 10
                .Selection.TypeText(txt_material_number.Text + " Proposed Fabrication Panel/Array Parameters:" + vbNewLine + _
                    vbNewLine)
                If panel_image_correct = False Then
                    ' A further section keeps the 40-point margins (about 0.56 in) to the image
                    ' part only, leaving the sheet's margins unchanged. AddPicture with LinkToFile
                    ' False and SaveWithDocument True embeds the image, so the saved sheet no
                    ' longer needs the PNG.
                    oSec = .Selection.Sections.Add
                    oSec.PageSetup.LeftMargin = 40
                    oSec.PageSetup.RightMargin = 40
                    .Selection.InlineShapes.AddPicture(panel_image_path, False, True)
                    .Selection.TypeText(vbNewLine + vbNewLine)
                End If

                'add panel info on text page

                panel_data = read_file(panel_parameter_path)
                For curr_row = 0 To panel_data.Count - 1
                    panel_info.AppendLine(CStr(panel_data(curr_row)))
                Next
                .Selection.Font.Size = 9
                .Selection.TypeText(panel_info.ToString)
            End If
        End With

        ' DoEvents lets the status light and label repaint while the long Word calls hold the UI
        ' thread. Red marks work in progress and green marks completion.
        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        MainForm.lbl_status.Text = "Saving Characterization sheet Word file and PDF file."
        Application.DoEvents()

        'now save the file
        doc_name = fab_dir_path + design_info_data.Item("pcb_dir") + "_" + _
            design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.doc"

        doc_name_pdf = fab_dir_path + design_info_data.Item("pcb_dir") + "_" + _
            design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.pdf"

        ' doc_name is the same path that was opened, so the filled sheet overwrites that file in
        ' place.
        worddoc.SaveAs(doc_name)

        ' A PDF failure is reported in a message and processing continues. The Word file has
        ' already been saved by this point.
        Try
            worddoc.SaveAs2(doc_name_pdf, Word.WdSaveFormat.wdFormatPDF)
        Catch
            holder = "There was an error in attempting to save the Characterization file as a PDF." + vbCrLf + vbCrLf
            holder += "You will have to do it manually." + vbCrLf + vbCrLf
            Message_Form.Show()
            Message_Form.display_message(holder)
        End Try

        MainForm.cmd_status_light.BackColor = Drawing.Color.Green
        MainForm.lbl_status.Text = "Characterization file creation is complete."
        Application.DoEvents()

        'close the WORD document
        worddoc.Close()
        wordapp.Quit()

        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        MainForm.lbl_status.Text = "Adding the Fab Drawing to the Characterization PDF file . . ."
        Application.DoEvents()

        ' For example, this gives "1234_B_FAB_DWG.PDF" beside the sheet. The upper-case extension
        ' still matches a lower-case file name, since Windows paths ignore case.
        fab_dwg_pdf_path = fab_dir_path + design_info_data.Item("pcb_dir") + "_" + _
            design_info_data.Item("pcb_dir_rev") + "_FAB_DWG.PDF"

        If File.Exists(fab_dwg_pdf_path) Then
            pdf_status = add_pcb_drawing_to_characterization_pdf(doc_name_pdf, fab_dwg_pdf_path)
            If pdf_status Then
                MainForm.lbl_status.Text = "Fab drawing has been added to the Characterizaion PDF file."
            Else
                MainForm.lbl_status.Text = "Fab drawing exists but was not able to be added to the Characterization file."
            End If
            Application.DoEvents()
        Else
            MainForm.lbl_status.Text = "Fab drawing PDF does not exist and has not been added to the Characterizaion PDF file."
        End If

        ' The light turns green whether or not the drawing was added. The label text carries the
        ' outcome.
        MainForm.cmd_status_light.BackColor = Drawing.Color.Green
        Application.DoEvents()

    End Sub

End Class
