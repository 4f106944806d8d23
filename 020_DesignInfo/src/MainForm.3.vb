Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '=============================================================================
    '   READ VERSION TWO (2) OF DESIGN INFO FILE FORMAT
    '=============================================================================
    Sub read_version_2_design_info_file(ByVal data As List(Of String))

        Dim ctr As Integer
        Dim temp As String()
        Dim key As String
        Dim drv As KeyValuePair(Of String, Dictionary(Of String, String))
        Dim col As DataColumn
        Dim dr As DataRow
        Dim variant_name As String
        Dim dct_variant As New Dictionary(Of String, String)

        '   Initialize the variants dictionary
        variants.Clear()

        '   Go through the design_info file:
        For ctr = 0 To data.Count - 1
            If InStr(data(ctr), "<Variant:") = 1 Then     'if the row starts with the string "<Variant:", then this row is the start of this variants data.
                temp = Split(data(ctr), ":")
                ' Only the text between the first and second colon is kept, with ">" removed, so
                ' "<Variant:A1>" gives "A1".
                variant_name = temp(1).Replace(">", "")

                ' Skip the opening tag line. When the loop below ends, ctr sits on the closing tag
                ' line, and the For's Next steps past it.
                ctr += 1
                dct_variant = New Dictionary(Of String, String)

                ' Every "<Variant:" line needs a matching "</Variant:" line further down; this
                ' loop never checks data.Count, so a missing closing tag runs past the end of the
                ' list and throws.
                Do Until InStr(data(ctr), "</Variant:") > 0   'this is the end of this variants data moving on to the next variant name.
                    If InStr(data(ctr), vbTab) > 0 Then           'Each variant field is pair of values separated by a tab values. This checks if the row has a tab in it.
                        temp = Split(data(ctr), vbTab)            'if it has has a tab then it has two values in it.
                        ' Only the first two tab-separated values are kept. A key repeated inside
                        ' one variant makes Add throw.
                        dct_variant.Add(temp(0), temp(1))         'these are added to a dictionary
                    Else
                        ' A line with no tab becomes a key with an empty value. A blank line
                        ' becomes the key "", so a second blank line in the same variant throws on
                        ' the duplicate key.
                        dct_variant.Add(data(ctr), "")
                    End If
                    ctr += 1
                Loop
                ' Files written without an assy_xref field still get the key, so the lookups by
                ' field name below find it.
                If dct_variant.ContainsKey("assy_xref") = False Then
                    dct_variant.Add("assy_xref", "")
                End If

                ' If a variant name appears twice in the file, the later block replaces the
                ' earlier one.
                If variants.ContainsKey(variant_name) = False Then  'add the dictionary for this variant (the data) to the global variants collection (a dictionary of dictionaries)
                    variants.Add(variant_name, dct_variant)
                Else
                    variants(variant_name) = dct_variant
                End If

                dct_variant = Nothing
            End If
        Next

        '   Create dt_variant_file_data datatable:
        dt_variant_file_data = New DataTable

        ' Nine string columns named "0" to "8", one for each variant field in the order of the
        ' header written by save_data.
        For ctr = 0 To 8
            col = New DataColumn(ctr.ToString, GetType(System.String))
            dt_variant_file_data.Columns.Add(col)
        Next


        '   populate the dt_variant_file_data datatable with the variants dictionary: 
        For Each drv In variants
            dct_variant = drv.Value

            'temp array that is larger than the number of columns in dt_variant_file_data
            '   IMPORTANT:  This should be the same number of fields that is is written to the design_info^.txt file.
            ReDim temp(8)
            'populate the temp array with values from the variants collection (dictionary)
            '   get the data from the dictionary in the same order as the variant_data_table get populated.
            For ctr = 0 To 8
                ' Each variant must hold all nine keys listed in variant_datatable_list; a missing
                ' key throws KeyNotFoundException here, which is why assy_xref gets a default
                ' above.
                temp(ctr) = dct_variant(variant_datatable_list(ctr))
            Next

            dr = dt_variant_file_data.NewRow()
            dr.ItemArray = temp
            dt_variant_file_data.Rows.Add(dr)
            dt_variant_file_data.AcceptChanges()
        Next

        ' Debug.Print is compiled only into Debug builds, so this dump costs nothing in Release.
        Debug.Print(vbCrLf & vbCrLf & "check dt_variant_file_data is intact")
        For Each dr In dt_variant_file_data.Rows
            key = dr.ItemArray(0)
            For ctr = 1 To UBound(dr.ItemArray)
                key &= vbTab & dr.ItemArray(ctr)
            Next
            Debug.Print(key)
        Next

        '   Setup the dt_variants for the gridview dgv_variants and for writing the design_info_file later on
        '   This sub has been tested and works correctly as of 2/21/2013 
        dt_variants = pivot_table(dt_variant_file_data)

        '   Load the Variants GridView:
        dgv_variants.DataSource = dt_variants
        dgv_variants.Refresh()


        '8/20/2013
        '   Populate the form's fields with data from the iterated variant dictionary.
        ''''''''
        ' Load the form's fields with the data in the 'data' dictionary object
        ''''''''
        For Each drv In variants
            dct_variant = drv.Value

            'go through the objects in MainForm's 'Controls' collection
            For Each gb In Controls
                ' Only GroupBoxes placed directly on the form are searched. The exact-type test
                ' also skips controls derived from GroupBox or TextBox.
                If gb.GetType = GetType(GroupBox) Then
                    'go through each of the controls (objects) in the 'gb' (GroupBox) collection
                    '   Test each of them (t) to see if they're a textbox.
                    '       Is a textbox, then check dct_variant for the name of the textbox in the interated object (t.Name)
                    '       and set its value to t.Text
                    ''''''''''''''''''''''''''''''''
                    '   CAREFUL:    ALL of the text fields on the form must be in a GroupBx on the form.
                    ''''''''''''''''''''''''''''''''
                    For Each t In gb.Controls
                        If t.GetType = GetType(TextBox) Then
                            ' Every TextBox inside a GroupBox must have its Name as a key in the
                            ' variant dictionary, or this lookup throws.
                            t.Text = dct_variant(t.Name)
                        End If
                    Next
                End If
                'reference the data in the dictionary using this syntax: dictionary_name("key")
            Next
            If dct_variant.ContainsKey("itar_ear") Then
                ' Any value other than "EAR", including an empty one, selects ITAR. A missing
                ' itar_ear key leaves both radio buttons as they were.
                If dct_variant("itar_ear") = "EAR" Then
                    rb_ear.Checked = True
                Else
                    rb_itar.Checked = True
                End If
            End If

            ' Only the first variant the dictionary enumerates fills the text fields and radio
            ' buttons.
            Exit For    'Only populate the fields for one variant. 
        Next

        ''''''''

        scan_for_changes()
        ' The file is written back right after reading. save_data shows a warning and writes
        ' nothing when the PCB PN or its revision is empty.
        save_data()
    End Sub


    '=============================================================================
    '   SCAN FORM CONTROLS FOR VALUES AND SAVE DATA TO NON-VARIANT DICTIONARY.
    '   Input Data from GroupBoxes (No changes)
    '=============================================================================
    Sub scan_for_changes()
        'for each Textbox, compare it's text to the corresponding entry in the dictionary,
        'if different, then set new value in the dictionary.
        '   if there is no existing entry in dictionary, add it.
        For Each ctrl As Control In Me.Controls
            If ctrl.GetType = GetType(GroupBox) Then
                For Each t As Control In ctrl.Controls
                    If t.GetType = GetType(TextBox) Then
                        If dct_non_variant_data.ContainsKey(t.Name) Then        'entry in dictionary exists, check value.
                            If t.Text <> dct_non_variant_data(t.Name) Then      'value has changed
                                dct_non_variant_data(t.Name) = t.Text
                            End If
                        Else
                            dct_non_variant_data.Add(t.Name, t.Text)            'add entry to dictionary.
                        End If
                    End If
                Next
            End If
        Next

        ' When neither radio button is checked, this stores "ITAR".
        If dct_non_variant_data.ContainsKey("itar_ear") Then
            If rb_ear.Checked Then
                dct_non_variant_data("itar_ear") = "EAR"
            Else
                dct_non_variant_data("itar_ear") = "ITAR"
            End If
        Else
            If rb_ear.Checked Then
                dct_non_variant_data.Add("itar_ear", "EAR")
            Else
                dct_non_variant_data.Add("itar_ear", "ITAR")
            End If
        End If

    End Sub

    '=============================================================================
    '   OPEN A DESIGN_INFO FILE AND READ ITS DATA.
    '=============================================================================
    Sub open_a_file()

        If filename = "" Then
            dlg_open.Title = "Select a Design_Info.txt file: "
            dlg_open.FileName = "...Design_Info.txt"
            ' If the dialog is cancelled, design_info_path keeps its previous value and the file
            ' is still read from it.
            If dlg_open.ShowDialog() = Windows.Forms.DialogResult.OK Then
                design_info_path = dlg_open.FileName
            End If
        End If

        standalone_file = True
        read_design_info_file()
        scan_for_changes()

        lbl_status.Text = "File opened."
    End Sub

    '=============================================================================
    '   SAVE THE VARIANTS DATA IN THE FORM TO THE FILE BEING WORKED ON.
    '   Called by clicking the big save Greek letter button.
    '=============================================================================
    Function save_data() As Boolean
        Dim KVP As KeyValuePair(Of String, String)
        Dim sb As New System.Text.StringBuilder
        Dim dr As DataRow
        Dim output_file_data As String

        If pcb_pn.Text = "" Or pcb_pn_rev.Text = "" Then
            output_file_data = "Incomplete data.  PCB PN and Revision must be filled out."

            '   Display error message about missing data
            MessageBox.Show(Me, output_file_data, "Missing Data", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Form values must be collected into the dictionaries before the text is built, or the
        ' file gets the old values.
        scan_for_changes()
        populate_variants_dictionary()

        sb.AppendLine("<non-variant data>")
        For Each KVP In dct_non_variant_data
            sb.AppendLine(KVP.Key & vbTab & KVP.Value)
        Next
        sb.AppendLine("</non-variant data>")
        ' AppendLine(vbCrLf) writes two line breaks, leaving a blank line between the sections.
        sb.AppendLine(vbCrLf)

        ' These header lines start with an apostrophe and give the field order of each variant row
        ' below.
        sb.AppendLine(vbCrLf & "'Variant_datatable fields")
        sb.AppendLine("'       0            1                  2                  3                4           5              6        7         8")
        sb.AppendLine("'top_level_bom  top_level_bom_rev   component_bom   component_bom_rev   assy_dwg    assy_dwg_rev    sch_dwg sch_dwg_rev assy_xref" & vbCrLf)

        sb.AppendLine("<Variant_datatable>")
        ' If pivot_table returns Nothing, the variant section is written with no rows between its
        ' tags.
        dt_variant_file_data = pivot_table(dt_variants)       'create a flat version of the dt_variants data (dt_variants###)
        If dt_variant_file_data IsNot Nothing Then
            For Each dr In dt_variant_file_data.Rows
                output_file_data = dr.ItemArray(0)
                For ctr = 1 To UBound(dr.ItemArray)
                    output_file_data &= vbTab & dr.ItemArray(ctr)
                Next
                sb.AppendLine(output_file_data)
            Next
        End If
        sb.AppendLine("</Variant_datatable>")
        output_file_data = sb.ToString

        set_filename = 1            'this is the Main_Form's filename
        If standalone_file Then
            If new_file Then
                verify_save_data_location()
                save_file(output_file_data, _
                          "2. Save the Design Info file:", "")
                new_file = False
            Else
                save_file(output_file_data, "2", design_info_path)
            End If
        Else                            'coming from the main form
            If pcb_pn.Text = "" Or pcb_pn_rev.Text = "" Then
                Dim warning_msg As String = "You should at a minimum fill out the PCB Material Number and Rev To fields." & vbCrLf & vbCrLf & _
                                   "Data will not be saved."
                '   Display warning message 
                MessageBox.Show(Me, warning_msg, "Missing PCB Part Number & Revision", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Else
                ' The path is plain concatenation, so support_docs_path must end with a separator.
                ' For example, PN "12345" and rev "B" give support_docs_path &
                ' "12345_B_Design_Info.txt".
                design_info_path = support_docs_path & pcb_pn.Text & "_" & pcb_pn_rev.Text & "_Design_Info.txt"
            End If
            save_file(output_file_data, "3", design_info_path)
        End If
        fix_VmgrLdataGrid_file()

        lbl_status.Text = "Design Info file saved with current data"
        Return True
    End Function

    '=========================================================================
    '   SAVE ALL DATA - DRAWING CONFIGURATIONS AND DESIGN INFO.
    '=========================================================================
    Sub save_all_data()
        Dim KVP As KeyValuePair(Of String, String)
        Dim sb As New System.Text.StringBuilder
        Dim dr As DataRow
        Dim output_file_data As String

        If pcb_pn.Text = "" Or pcb_pn_rev.Text = "" Then
            output_file_data = "Incomplete data.  PCB PN and Revision must be filled out."

            '   Display error message about missing data
            MessageBox.Show(Me, output_file_data, "Missing Data", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        '   setup the design info file data
        populate_variants_dictionary()

        sb.AppendLine("<non-variant data>")
        Dim ctr As Integer
        For Each KVP In dct_non_variant_data
            sb.AppendLine(KVP.Key & vbTab & KVP.Value)
        Next
        sb.AppendLine("</non-variant data>")
        sb.AppendLine(vbCrLf)

        sb.AppendLine("<Variant_datatable>")
        dt_variant_file_data = pivot_table(dt_variants)       'create a flat version of the dt_variants data (dt_variants###)
        If dt_variant_file_data IsNot Nothing Then
            For Each dr In dt_variant_file_data.Rows
                output_file_data = dr.ItemArray(0)
                For ctr = 1 To UBound(dr.ItemArray)
                    output_file_data &= vbTab & dr.ItemArray(ctr)
                Next
                sb.AppendLine(output_file_data)
            Next
        End If
        sb.AppendLine("</Variant_datatable>")
        output_file_data = sb.ToString

        '===================================================================
        '   Save the Design_Info file
        '===================================================================
        set_filename = 1            'this is the Main_Form's filename
        ' A standalone file only saves the Design Info text. The drawing configuration steps below
        ' run only when coming from the main form.
        If standalone_file Then
            If new_file Then
                verify_save_data_location()
                save_file(output_file_data, _
                          "2. Save the Design Info file:", "")
                new_file = False
            Else
                save_file(output_file_data, "5", design_info_path)
            End If
            lbl_status.Text = "Design Info file saved with current data"
            Return
        Else                            'coming from the main form
            If pcb_pn.Text = "" Or pcb_pn_rev.Text = "" Then
                output_file_data = "You should at a minimum fill out the PCB Part Number and Revision fields." & vbCrLf & vbCrLf & _
                                   "Data will not be saved."
                '   Display warning message 
                MessageBox.Show(Me, output_file_data, "Missing PCB Part Number & Revision", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
        End If

        '===================================================================
        '   Save all Drawing configurations
        '===================================================================
        save_schematic_prop_values()
        save_drawing_editor_files()
        do_drawing_editor_setups()
        update_extended_print_configurations()
        setup_acad_assy_dxf()
        setup_variant_manager_configuration()
        fix_VmgrLdataGrid_file()
        lbl_status.Text = "All Design Info and design configuration data saved."
    End Sub

    '=============================================================================
    '   OPEN THE RESPECTIVE COVERSHEET WORD FILE AND DO REPLACEMENTS
    '=============================================================================
    Sub complete_coversheet()
        Dim destination_path As String
        Dim error_msg As String
        Dim wc As New Net.WebClient

        ' The cover sheet is built only after a successful save, and the file is re-read so the
        ' Word document gets the saved values.
        If save_data() Then
            read_design_info_file()
            destination_path = get_word_doc_save_path()
            '   Copy the cover sheet template file to the location
            Try
                '   if design_info_template_url is a URL then use WebClient.DownloadFile()
                wc.DownloadFile(design_info_template_url, destination_path)
            Catch ex As Exception
                ' If the download fails, the template location is treated as a local or network
                ' file path.
                Try
                    If IO.File.Exists(design_info_template_url) Then
                        Debug.Print("the design_info_template_url file exists")
                        ' File.Copy without overwrite throws if the destination already exists,
                        ' which lands in the message below. If the source path does not exist
                        ' either, nothing is copied and no message is shown.
                        IO.File.Copy(design_info_template_url, destination_path)
                    End If
                Catch ex2 As Exception
                    '   Display a messagebox error message for the error
                    error_msg = "There was some kind of error downloading the template file for the Cover Sheet." & _
                                "  Most likely the path or URL is not correct." & vbCrLf & vbCrLf
                    error_msg &= "The download source path is:" & vbCrLf & vbCrLf
                    error_msg &= design_info_template_url & vbCrLf & vbCrLf
                    error_msg &= "Check that out and try again." & vbCrLf & vbCrLf
                    error_msg &= "Also, verify the the file doesn't already exist and is open. If it's open, close it.  :)"
                    MessageBox.Show(Me, error_msg, "Problem with the Word Document", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try
            End Try

            Try
                do_the_word_file(destination_path)      'pass the path for the word doc as a parameter.
            Catch ex As System.Exception
                '   Display error message about MS Word failing to load
                MessageBox.Show(Me, "MS Word failed to load.", "Error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' The email goes out only after the Word step has finished without an exception.
            send_email_about_design_info_file()
        End If
    End Sub


End Class
