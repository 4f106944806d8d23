' Prepares a design's drawing-editor, print, DXF and variant-manager configuration files from the
' form's text boxes and the shared values in mod_Automation_Module. Each routine follows the same
' path: it reads a template or existing text file into an ArrayList with read_file, rewrites or
' adds the lines it recognises, joins them with StringBuilder.AppendLine, and writes the result
' back with save_file or save_txt_file. Most paths are built from the module fields design_path,
' setup_path and seed_job_path, and per-variant data comes from variants and dt_variants. Path
' fields set in do_drawing_editor_setups, such as de_fab_config_path, stay in the module, and
' update_extended_print_configurations reads that field for its FAB files. Paths written into
' quoted configuration values have every backslash doubled.
Imports System.IO 'System.IO.StreamReader
Imports System.Text
Imports System.DirectoryServices
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------------------   
    Sub do_drawing_editor_setups()

        ' Sets up the FAB folder and one ASSY folder per variant. Each existing Config folder gets
        ' a fresh copy of the matching .mpnv template from setup_path, a .spnv built from the
        ' variant's name/value pairs, and a propNameVal.txt that points at both. A Config folder
        ' that does not exist is skipped without a message.
        Dim sl As String
        Dim sl2 As New System.Text.StringBuilder

        '-----------------------------------------------------------------------------------------------------------------
        'move fab layout(s) to the \PCB\Config directories
        Dim key As String
        Dim kvp_fab As KeyValuePair(Of String, Dictionary(Of String, String))

        '-----------------------------------------------------------------------------------------------------------------   
        'copy the Fab files into the correct spot
        '
        '--------------------------------------------------------------
        'MPNV File (.mpnv)
        key = mod_Automation_Module.setup_path & "Design_Info_Fab.mpnv"

        ' Records whether the FAB Config folder was found, because the ASSY loop below writes
        ' fab_spnv_path only when this is True. On the other path that field is not assigned.
        Dim fab_config_path_exists As Boolean
        If Directory.Exists(mod_Automation_Module.design_path & "PCB\Drawings_FAB\Config\") Then
            fab_config_path_exists = True

            mod_Automation_Module.de_fab_config_path = mod_Automation_Module.design_path & "PCB\Drawings_FAB\Config\"

            mod_Automation_Module.fab_mpnv_path = mod_Automation_Module.de_fab_config_path & "Design_Info_FAB.mpnv"
            mod_Automation_Module.fab_spnv_path = mod_Automation_Module.de_fab_config_path & "Design_Info_FAB.spnv"
            mod_Automation_Module.fab_propnameval_path = mod_Automation_Module.de_fab_config_path _
                                                                           & ""

            'copy the mpnv file
            IO.File.Copy(key, mod_Automation_Module.fab_mpnv_path, True)
            'make propNameVal.txt file
            mod_Automation_Module.propnameval_path = mod_Automation_Module.de_fab_config_path _
                                                               & "propNameVal.txt"
            ' Any existing propNameVal.txt is removed first so that no earlier copy remains,
            ' whatever mode save_txt_file opens the file in.
            If IO.File.Exists(mod_Automation_Module.propnameval_path) Then
                IO.File.Delete(mod_Automation_Module.propnameval_path)
            End If

            ' Two lines: the Master line quotes the full path of the copied .mpnv, while the
            ' Scheme line names the .spnv by file name alone, so the .spnv is expected beside it
            ' in the same Config folder.
            sl = """Master"" """ & mod_Automation_Module.fab_mpnv_path & """" _
                 & vbCrLf & _
                        """Scheme"" ""Loc:"" ""Design_Info_FAB.spnv"""

            mod_Automation_Module.save_txt_file(sl, "", mod_Automation_Module.propnameval_path)

        End If

        '-----------------------------------------------------------------------------------------------------------------   
        'copy the ASSY files into the correct spot
        '
        '--------------------------------------------------------------
        'MPNV File (.mpnv)
        key = mod_Automation_Module.setup_path & "Design_Info_Assy.mpnv"

        Dim kvp2 As KeyValuePair(Of String, String)
        For Each kvp_ As KeyValuePair(Of String, Dictionary(Of String, String)) In
                                                                            mod_Automation_Module.variants

            kvp_fab = kvp_
            ' Reset for each variant so its .spnv holds only that variant's properties.
            sl2.Length = 0

            ' Each dictionary entry becomes one property block. An entry assy_drawing = 1234 gives
            ' .PROP_NAME "assy_drawing", ..PROP_VAL "1234", ..PROP_DESC " ", ..PROP_TYPE
            ' USER_PROP, and then an empty line, because the last AppendLine adds its own break
            ' after vbCrLf.
            For Each kvp2 In kvp_.Value
                sl2.AppendLine(".PROP_NAME """ & kvp2.Key & """")
                sl2.AppendLine(" ..PROP_VAL """ & kvp2.Value & """")
                sl2.AppendLine(" ..PROP_DESC "" """)
                sl2.AppendLine(" ..PROP_TYPE USER_PROP" & vbCrLf)

            Next

            ' The ASSY folder name carries the variant key verbatim; key 01 gives design_path &
            ' PCB\Drawings_ASSY_01\Config\.
            mod_Automation_Module.de_assy_config_path = mod_Automation_Module.design_path _
                                                              & "PCB\Drawings_ASSY_" & kvp_.Key & "\Config\"

            If Directory.Exists(mod_Automation_Module.de_assy_config_path) Then

                mod_Automation_Module.assy_mpnv_path = mod_Automation_Module.de_assy_config_path _
                                                                  & "Design_Info_ASSY.mpnv"

                mod_Automation_Module.assy_spnv_path = mod_Automation_Module.de_assy_config_path _
                                                                  & "Design_Info_ASSY.spnv"

                mod_Automation_Module.assy_propnameval_path = mod_Automation_Module.de_assy_config_path _
                                                              & ""

                'copy the mpnv file
                IO.File.Copy(key, mod_Automation_Module.assy_mpnv_path, True)

                'create the spnv file
                If fab_config_path_exists = True Then
                    ' The FAB .spnv is written only from inside this loop. With no variants, or no
                    ' existing ASSY Config folder, it is not created here. With several variants,
                    ' the last one processed decides its contents.
                    mod_Automation_Module.save_file(sl2.ToString, "6", mod_Automation_Module.fab_spnv_path)
                End If

                ' The variant's own .spnv gets the same text as the FAB one.
                mod_Automation_Module.save_file(sl2.ToString, "7", mod_Automation_Module.assy_spnv_path)

                'make propNameVal.txt file
                mod_Automation_Module.propnameval_path = mod_Automation_Module.de_assy_config_path _
                                                                   & "propNameVal.txt"
                If IO.File.Exists(mod_Automation_Module.propnameval_path) Then
                    IO.File.Delete(mod_Automation_Module.propnameval_path)
                End If

                ' Same two-line layout as for FAB, but Master points at this variant's .mpnv and
                ' Scheme at Design_Info_ASSY.spnv.
                sl = """Master"" """ & mod_Automation_Module.assy_mpnv_path & """" _
                         & vbCrLf & _
                                """Scheme"" ""Loc:"" ""Design_Info_ASSY.spnv"""

                mod_Automation_Module.save_txt_file(sl, "", mod_Automation_Module.propnameval_path)

            End If

        Next

    End Sub

    '----------------------------------------------------------------------------------------------------------------------- 
    Sub save_schematic_prop_values()

        ' Rewrites the title-block values in design_path borders.ini. Each name=value line whose
        ' name is a key of border_prop_names gets a new value, taken either from today's date or
        ' from border_prop_values, which is rebuilt here from the form and fixed rows of
        ' dt_variants. Lines with unlisted names pass through unchanged, and blank lines are
        ' dropped.
        Dim sl As New ArrayList
        Dim kvp As KeyValuePair(Of String, String)

        Dim q As Integer
        Dim s As String
        Dim s2 As String()

        Dim today As DateTime
        Dim date_today As String
        Dim date_today_format As String
        Dim sl3 As New System.Text.StringBuilder
        Dim msg As String

        '-----------------------------------------------------------------------------------------------------------------
        'make the list of property name and value pairs for the title block
        'do the update of the borders.ini file contents for schematic properties
        '
        s = design_path & "borders.ini"

        ' Without borders.ini nothing is changed. The message tells the user the rest of the
        ' Design Info save goes ahead, and this method simply returns.
        If Not IO.File.Exists(s) Then

            msg = "The borders.ini files is missing from this design.  Copy it from the Seed Job then start over."
            msg += vbCrLf
            msg += "The Design Info file will be saved but the borders.ini, with schematic title block information, will not."

            MessageBox.Show(Me, msg, "borders.ini is missing", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End If

        msg = "Do you want to update the Approval Names and Dates in the Schematic Title Block?" & vbCrLf & vbCrLf

        msg += "Dates will be set to today's date, and Approval Names will be set " & vbCrLf
        msg += "the names currently listed here in the Design Info tool."

        Dim ret As Windows.Forms.DialogResult
        ret = MessageBox.Show(Me, msg, "Update Title Block dates?", _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        Dim update_title_block_dates_and_approval_names As Boolean

        ' Only Yes turns on date and approval-name updates. Other mapped fields are refreshed
        ' whichever answer is given.
        If ret = Windows.Forms.DialogResult.Yes Then
            update_title_block_dates_and_approval_names = True

        Else
            update_title_block_dates_and_approval_names = False

        End If

        sl = mod_Automation_Module.read_file("", s)
        today = DateTime.Now

        ' ddMMMyy gives a two-digit day, the current culture's abbreviated month name and a
        ' two-digit year, with no separators. UCase turns a mixed-case month such as Mar into MAR.
        date_today_format = "ddMMMyy"
        date_today = UCase(today.ToString(date_today_format))

        ' Walks backwards so that RemoveAt does not shift lines still to be checked; a forward
        ' loop would skip the line after each removed one.
        For q = sl.Count - 1 To 0 Step -1
            If sl(q) = "" Then
                sl.RemoveAt(q)
            End If
        Next

        ' Cleared first because Dictionary.Add throws on a key that already exists, and the
        ' dictionary lives on between calls.
        mod_Automation_Module.border_prop_values.Clear()

        mod_Automation_Module.border_prop_values.Add("program_manager", Me.program_manager.Text)
        mod_Automation_Module.border_prop_values.Add("engineer", Me.engineer.Text)
        ' dt_variants must hold at least nine rows, since rows 0, 2, 6, 7 and 8 are read here, and
        ' only column 0 of each is used.
        mod_Automation_Module.border_prop_values.Add("sch_drawing", CType(mod_Automation_Module.dt_variants.Rows(6).ItemArray(0), String))
        mod_Automation_Module.border_prop_values.Add("pcb_designer", Me.pcb_designer.Text)
        mod_Automation_Module.border_prop_values.Add("top_level_bom", CType(mod_Automation_Module.dt_variants.Rows(0).ItemArray(0), String))
        mod_Automation_Module.border_prop_values.Add("sch_drawing_rev", CType(mod_Automation_Module.dt_variants.Rows(7).ItemArray(0), String))
        mod_Automation_Module.border_prop_values.Add("component_bom", CType(mod_Automation_Module.dt_variants.Rows(2).ItemArray(0), String))
        mod_Automation_Module.border_prop_values.Add("description", Me.description.Text)

        mod_Automation_Module.border_prop_values.Add("assy_xref", CType(mod_Automation_Module.dt_variants.Rows(8).ItemArray(0), String))

        For q = 0 To sl.Count - 1
            ' s2(0) is the text before the first = and s2(1) the text between the first and second
            ' =. border_prop_names maps each name to either the marker today or a key of
            ' border_prop_values.
            s2 = Split(CType(sl(q), String), "=")

            ' Every entry is checked, so a name listed more than once is rewritten once per entry
            ' and the last one wins.
            For Each kvp In mod_Automation_Module.border_prop_names

                If kvp.Key = s2(0) Then

                    ' With Yes, a today entry gets the formatted date. With No, it is rebuilt from
                    ' its own two parts, so its old value stays.
                    If kvp.Value = "today" Then
                        If update_title_block_dates_and_approval_names = True Then
                            sl(q) = s2(0) & "=" & date_today
                        Else
                            sl(q) = s2(0) & "=" & s2(1)
                        End If

                    Else
                        If update_title_block_dates_and_approval_names = True Then
                            ' A border_prop_names value that is not one of the nine keys added
                            ' above raises KeyNotFoundException here.
                            sl(q) = s2(0) & "=" & mod_Automation_Module.border_prop_values(kvp.Value)
                        Else
                            ' With No, ApprovedBy, CheckedBy and DrawnBy keep their current
                            ' values, while every other mapped name is still refreshed. Continue
                            ' For only moves on to the next border_prop_names entry, which is
                            ' where control goes after the Select anyway.
                            Select Case s2(0)

                                Case "ApprovedBy"
                                    sl(q) = s2(0) & "=" & s2(1)
                                    Continue For
                                Case "CheckedBy"
                                    sl(q) = s2(0) & "=" & s2(1)
                                    Continue For
                                Case "DrawnBy"
                                    sl(q) = s2(0) & "=" & s2(1)
                                    Continue For
                                Case Else
                                    sl(q) = s2(0) & "=" & mod_Automation_Module.border_prop_values(kvp.Value)

                            End Select

                        End If

                    End If

                End If

            Next

        Next

        ' Reassembled one line per entry, so the saved file keeps the original order minus the
        ' removed blank lines.
        sl3.Length = 0
        For q = 0 To sl.Count - 1

            sl3.AppendLine(CType(sl(q), String))

        Next

        'save the file
        mod_Automation_Module.save_file(sl3.ToString, "8", s)

    End Sub

    '----------------------------------------------------------------------------------------------------------------------- 
    Sub update_extended_print_configurations()

        ' Points the .PDFFileName entry of the ExtendedPrint .epcf and .pcf files at the upload
        ' folder: the FAB pair in de_fab_config_path, then one pair per variant in its ASSY Config
        ' folder. Each file is read whole, matching lines are replaced or one is added, and the
        ' file is written back. Missing FAB files produce a warning; missing ASSY files are
        ' skipped without one.
        Dim pdf_fn As String

        Dim pdf_fn_dir As String
        Dim pdf_fn_base As String

        Dim sl3 As New System.Text.StringBuilder

        '-----------------------------------------------------------------------------------------------------------------
        'do update of the PDFOutputFile name in the Fab config file
        'only do something if we have something in the Fab Dwg fields
        '
        If pcb_fab_drawing.Text <> "" Then
            mod_Automation_Module.pcb_fab_drawing = pcb_fab_drawing.Text
        Else
            ' Either field empty ends the method before any file is touched, including the ASSY
            ' files further down.
            Exit Sub
        End If
        If pcb_fab_drawing_rev.Text <> "" Then
            mod_Automation_Module.pcb_fab_drawing_rev = pcb_fab_drawing_rev.Text
        Else
            Exit Sub
        End If

        ' With design_path D:\Job\, drawing 100 and revision A, the next steps give
        ' "D:\\Job\\_DATA_FOR_UPLOAD\\FAB_DIR_100\\100_A_FAB_DWG.PDF", quotes included.
        pdf_fn_dir = mod_Automation_Module.design_path & "_DATA_FOR_UPLOAD\FAB_DIR_" & _
                                                                    mod_Automation_Module.pcb_fab_drawing & "\"
        pdf_fn_base = mod_Automation_Module.pcb_fab_drawing & "_" & _
                                                        mod_Automation_Module.pcb_fab_drawing_rev & _
                                                        "_FAB_DWG.PDF"

        pdf_fn = """" & pdf_fn_dir & pdf_fn_base & """"
        ' Every backslash is doubled, the same escaping the .OUTPUT_FILE and String_Parm path
        ' lines in this file use.
        pdf_fn = pdf_fn.Replace("\", "\\")

        '----------------------------------------------------------------------------------------------
        'do the .epcf file
        '
        mod_Automation_Module.file = mod_Automation_Module.de_fab_config_path & "ExtendedPrint.epcf"

        ' de_fab_config_path must already hold the FAB Config folder, which in this file is set
        ' only by do_drawing_editor_setups.
        If IO.File.Exists(mod_Automation_Module.file) Then

            ' data and file are module-level, so after this method they still hold the last file
            ' processed.
            mod_Automation_Module.data.Clear()
            mod_Automation_Module.data = mod_Automation_Module.read_file("", mod_Automation_Module.file)

            ' When has_pdfoutputfile reports True, every line starting with .PDFFileName, compared
            ' case-sensitively, is replaced. Otherwise one line is appended. It ends with vbCrLf
            ' and AppendLine adds another break, so a blank line follows it in the saved file.
            If has_pdfoutputfile(mod_Automation_Module.data) = True Then

                For k = 0 To mod_Automation_Module.data.Count - 1

                    If InStr(1, CType(mod_Automation_Module.data.Item(k), String), _
                                    ".PDFFileName", CompareMethod.Binary) = 1 Then

                        mod_Automation_Module.data.Item(k) = ".PDFFileName " & pdf_fn

                    End If

                Next

            Else

                mod_Automation_Module.data.Add(".PDFFileName " & pdf_fn & vbCrLf)

            End If

            sl3.Length = 0
            For k = 0 To mod_Automation_Module.data.Count - 1
                sl3.AppendLine(CType(mod_Automation_Module.data.Item(k), String))
            Next

            mod_Automation_Module.save_txt_file(sl3.ToString, "", mod_Automation_Module.file)

        Else
            Dim msg As String
            msg = "The \PCB\Drawings_FAB\Config\ExtendedPrint.epcf file is not present." & vbCrLf & vbCrLf

            msg += "Most likely the Drawings_FAB directory is not in place yet." & vbCrLf & vbCrLf

            msg += "You will need to correct this before making the FAB_DWG."

            MessageBox.Show(Me, msg, "ExtendedPrint.pcf is missing", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

        '----------------------------------------------------------------------------------------------
        'do the .pcf file
        '
        mod_Automation_Module.file = mod_Automation_Module.de_fab_config_path & "ExtendedPrint.pcf"

        ' Same update for the .pcf file, using the same pdf_fn.
        If IO.File.Exists(mod_Automation_Module.file) Then

            mod_Automation_Module.data.Clear()
            mod_Automation_Module.data = mod_Automation_Module.read_file("", mod_Automation_Module.file)

            If has_pdfoutputfile(mod_Automation_Module.data) = True Then

                For k = 0 To mod_Automation_Module.data.Count - 1

                    If InStr(1, CType(mod_Automation_Module.data.Item(k), String), _
                                    ".PDFFileName", CompareMethod.Binary) = 1 Then

                        mod_Automation_Module.data.Item(k) = ".PDFFileName " & pdf_fn

                    End If

                Next

            Else

                mod_Automation_Module.data.Add(".PDFFileName " & pdf_fn & vbCrLf)

            End If

            sl3.Length = 0
            For k = 0 To mod_Automation_Module.data.Count - 1
                sl3.AppendLine(CType(mod_Automation_Module.data.Item(k), String))
            Next

            mod_Automation_Module.save_txt_file(sl3.ToString, "", mod_Automation_Module.file)

        Else
            Dim msg As String
            msg = "The \PCB\Drawings_FAB\Config\ExtendedPrint.pcf file is not present." & vbCrLf & vbCrLf

            msg += "Most likely the Drawings_FAB directory is not in place yet." & vbCrLf & vbCrLf

            msg += "You will need to correct this before making the FAB_DWG."

            MessageBox.Show(Me, msg, "ExtendedPrint.pcf is missing", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

        '-----------------------------------------------------------------------------------------------------------------
        'do update of the PDFOutputFile name in the Assy config file for all variants
        '
        Dim kvp As KeyValuePair(Of String, Dictionary(Of String, String))

        Dim assy_drawing As String
        Dim assy_drawing_rev As String

        ' Each variant supplies its own drawing number and revision. Its dictionary must contain
        ' assy_drawing and assy_drawing_rev, or the lookup throws KeyNotFoundException.
        For Each kvp In mod_Automation_Module.variants

            Dim variant_fields As New Dictionary(Of String, String)

            variant_fields = kvp.Value

            assy_drawing = variant_fields("assy_drawing")
            assy_drawing_rev = variant_fields("assy_drawing_rev")
            ' Drawing 200 and revision B give _DATA_FOR_UPLOAD\ASSY_DIR_200\200_B_ASSY_DWG.PDF
            ' under design_path, quoted and escaped as for FAB.
            pdf_fn_dir = mod_Automation_Module.design_path & "_DATA_FOR_UPLOAD\ASSY_DIR_" & _
                                                                        assy_drawing & "\"
            pdf_fn_base = assy_drawing & "_" & _
                                                            assy_drawing_rev & "_ASSY_DWG.PDF"

            pdf_fn = """" & pdf_fn_dir & pdf_fn_base & """"
            pdf_fn = pdf_fn.Replace("\", "\\")

            '----------------------------------------------------------------------------------------------
            'do the .epcf file
            '
            mod_Automation_Module.de_assy_config_path = mod_Automation_Module.design_path & _
                                                                   "PCB\Drawings_ASSY_" & kvp.Key & _
                                                                   "\Config\"

            ' The ASSY Config path is recomputed from the variant key here, so this part does not
            ' rely on do_drawing_editor_setups having run.
            mod_Automation_Module.file = mod_Automation_Module.de_assy_config_path & "ExtendedPrint.epcf"

            ' A missing file is passed over without a message, unlike the FAB files above.
            If IO.File.Exists(mod_Automation_Module.file) Then

                mod_Automation_Module.data.Clear()
                mod_Automation_Module.data = mod_Automation_Module.read_file("", mod_Automation_Module.file)

                If has_pdfoutputfile(mod_Automation_Module.data) = True Then

                    For k = 0 To mod_Automation_Module.data.Count - 1

                        If InStr(1, CType(mod_Automation_Module.data.Item(k), String), _
                                        ".PDFFileName", CompareMethod.Binary) = 1 Then

                            mod_Automation_Module.data.Item(k) = ".PDFFileName " & pdf_fn

                        End If

                    Next

                Else

                    mod_Automation_Module.data.Add(".PDFFileName " & pdf_fn & vbCrLf)

                End If

                sl3.Length = 0
                For k = 0 To mod_Automation_Module.data.Count - 1
                    sl3.AppendLine(CType(mod_Automation_Module.data.Item(k), String))
                Next

                mod_Automation_Module.save_txt_file(sl3.ToString, "", mod_Automation_Module.file)

            End If

            '----------------------------------------------------------------------------------------------
            'do the .pcf file
            '
            mod_Automation_Module.file = mod_Automation_Module.de_assy_config_path & "ExtendedPrint.pcf"

            If IO.File.Exists(mod_Automation_Module.file) Then

                mod_Automation_Module.data.Clear()
                mod_Automation_Module.data = mod_Automation_Module.read_file("", mod_Automation_Module.file)

                If has_pdfoutputfile(mod_Automation_Module.data) = True Then

                    For k = 0 To mod_Automation_Module.data.Count - 1

                        If InStr(1, CType(mod_Automation_Module.data.Item(k), String), _
                                        ".PDFFileName", CompareMethod.Binary) = 1 Then

                            mod_Automation_Module.data.Item(k) = ".PDFFileName " & pdf_fn

                        End If

                    Next

                Else

                    mod_Automation_Module.data.Add(".PDFFileName " & pdf_fn & vbCrLf)

                End If

                sl3.Length = 0
                For k = 0 To mod_Automation_Module.data.Count - 1
                    sl3.AppendLine(CType(mod_Automation_Module.data.Item(k), String))
                Next

                mod_Automation_Module.save_txt_file(sl3.ToString, "", mod_Automation_Module.file)

            End If

        Next

    End Sub

    '----------------------------------------------------------------------------------------------------------------------- 
    'do the ASSY DXF output file and path
    '
    Sub setup_acad_assy_dxf()

        ' Rebuilds design_path PCB\Config\ACAD_ASSY_DXF.edxf from the template in setup_path. Only
        ' the output-file line changes, so the DXF goes under design_path Assembly and is named
        ' after the part number in pcb_pn.
        Dim sl As New ArrayList
        Dim fn As String
        Dim dxf_output_path As String

        Dim q As Integer
        Dim sl3 As New System.Text.StringBuilder

        '-----------------------------------------------------------------------------------------------------------------
        'read the file
        '
        fn = mod_Automation_Module.setup_path & "ACAD_ASSY_DXF.edxf"
        ' Always read from the template, so each run starts from the setup copy and replaces any
        ' earlier edits to the design's copy.
        sl = mod_Automation_Module.read_file("", fn)

        '-----------------------------------------------------------------------------------------------------------------
        'save the file
        '
        fn = mod_Automation_Module.design_path & "PCB\Config\ACAD_ASSY_DXF.edxf"

        For q = 0 To sl.Count - 1
            ' Only a line starting with .OUTPUT_FILE followed by a space matches. With design_path
            ' D:\Job\ and pcb_pn 1234 the line becomes .OUTPUT_FILE "D:\\Job\\Assembly\\1234.DXF".
            If InStr(1, sl(q), ".OUTPUT_FILE ", CompareMethod.Binary) = 1 Then
                ' An empty pcb_pn gives a file named just .DXF in the Assembly folder.
                dxf_output_path = ".OUTPUT_FILE """ & mod_Automation_Module.design_path & "Assembly\" & _
                                                      pcb_pn.Text & ".DXF"""
                dxf_output_path = dxf_output_path.Replace("\", "\\")
                sl(q) = dxf_output_path
            End If
        Next

        ' Every line that did not match passes through unchanged.
        sl3.Length = 0
        For q = 0 To sl.Count - 1

            sl3.AppendLine(CType(sl(q), String))

        Next

        'save the file
        mod_Automation_Module.save_file(sl3.ToString, "9", fn)

    End Sub

    '----------------------------------------------------------------------------------------------------------------------- 
    Sub setup_variant_manager_configuration()

        ' Replaces the design's four Vmgr .cfg files with fresh copies from seed_job_path, then
        ' rewrites selected String_Parm lines to point into this design. Deleting first lets
        ' File.Copy, called without overwrite, succeed. The VmgrCommon update runs only when every
        ' dt_variants cell casts to String; the Dxd and ExpPCB updates run whenever their files
        ' exist.
        Dim sl As New ArrayList
        Dim q As Integer
        Dim s3 As String
        Dim sl3 As New System.Text.StringBuilder

        '-----------------------------------------------------------------------------------------------------------------
        'clean out the Common ini file for the design
        'if it exists then delete it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrCommon.cfg"

        ' Deleted even when seed_job_path is missing. In that case nothing replaces these files,
        ' and every update block below finds no file and does nothing.
        If IO.File.Exists(mod_Automation_Module.filename) Then

            IO.File.Delete(mod_Automation_Module.filename)

        End If

        '-----------------------------------------------------------------------------------------------------------------
        'clean out the Dxd ini file for the design
        'if it exists then delete it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrDxd.cfg"

        If IO.File.Exists(mod_Automation_Module.filename) Then

            IO.File.Delete(mod_Automation_Module.filename)

        End If

        '-----------------------------------------------------------------------------------------------------------------
        'clean out the ExportPCB file for the design
        'if it exists then delete it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrExpPCB.cfg"

        If IO.File.Exists(mod_Automation_Module.filename) Then

            IO.File.Delete(mod_Automation_Module.filename)

        End If

        '-----------------------------------------------------------------------------------------------------------------
        'clean out the Logical Data Grid file for the design
        'if it exists then delete it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrLdataGrid.cfg"

        If IO.File.Exists(mod_Automation_Module.filename) Then

            IO.File.Delete(mod_Automation_Module.filename)

        End If

        '-----------------------------------------------------------------------------------------------------------------
        'populate the VManger Common, Dxd, ExportPCB, LDataGrid files for the design
        'copy these files from the seed
        '
        If System.IO.Directory.Exists(mod_Automation_Module.seed_job_path) Then
            '
            'the common file
            '
            mod_Automation_Module.file = "VmgrCommon.cfg"
            ' A seed folder lacking any of these files makes File.Copy throw, and the files after
            ' it are not copied.
            System.IO.File.Copy(mod_Automation_Module.seed_job_path & mod_Automation_Module.file, _
                                mod_Automation_Module.design_path & mod_Automation_Module.file)

            '
            'the Dxd file
            '
            mod_Automation_Module.file = "VmgrDxd.cfg"
            System.IO.File.Copy(mod_Automation_Module.seed_job_path & mod_Automation_Module.file, _
                                mod_Automation_Module.design_path & mod_Automation_Module.file)

            '
            'the ExportPCB file
            '
            mod_Automation_Module.file = "VmgrExpPCB.cfg"
            System.IO.File.Copy(mod_Automation_Module.seed_job_path & mod_Automation_Module.file, _
                                mod_Automation_Module.design_path & mod_Automation_Module.file)

            '
            'the Logical Datat Grid file
            '
            mod_Automation_Module.file = "VmgrLdataGrid.cfg"
            System.IO.File.Copy(mod_Automation_Module.seed_job_path & mod_Automation_Module.file, _
                                mod_Automation_Module.design_path & mod_Automation_Module.file)
            '
        End If

        ' The array sa is filled and then dropped, so the loop acts as a check that every cell of
        ' every row is a String. A non-String cell, such as DBNull, makes DirectCast throw, and
        ' the catch jumps past the VmgrCommon update.
        For q = 0 To mod_Automation_Module.dt_variants.Rows.Count - 1

            With mod_Automation_Module.dt_variants.Rows(q)

                If .ItemArray Is Nothing Then

                    GoTo update_vmgr_configuration_file

                Else

                    Try
                        Dim sa As String()
                        Dim i As Integer
                        ReDim sa(.ItemArray.Length - 1)
                        For i = 0 To .ItemArray.Length - 1
                            sa(i) = DirectCast(.ItemArray(i), String)
                        Next

                    Catch ex As Exception

                        GoTo update_vmgr_configuration_file

                    End Try

                End If

            End With

        Next

        '-----------------------------------------------------------------------------------------------------------------
        'if VmgrCommon.cfg exists then update it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrCommon.cfg"

        If IO.File.Exists(mod_Automation_Module.filename) Then

            sl = mod_Automation_Module.read_file("", mod_Automation_Module.filename)

            For q = 0 To sl.Count - 1

                ' InStr > 0 matches the name anywhere in the line, so any line mentioning
                ' LDGRID_Config_File is replaced by a whole new String_Parm line.
                If InStr(CType(sl(q), String), "LDGRID_Config_File", _
                              CompareMethod.Binary) > 0 Then

                    ' With design_path D:\Job\, the line becomes ..String_Parm
                    ' "LDGRID_Config_File" "D:\\Job\\VmgrLdataGrid.cfg", with one leading space.
                    s3 = " ..String_Parm ""LDGRID_Config_File"" " & """" & _
                         mod_Automation_Module.design_path & "VmgrLdataGrid.cfg"""

                    s3 = s3.Replace("\", "\\")

                    sl(q) = s3

                End If

                If InStr(CType(sl(q), String), "VAR_NAME", _
                              CompareMethod.Binary) > 0 Then

                    ' VAR_NAME and VAR_NUMBER both take column 0 of row 0 of dt_variants, the same
                    ' cell save_schematic_prop_values stores as top_level_bom.
                    s3 = " ..String_Parm ""VAR_NAME"" " & """" & _
                         dt_variants.Rows(0).ItemArray(0) & """"

                    sl(q) = s3

                End If

                If InStr(CType(sl(q), String), "VAR_NUMBER", _
                              CompareMethod.Binary) > 0 Then

                    s3 = " ..String_Parm ""VAR_NUMBER"" " & """" & _
                         dt_variants.Rows(0).ItemArray(0) & """"

                    sl(q) = s3

                End If

            Next

            sl3.Length = 0
            For q = 0 To sl.Count - 1

                sl3.AppendLine(CType(sl(q), String))

            Next

            'save the file
            '
            mod_Automation_Module.save_file(sl3.ToString, "10", mod_Automation_Module.filename)

        End If

' Reached either after the VmgrCommon update or directly from the dt_variants check above.
update_vmgr_configuration_file:

        '-----------------------------------------------------------------------------------------------------------------
        'if VmgrDxd.cfg exists then update it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrDxd.cfg"

        If IO.File.Exists(mod_Automation_Module.filename) Then

            sl = mod_Automation_Module.read_file("", mod_Automation_Module.filename)

            For q = 0 To sl.Count - 1

                If InStr(CType(sl(q), String), "Rpt_Logfiles_Dir", _
                        CompareMethod.Binary) > 0 Then

                    ' Dxd log files go to design_path Log Files\, which becomes "D:\\Job\\Log
                    ' Files\\" after escaping for design_path D:\Job\.
                    s3 = " ..String_Parm ""Rpt_Logfiles_Dir"" " & """" & _
                         mod_Automation_Module.design_path & "Log Files\"""

                    s3 = s3.Replace("\", "\\")

                    sl(q) = s3

                End If

            Next

            sl3.Length = 0
            For q = 0 To sl.Count - 1

                sl3.AppendLine(CType(sl(q), String))

            Next

            'save the file
            mod_Automation_Module.save_file(sl3.ToString, "11", mod_Automation_Module.filename)

        End If

        '-----------------------------------------------------------------------------------------------------------------
        'if VmgrExpPCB.cfg exists then update it
        '
        mod_Automation_Module.filename = mod_Automation_Module.design_path & "VmgrExpPCB.cfg"

        If IO.File.Exists(mod_Automation_Module.filename) Then

            sl = mod_Automation_Module.read_file("", mod_Automation_Module.filename)

            For q = 0 To sl.Count - 1

                If InStr(CType(sl(q), String), "Rpt_Logfiles_Dir", _
                              CompareMethod.Binary) > 0 Then

                    ' Same replacement as for VmgrDxd.cfg, but pointing at PCB\LogFiles\, a
                    ' different folder with no space in its name.
                    s3 = " ..String_Parm ""Rpt_Logfiles_Dir"" " & """" & _
                         mod_Automation_Module.design_path & "PCB\LogFiles\"""

                    s3 = s3.Replace("\", "\\")

                    sl(q) = s3

                End If

            Next

            sl3.Length = 0
            For q = 0 To sl.Count - 1

                sl3.AppendLine(CType(sl(q), String))

            Next

            'save the file
            mod_Automation_Module.save_file(sl3.ToString, "12", mod_Automation_Module.filename)

        End If

    End Sub

End Class
