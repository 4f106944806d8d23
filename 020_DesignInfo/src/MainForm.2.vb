#Region "Imports"
Imports System.IO
Imports System.Text
#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Setup Files Path and File Name Handling"
    ''' <summary>
    ''' This sets design_path and support_docs_path from whichever host is running, then reads the
    ''' setup file for the URL, the config file, the border property names, the variant column list
    ''' and the seed job path.
    ''' </summary>
    Sub setup_paths()

        Dim a_ As New ArrayList
        Dim i_ As Integer
        Dim sstr_ As String()
        Dim str_ As String
        Dim msg As String

        '' Handles determination and setting up paths for separate files for Top Level BOM and Design Info.
        '' Also reads setup file and sets up various other path and file names.

        '' The application can run from Standalone or from Vault. However, regardless of how you start Design Info, the operation is the same.
        '' App will fill-out all known information for either Standalone or Vault operation.
        '' App will handle files differently for Standalone or Vault operation (Standalone will read from a separate file, Vault will stick with Layout Doc \ Support Docs work area.

        '' Setup App name:
        app_name = Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
        app_name = app_name.Replace(".exe", "")

        If pcb_running Then
            '' This is a network (Vault) run.
            design_path = pcbdoc.FullName
            ' InStrRev gives the 1-based position of the last "\PCB", so Substring keeps
            ' everything before "PCB", including the backslash. For example,
            ' "C:\Jobs\Board1\PCB\b.pcb" finds 15 and keeps "C:\Jobs\Board1\". With no "\PCB" it
            ' returns 0 and design_path becomes empty.
            design_path = design_path.Substring(0, InStrRev(design_path, "\PCB", -1))

            Dim pcbdocpath As String = pcbdoc.Environment.ProjectFileFullName

            flow = ""
            ' flow is cleared first so a value from an earlier run cannot decide this. VM_load_Exp
            ' runs only for "DX" or an empty flow.
            get_flow(pcbdocpath)
            If flow = "DX" Then
                VM_load_Exp()
            End If
            If flow = "" Then
                VM_load_Exp()
            End If

            standalone_file = False

        ElseIf de_running Then
            '' This is a network (Vault) run.

            design_path = dedoc.FullName
            design_path = design_path.Substring(0, InStrRev(design_path, "\PCB", -1))

            standalone_file = False
            '' Note that we don't load EXACT in this case.
        ElseIf fab_running Then

            design_path = fabdoc.FullName
            design_path = design_path.Substring(0, InStrRev(design_path, "\PCB", -1))

            standalone_file = False
        ElseIf dxd_running Then
            ' The trailing backslash matches the other branches, whose paths end with "\" before
            ' "Support_Documents\" is appended.
            design_path = prj.GetProjectPath & "\"
            VM_load_dx()
            standalone_file = False
        End If

        If standalone_file = False Then
            support_docs_path = design_path & "Support_Documents\"

            If Not Directory.Exists(support_docs_path) Then
                str_ = "There is no Support_Documents directory in this design database. It will be created."
                MessageBox.Show(Me, str_, "No Support Documents Folder", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Creating the folder keeps GetFiles in find_design_info_file from failing on a
                ' missing directory.
                Directory.CreateDirectory(support_docs_path)
            End If
        End If

        '' Setup Setup file path...
        bin_path = Application.StartupPath & "\"
        setup_path = bin_path & "setup_files\"
        a_ = read_file("", setup_path & "Design_Info_Setup.txt")

        ' Only the first two tab fields are used. A repeated key keeps the last value.
        For i_ = 0 To a_.Count - 1
            If InStr(a_(i_), vbTab) > 0 Then
                sstr_ = Split(a_(i_), vbTab)
                If sstr_(0) = "design_info_template_url" Then
                    design_info_template_url = sstr_(1)
                End If
                If sstr_(0) = "dbc_config_file" Then
                    dbc_config_file = sstr_(1)
                End If
            End If
        Next

        border_prop_names.Clear()
        For i_ = 0 To a_.Count - 1
            If InStr(a_(i_), "<border_prop_names>") > 0 Then
                i_ = i_ + 1
                ' The closing tag must follow the opening one, or the index runs past the end of
                ' the list. Every line inside needs a tab, or sstr_(1) is out of range.
                While Not InStr(a_(i_), "</border_prop_names>") > 0
                    sstr_ = Split(a_(i_), vbTab)
                    border_prop_names.Add(sstr_(0), sstr_(1))
                    i_ = i_ + 1
                End While
            End If
        Next

        variant_datatable_list.Clear()
        For i_ = 0 To a_.Count - 1
            ' Here the tag must start the line, unlike the border block, which matches anywhere.
            ' The order of entries sets the column index used by read_version_1_design_info_file.
            If InStr(a_(i_), "<variant_datatable_list>") = 1 Then
                i_ = i_ + 1
                While InStr(a_(i_), "</variant_datatable_list>") <> 1
                    variant_datatable_list.Add(a_(i_))
                    i_ = i_ + 1
                End While
            End If
        Next

        '' Setup the path to any seed job file that will be used to create new jobs (DBC Config mostly...
        '' This will be used for AutoCAD jobs, Pads, OrCAD, etc. as part of the file generation process.
        seed_job_path = ""
        For i_ = 0 To a_.Count - 1
            sstr_ = Split(a_(i_), vbTab)
            If sstr_(0) = "seed_job_path" Then
                seed_job_path = sstr_(1)
            End If

        Next

        ' Both failures leave seed_job_path empty and carry on after the warning.
        If seed_job_path = "" Then
            msg = "The Seed Job path in the setup file is not correct.  Please check it and then restart Design Info." & vbCrLf & vbCrLf
            msg += "The setup file is: " & vbCrLf & vbCrLf
            msg += setup_path
            MessageBox.Show(Me, msg, "Invalid Seed Job Path", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            seed_job_path = ""
        ElseIf Not Directory.Exists(seed_job_path) Then
            msg = "The Seed Job path in the setup file is not correct.  Please check it and then restart Design Info." & vbCrLf & vbCrLf
            msg += "The setup file is: " & vbCrLf & vbCrLf
            msg += setup_path
            MessageBox.Show(Me, msg, "Invalid Seed Job Path", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            seed_job_path = ""
        End If


    End Sub

    ''' <summary>
    ''' This finds the one "...Design_Info.txt" record in Support_Documents and sets
    ''' design_info_path from it.
    ''' </summary>
    Sub find_design_info_file()
        '' There is one file per design.
        '' The file will be located in the Support_Documents folder and the name will end with Design_Info.txt
        Dim di_ As DirectoryInfo
        Dim fi_ As FileInfo
        Dim al_ As New ArrayList
        Dim sa_ As FileInfo()
        Dim str_ As String

        '' Look for ...Design_Info.txt file...
        If support_docs_path <> "" Then

            di_ = New DirectoryInfo(support_docs_path)

            '' Find all ...Design_Info.txt files and there should be EXACTLY one of them.
            sa_ = di_.GetFiles()
            al_.Clear()
            For Each fi_ In sa_
                ' This matches names that contain "Design_Info.txt" but are not exactly that name.
                ' The comparison is case-sensitive.
                If InStr(fi_.Name, "Design_Info.txt") <> 0 Then
                    If fi_.Name <> "Design_Info.txt" Then
                        al_.Add(fi_.FullName)
                    End If
                End If
            Next

            ' Exactly one match is required. More than one closes the form. None leaves
            ' design_info_path as it was.
            If al_.Count > 1 Then
                '' There is more than one file....
                str_ = "There is more than one ...Design_Info.txt file in the Support_Documents folder."
                str_ += vbCrLf & vbCrLf
                str_ += "Please delete whichever one is not needed."
                MessageBox.Show(Me, str_, "Too Many Design Info Files . . .", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
                Return
            ElseIf al_.Count = 0 Then
                '' No detected ...Design_Info.txt file so far.
                '' We get here at intial program starting.  At initial startup
                '' the Support_Documents folder may be empty because it's just a new job and the user needs to select a new Design Info file to use.  Or a new file can be automatically created from the App for a new job.
            Else
                '' File detected. Use it!
                design_info_path = al_(0)
                standalone_file = False
                new_file = False

            End If

        End If
    End Sub

    ''' <summary>
    ''' This reads the record and returns its lines with old key names renamed, obsolete lines
    ''' dropped and "assy_xref" lines added where needed.
    ''' </summary>
    Function fix_design_info() As List(Of String)
        Dim data As New ArrayList
        Dim sb As New StringBuilder
        Dim i As Integer
        Dim new_da_txt As New List(Of String)

        data.Clear()
        data = read_file("", design_info_path)

        If data.Count = 0 Then
            ' An empty file returns Nothing, and the caller stops loading.
            Return Nothing
        End If

        '' Fix old variable names in the file, especially those in the keep list...
        data.Remove("")
        For i = 0 To data.Count - 1
            '' Note that newer lines that are correct will not get read.
            '' Note lines that have _rev_from.
            '' Note that variables with "_rev" suffix will  be renamed to "_rev_to".

            '' Convert pcb_assy to top-level-bom...
            If InStr(data(i), "pcb_assy_") > 0 Then
                ' The renames run in order, and each one works on the line left by the one before.
                ' For example, "pcb_assy_material_rev_to<TAB>B" becomes "assy_material_rev_to",
                ' then "assy_material_rev", then "top_level_bom_rev<TAB>B".
                data(i) = data(i).ToString.Replace("pcb_assy_", "assy_")
            End If

            '' Convert smt_bom to component-bom...
            If InStr(data(i), "smt_bom_") > 0 Then
                data(i) = data(i).ToString.Replace("smt_bom_", "smt_")
            End If

            '' Convert old rev_to fields to rev (NOTE that we no longer keep old revision information around.
            If InStr(data(i), "rev_to") > 0 Then
                data(i) = data(i).ToString.Replace("rev_to", "rev")
            End If
            ' The trailing tab limits the match to the bare key, so a "_rev" key falls through to
            ' its own check below. Replace still acts on the whole line, value included.
            If InStr(data(i), "assy_material" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("assy_material", "top_level_bom")
            End If
            If InStr(data(i), "assy_material_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("assy_material_rev", "top_level_bom_rev")
            End If
            If InStr(data(i), "smt_material" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("smt_material", "component_bom")
            End If
            If InStr(data(i), "smt_material_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("smt_material_rev", "component_bom_rev")
            End If
            If InStr(data(i), "assy_dir" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("assy_dir", "assy_drawing")
            End If
            If InStr(data(i), "assy_dir_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("assy_dir_rev", "assy_drawing_rev")
            End If
            If InStr(data(i), "sch_dir" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("sch_dir", "sch_drawing")
            End If
            If InStr(data(i), "sch_dir_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("sch_dir_rev", "sch_drawing_rev")
            End If
            If InStr(data(i), "pcb_material" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("pcb_material", "pcb_pn")
            End If
            If InStr(data(i), "pcb_material_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("pcb_material_rev", "pcb_pn_rev")
            End If
            If InStr(data(i), "pcb_fab_dir" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("pcb_fab_dir", "pcb_fab_drawing")
            End If
            If InStr(data(i), "pcb_fab_dir_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("pcb_fab_dir_rev", "pcb_fab_drawing_rev")
            End If
            If InStr(data(i), "design_dir" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("design_dir", "design_files_zip")
            End If
            If InStr(data(i), "design_dir_rev" & vbTab) > 0 Then
                data(i) = data(i).ToString.Replace("design_dir_rev", "design_files_zip_rev")
            End If
        Next

        '' Remove lines we don't want to keep...
        For i = data.Count - 1 To 0 Step -1

            '' Don't keep things with "prev_" in them...
            If InStr(data(i), "prev_") > 0 Then
                data.RemoveAt(i)

            '' Don't keep things with "rev_from" in them...
            ElseIf InStr(data(i), "rev_from") > 0 Then
                data.RemoveAt(i)

            '' Don't keep things with "_version" in them...
            ElseIf InStr(data(i), "_version") > 0 Then
                data.RemoveAt(i)

            '' Don't keep things with EXACT in them...
            ElseIf InStr(data(i), "pdm_system") > 0 Then
                data.RemoveAt(i)
            End If

        Next

        ' This is set True when any line already holds "assy_xref". The insertion below runs only
        ' when no line does.
        Dim no_assy_xref As Boolean
        '' Fix-up blocks of data as necessary (old xml files to new tab-delimited lines or 
        For i = 0 To data.Count - 1
            If InStr(data(i), "assy_xref") > 0 Then
                no_assy_xref = True
            End If
        Next

        If Not no_assy_xref Then

            ''Insert assy_xref line where necessary...
            For i = 0 To data.Count - 1
                If InStr(data(i), "</Variant:") > 0 Then
                    ' The new "assy_xref" line, with an empty value, is prepended inside the same
                    ' list element with a CRLF. That element then holds two lines.
                    data(i) = "assy_xref" & vbTab & vbCrLf & data(i)
                End If
            Next
        End If

        For i = 0 To data.Count - 1
            new_da_txt.Add(data(i))
        Next

        Return new_da_txt
    End Function

#End Region

#Region "Design Info File Load and Save Handling"

    ''' <summary>
    ''' This loads the record in whichever of the three formats it holds into the variant grid, the
    ''' textboxes and the export-class buttons.
    ''' </summary>
    Sub read_design_info_file()

        Dim data As New ArrayList
        Dim ctrl As Control
        Dim grp_box As Control
        Dim da_txt As List(Of String)
        Dim str As String()
        Dim msg As String
        Dim i, j As Integer
        Dim new_variant_file As Boolean
        Dim pivot_version As Boolean
        Dim dc_ As DataColumn
        Dim dr_ As DataRow

        '' NOTE!!!  That the app no longer supports the loading of old Design Info formats correctly because it makes
        '' many fields disappear from the file and changes the content even though all old var names are allowed to
        '' stay in the file.  READ the fix_design_info() function for more info.

        If IO.File.Exists(design_info_path) Then

            ' Execution continues after open_a_file with whatever design_info_path then holds.
            If InStr(design_info_path, "Design_Info.txt") < 1 Then
                ''file was selected...
                msg = "That's not a valid Design Info file.  Please try again."
                MessageBox.Show(Me, msg, "Invalid File Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                open_a_file()
            End If

            da_txt = fix_design_info()
            If da_txt Is Nothing Then
                Return
            End If

            '' Find out if new variant file or old one...

            new_variant_file = False
            pivot_version = False

            For i = 0 To da_txt.Count - 1
                ' The tab keeps "pcb_pn_rev" lines from matching here. The check below has no tab
                ' and matches on prefix.
                If InStr(da_txt(i), "pcb_pn" & vbTab) = 1 Then
                    str = Split(da_txt(i), vbTab)
                    mod_Automation_Module.pcb_pn = str(1)
                End If
                If InStr(da_txt(i), "pcb_pn_rev") = 1 Then
                    str = Split(da_txt(i), vbTab)
                    mod_Automation_Module.pcb_pn_rev = str(1)
                End If
                ' <Variant_datatable> takes precedence over <Variants>. A file with neither is
                ' read as version 1.
                If InStr(da_txt(i), "<Variants>") > 0 Then
                    pivot_version = True
                End If
                If InStr(da_txt(i), "<Variant_datatable>") > 0 Then
                    new_variant_file = True
                End If
            Next

            If new_variant_file Then
                '' This will be a piviotable loaded from a file.  Note that the file is already conditioned to only have certain varnames.
                dt_variant_file_data = New DataTable

                For i = 0 To da_txt.Count - 1

                    If InStr(da_txt(i), "<Variant_datatable>") > 0 Then
                        i = i + 1
                        str = Split(da_txt(i), vbTab)
                        ' A 14-field row is cut to 9 fields: 0, 2, 3, 5, 6, 8, 10, 12 and an empty
                        ' one. The first line after the tag sets the column count. The While below
                        ' also adds that same line as a data row, and a later row with more fields
                        ' than columns fails on ItemArray.
                        If UBound(str) = 13 Then
                            str = {str(0), str(2), str(3), str(5), str(6), str(8), str(10), str(12), ""}
                        End If

                        For j = 0 To UBound(str)
                            dc_ = New DataColumn(j.ToString, GetType(String))
                            dt_variant_file_data.Columns.Add(dc_)
                        Next

                        '' Add the data into the table...
                        While InStr(da_txt(i), "</Variant_datatable>") <> 1

                            '' Note that line 13 is used for future purposes, so we ingore it as I write this...
                            str = Split(da_txt(i), vbTab)
                            If UBound(str) = 13 Then
                                str = {str(0), str(2), str(3), str(5), str(6), str(8), str(10), str(12), ""}
                            End If

                            dr_ = dt_variant_file_data.NewRow
                            dr_.ItemArray = str
                            dt_variant_file_data.Rows.Add(dr_)

                            i = i + 1
                        End While

                    End If

                Next

                '' Now, the datatable should have all the variant-date the file's supposed to have in it and
                '' it should be a prev. loaded datatable from a past instance where it was saved out to a file.
                dt_variants = pivot_table(dt_variant_file_data)

                dgv_variants.DataSource = dt_variants

                dgv_variants.Refresh()

                '' Read the rest of the data after this very inefficient, but easy to understand method...

                '' Get rid of extraneous fields here by purging them...
                dct_non_variant_data.Clear()
                For i = da_txt.Count - 1 To 0 Step -1

                    '' Don't keep things with "_rev_from" in them...
                    If InStr(da_txt(i), "_rev_from") > 0 Then
                        da_txt.RemoveAt(i)

                    ElseIf InStr(da_txt(i), "prev_") > 0 Then
                        da_txt.RemoveAt(i)

                    '' Don't keep things with "_version" in them...
                    ElseIf InStr(da_txt(i), "_version") > 0 Then
                        da_txt.RemoveAt(i)
                    End If
                Next

                For i = 0 To da_txt.Count - 1
                    If InStr(da_txt(i), "<non-variant data>") > 0 Then
                        i = i + 1
                        ' The closing tag must start a line. Older key names are mapped here as
                        ' well, including "pcb_dir", which the file-wide renames do not cover.
                        While Not InStr(da_txt(i), "</non-variant data>") = 1

                            str = Split(da_txt(i), vbTab)
                            If str(0) = "pcb_material" Then
                                str(0) = "pcb_pn"
                            End If
                            If str(0) = "pcb_dir" Then
                                str(0) = "pcb_fab_drawing"
                            End If
                            If str(0) = "design_dir" Then
                                str(0) = "design_files_zip"
                            End If
                            If str(0) = "pcb_material_rev" Then
                                str(0) = "pcb_pn_rev"
                            End If
                            If str(0) = "pcb_dir_rev" Then
                                str(0) = "pcb_fab_drawing_rev"
                            End If
                            If str(0) = "design_dir_rev" Then
                                str(0) = "design_files_zip_rev"
                            End If

                            ' A key repeated inside the block throws on Add.
                            dct_non_variant_data.Add(str(0), str(1))
                            i = i + 1
                        End While
                    End If
                Next
            ElseIf pivot_version Then
                '' Read in the pivot_data...
                read_version_2_design_info_file(da_txt)
            Else

                '' This is some version of Design Info that's not current.
                '' As such, setup a special case handling here!
                read_version_1_design_info_file(da_txt)

            End If


            '' Sort data into proper fields (populate textboxes with the data)...
            If dct_non_variant_data.Count = 0 Then
                Return
            End If

            ' Only textboxes placed directly in top-level group boxes are filled. Each textbox
            ' Name is used as the key, and a name missing from the dictionary throws on Item.
            For Each grp_box In Me.Controls
                If grp_box.GetType Is GetType(GroupBox) Then
                    For Each ctrl In grp_box.Controls
                        If ctrl.GetType Is GetType(TextBox) Then
                            ctrl.Text = dct_non_variant_data.Item(ctrl.Name)
                        End If
                    Next
                End If
            Next

            ' Any value other than "EAR" selects ITAR. A missing key leaves both buttons
            ' unchanged.
            If dct_non_variant_data.ContainsKey("itar_ear") Then
                If dct_non_variant_data("itar_ear") = "EAR" Then
                    rb_ear.Checked = True
                Else
                    rb_itar.Checked = True
                End If
            End If

            populate_variants_dictionary()
            ' Variant lists are built and compared only for database runs, not standalone files.
            If Not standalone_file Then
                populate_variant_lists()
                compare_design_and_design_info_variants()
            End If

            ' Save runs before fix_VmgrLdataGrid_file.
            If vmapp IsNot Nothing Then
                vmapp.Save()

                fix_VmgrLdataGrid_file()
            End If

        End If
    End Sub

    ''' <summary>
    ''' This builds a single-row variant table and fills the controls from a flat list of key and
    ''' value lines, then saves.
    ''' </summary>
    Sub read_version_1_design_info_file(ByVal data As List(Of String))

        '' This is some version of Design Info that's not current.
        '' As such, setup a special case handling here!

        Dim dct As New Dictionary(Of String, String)
        Dim i As Integer
        Dim row() As String
        Dim str As String
        Dim dt_row As DataRow
        Dim dt_column As DataColumn
        Dim ctrl As Control
        Dim grp_box As Control

        Debug.Print("in read_version_1_design_info_file")
        dct.Clear()
        For i = 0 To data.Count - 1

            ' A tab at position 1 would give an empty key, so it is skipped. A repeated key throws
            ' on Add.
            If InStr(data(i), vbTab) > 1 Then
                row = Split(data(i), vbTab)
                dct.Add(row(0), row(1))
            End If

        Next

        ' This throws when the file has no "top_level_bom" key, so a version-1 file must carry
        ' one.
        str = dct("top_level_bom")

        '' Load the variants into the dt_variant datatable. (Note, that it's not actually a datatable yet!)

        row = New String(13) {}
        For i = 0 To variant_datatable_list.Count - 1
            If dct.ContainsKey(variant_datatable_list(i)) Then
                row(i) = dct(variant_datatable_list(i))
            End If

        Next

        '' Convert the dt_variant dictionary into variant_datatable
        dt_variant_file_data = New DataTable
        For i = 0 To 13
            dt_column = New DataColumn(i.ToString, GetType(String))
            dt_variant_file_data.Columns.Add(dt_column)
        Next

        dt_row = dt_variant_file_data.NewRow
        dt_row.ItemArray = row
        dt_variant_file_data.Rows.Add(dt_row)

        '' Now, the datatable should have all the variant-date the file's supposed to have in it and
        '' it should be a prev. loaded datatable from a past instance where it was saved out to a file.
        dt_variants = pivot_table(dt_variant_file_data)

        dgv_variants.DataSource = dt_variants

        dgv_variants.Refresh()

        '' Sort data into proper fields (populate textboxes with the data)...

        For Each grp_box In Me.Controls
            If grp_box.GetType Is GetType(GroupBox) Then
                For Each ctrl In grp_box.Controls
                    If ctrl.GetType Is GetType(TextBox) Then
                        ' Unlike the current-format reader, this guards each name with
                        ' ContainsKey.
                        If dct.ContainsKey(ctrl.Name) Then
                            Debug.Print(ctrl.Name)
                            ctrl.Text = dct.Item(ctrl.Name)
                        End If
                    End If
                Next
            End If
        Next

        If dct.ContainsKey("itar_ear") Then
            If dct("itar_ear") = "EAR" Then
                rb_ear.Checked = True
            Else
                rb_itar.Checked = True
            End If
        End If

        ' Changes are scanned before save_data runs.
        scan_for_changes()

        save_data()

    End Sub

#End Region


End Class
