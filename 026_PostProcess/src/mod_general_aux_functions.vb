' Supplies the shared helpers of a post-processing tool for PCB design data: it builds the upload
' folder tree from design-info values, finds and parses support files in the Support_Documents
' folder, sorts array lists in natural alphanumeric order, creates and clears user layers in an
' open PCB document, pads and formats strings, looks up a person's name data through
' System.DirectoryServices, and zips the whole design after stopping the design tool processes.
' Most routines talk through shared variables rather than parameters, so call order matters.
' create_verify_directories sets design_info_data and the assy, fab, gerber and design paths that
' report_complete_file_list, Word2PDF and zip_entire_design read, which is why each of those calls
' it first. read_file hands back one shared list that its next call clears and refills, and
' load_close_window_name_list fills the list that close_pcb_windows walks.
Imports System.Data.OleDb
Imports System.Collections
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Text
Imports MGCPCB
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Automation
Imports System.DirectoryServices

Public Module mod_general_aux_functions

    ''' <summary>
    ''' For each entry of variants, takes its value as design_info_data and makes sure four folders
    ''' exist under upload_path: ASSY_DIR_, FAB_DIR_ (with a Gerber subfolder), SCH_DIR_ and
    ''' DESIGN_DIR_, each followed by a design-info value. design_info_data and the path variables
    ''' are overwritten on every pass, so after the loop they hold the last variant's values.
    ''' upload_path is joined without a separator, so it must already end in a backslash. Existing
    ''' folders are left alone, so repeated calls only create what is missing.
    ''' </summary>
    Sub create_verify_directories()

        '====================================================
        'fill in the path names for the upload, fab, and design
        'directories
        '====================================================
        Dim directory_name As String
        For Each kvp In variants

            design_info_data = kvp.Value
            Debug.Print(vbCrLf + vbCrLf + "Design Info Data:")
            Debug.Print("There are " + CStr(design_info_data.Count) + " items in design_info_data")
            For Each item In design_info_data
                Debug.Print(item.Key + vbTab + item.Value)

            Next
            directory_name = "ASSY_DIR_" & design_info_data.Item("assy_dir")
            assy_dir_path = upload_path & directory_name & "\"
            If Not Directory.Exists(upload_path & directory_name) Then Directory.CreateDirectory(upload_path & directory_name)

            directory_name = "FAB_DIR_" & design_info_data.Item("pcb_drawing")
            fab_dir_path = upload_path & directory_name & "\"
            If Not Directory.Exists(fab_dir_path) Then Directory.CreateDirectory(fab_dir_path)

            ' gerber_path is built from fab_dir_path, so it also ends in a backslash and lies
            ' inside the FAB_DIR_ folder.
            gerber_path = fab_dir_path & "Gerber\"
            If Not Directory.Exists(gerber_path) Then Directory.CreateDirectory(gerber_path)

            directory_name = "SCH_DIR_" & design_info_data.Item("sch_dir")
            If Not Directory.Exists(upload_path & directory_name) Then Directory.CreateDirectory(upload_path & directory_name)

            ' Unlike the other paths, design_dir_path ends without a backslash, which is why
            ' zip_entire_design inserts "\" before file names in that folder.
            design_dir_path = "DESIGN_DIR_" & design_info_data.Item("pcb_pn")
            design_dir_path = upload_path & design_dir_path
            If Not Directory.Exists(design_dir_path) Then Directory.CreateDirectory(design_dir_path)
        Next


    End Sub

    ''' <summary>
    ''' Returns the text in title case: trailing spaces are stripped, each space-separated word is
    ''' lowercased and its first character uppercased, and the words are joined back with single
    ''' spaces. Example: "hello WORLD  " becomes "Hello World". The text must contain at least one
    ''' non-space character and no leading or doubled spaces, since the code reads the last
    ''' character and the first character of every word.
    ''' </summary>
    Function adjust_case(ByVal tmp As String) As String

        '================================================================
        'Check the last character of the variable "tmp".
        'Make sure it's not a space.  If it is, remove it.
        'Do this until the last character is not a space.
        '================================================================
        Do While tmp.Substring(Len(tmp) - 1, 1) = " "
            ' Each pass drops one trailing space, so "ab   " takes three passes to become "ab".
            tmp = tmp.Substring(0, Len(tmp) - 1)
        Loop

        '================================================================
        'now split the variable out into separate words and
        'put all letters in lower case.
        '================================================================
        Dim list() As String
        list = Split(tmp, " ")
        Dim j As Integer
        Dim tmp_array() As Char

        For j = 0 To UBound(list)
            list(j) = LCase(list(j))

            'find the first letter in this word and make it uppercase
            tmp_array = list(j).ToCharArray()
            ' UCase on a Char returns the upper-case Char, so only the first letter changes; the
            ' rest was lowered on the line above.
            tmp_array(0) = UCase(tmp_array(0))
            list(j) = New String(tmp_array)
        Next j

        'create a string from the array
        tmp = Join(list, " ")
        'return the formatted string
        Return tmp
    End Function

    ''' <summary>
    ''' Shows a message when the control's text is not numeric; the text itself is left unchanged,
    ''' so the caller decides whether to clear it.
    ''' </summary>
    Sub verify_numeric_input(ByVal c As Control)

        '===========================================================
        'Given a Windows control, test to see if it is numeric
        'The "sender" variable is really useful in this case.
        'It basically passes the control that "sent" the message
        'to this routine.  You can use "sender" anywhere the original
        'control is passed to a function in the event handling portion
        'of a Visual Basic program.
        '===========================================================

        If c.Text = "." Then Exit Sub
        ' A lone "." and an empty box pass silently, so typing ".5" or clearing the field raises
        ' no message at the intermediate step.
        If c.Text = "" Then Exit Sub

        ' IsNumeric accepts text such as "1.5" or "-3"; for "12a" the message reads "12a is not a
        ' numeric value".
        If Not IsNumeric(c.Text) Then
            Dim s As String = c.Text + " is not a numeric value" + vbCrLf + vbCrLf
            s = s + "Please input a numeric value."
            MsgBox(s)
        End If
    End Sub

    ''' <summary>
    ''' Unlike verify_numeric_input, an empty string or a lone "." returns False here, since
    ''' IsNumeric rejects both.
    ''' </summary>
    Function verify_numeric_input_string(ByVal str As String) As Boolean

        '================================================================
        'Given a String, test to see if it is numeric
        '================================================================

        If Not IsNumeric(str) Then
            Return False
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Leaves the named user layer present and switched on in the active view: a missing layer is
    ''' added through the document's setup parameters, while an existing one is emptied by
    ''' clear_user_layer so old content is not mixed with new.
    ''' </summary>
    Public Sub CreateUserLayer(ByVal UserLayerName As String, ByVal doc As Document)
        If doc.FindUserLayer(UserLayerName) Is Nothing Then
            doc.SetupParameter.PutUserLayer(UserLayerName)
        Else
            clear_user_layer(UserLayerName, doc)
        End If
        ' The display switch runs in both branches, so a layer hidden earlier is shown again.
        doc.ActiveView.DisplayControl.UserLayer(UserLayerName) = True
    End Sub

    ''' <summary>
    ''' Graphics and texts on the named layer are selected by layer name and deleted as two whole
    ''' collections; dimensions are then checked one by one against UserLayerName.
    ''' </summary>
    Sub clear_user_layer(ByVal userlayername As String, ByVal doc As Document)

        '================================================================
        'Given a user layer name and a pcb document, delete all of the 
        'user layer items from that user layer
        '================================================================
        Dim ugs As UserLayerGfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, userlayername)
        Dim uts As UserLayerTexts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectAll, userlayername)

        ' The transaction is opened on pcbdoc with DRC off; if TransactionStart returns False the
        ' graphics and texts stay, while the dimension loop below still runs outside any
        ' transaction.
        If pcbdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            ugs.Delete()
            uts.Delete()
            pcbdoc.TransactionEnd()
        End If

        '==========================================================
        'The above code doesn't work for dimensions on a user layer
        'You have to loop through them.
        '==========================================================
        Dim dims As Dimensions
        Dim dim1 As Dimension

        dims = doc.Dimensions(EPcbSelectionType.epcbSelectAll)
        ' Every dimension in the document is visited, and only those whose UserLayerName equals
        ' the given name are deleted; dimensions on other layers are kept.
        For Each dim1 In dims
            If dim1.UserLayerName = userlayername Then
                dim1.Delete()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes only dimensions on the named layer and leaves the graphics and text on that layer in
    ''' place.
    ''' </summary>
    Sub clear_dimensions_from_userlayer(ByVal userlayername As String, ByVal doc As Document)

        '==========================================================
        'The clear_user_layer routine doesn't work for dimensions on a user layer
        'You have to loop through them.
        '==========================================================
        Dim dims As Dimensions
        Dim dim1 As Dimension

        dims = doc.Dimensions(EPcbSelectionType.epcbSelectAll)
        For Each dim1 In dims
            If dim1.UserLayerName = userlayername Then
                dim1.Delete()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes every user layer whose name equals ul_name; when none matches, nothing happens.
    ''' </summary>
    Sub delete_user_layer(ByVal ul_name As String, ByVal doc As Document)

        '================================================================
        'Given a user layer name and a pcbdocument, delete 
        'that user layer if it exists.
        '================================================================
        Dim uls As UserLayers = doc.UserLayers
        Dim ul As UserLayer

        For Each ul In uls
            If ul.Name = ul_name Then
                ul.Delete()
            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes tmp to filename, replacing any existing file, and returns True only when the write
    ''' completes. An empty filename opens the main form's save dialog first. Every failure path
    ''' (dialog cancelled, old file cannot be deleted, folder missing) shows a message and returns
    ''' False, the last two by leaving the function without setting a return value. A successful
    ''' write also resets the shared set_filename variable to 0.
    ''' </summary>
    Public Function save_file(ByVal tmp As String, ByVal title As String, ByVal filename As String) As Boolean

        '================================================================
        'This routine saves a text file given a filename.
        'If filename is the empty string, it prompts to set the filename.
        'Title is the title on the dialog.
        'It returns True if the file was saved successfully
        '================================================================
        If filename = "" Then

            With MainForm.dlg_save
                .Title = title
                .Filter = "All files (*.*)|*.*"
                ' Cancelling leaves filename empty, which the next check turns into a False
                ' return.
                If .ShowDialog() = DialogResult.OK Then filename = .FileName
            End With
        End If

        '====================================================================
        'Now check to see if the user actually set a filename.  He may have
        'clicked the cancel button.
        '====================================================================
        If filename = "" Then
            MsgBox("You have not set a file name.  Cancelling.")
            Return False
        End If

        '========================================================================
        'Check to see if the file exists, and if so, delete it.
        '========================================================================
        Try
            ' Deleting first means a locked file is reported with its own message before any write
            ' is attempted.
            If File.Exists(filename) Then File.Delete(filename)
        Catch ex As Exception
            MsgBox("The file " + vbCrLf + vbCrLf + filename + vbCrLf + vbCrLf + "could not be deleted.  It may be open in another program.")
            Exit Function
        End Try

        '========================================================================
        'This code checks to see if the path for the file is a valid path.
        '========================================================================
        Dim s As String = filename.Substring(0, InStrRev(filename, "\"))
        ' s keeps the text up to and including the last backslash, for example "D:\out\" from
        ' "D:\out\report.txt". A filename with no backslash gives an empty s, which
        ' Directory.Exists rejects, so such names are refused.
        If Not Directory.Exists(s) Then 'if path is not valid...
            s = s & " is not a valid path.  Something may be wrong with the Design file structure."
            MsgBox(s)
        Else
            '========================================================================
            'Write the file
            '========================================================================
            Using sw As StreamWriter = New StreamWriter(filename, False)
                sw.Write(tmp)
                sw.Close()
            End Using

            set_filename = 0

            Return True
        End If

    End Function

    ''' <summary>
    ''' Sets the shared filename to the one file in support_docs_path whose name contains
    ''' "Design_Info.txt" but is not exactly that name, such as "ABC_Design_Info.txt". If there are
    ''' none or several, it explains the problem and closes the main form, leaving filename
    ''' unchanged. An empty support_docs_path makes it return at once.
    ''' </summary>
    Sub find_design_info_file()
        '===================================================
        'look for the ...Design_Info.txt file
        'in the Support_Documents directory.
        '===================================================
        If support_docs_path = "" Then Exit Sub

        '============================================================
        'find out if there are possible multiple ...Design_Info.txt
        'files in the Support_Documents folder
        '=============================================================

        Dim directory1 As New DirectoryInfo(support_docs_path)
        Dim files As FileInfo()
        Dim f As FileInfo
        Dim ff As New ArrayList

        files = directory1.GetFiles()
        ff.Clear()

        For Each f In files
            ' A bare "Design_Info.txt" is skipped, so only prefixed files count toward the
            ' one-file rule.
            If InStr(f.Name, "Design_Info.txt") <> 0 Then
                If f.Name <> "Design_Info.txt" Then ff.Add(f.FullName)
            End If
        Next

        Dim msg As String

        ' MainForm.Close does not end this routine; it falls through to the end with filename
        ' unchanged.
        If ff.Count > 1 Then 'if more than one, get rid of all but one....
            msg = "There is more than one ...Design_Info.txt file in the Support_Documents folder."
            msg = msg + vbCrLf + vbCrLf
            msg = msg + "Please delete whichever one is not needed."
            MsgBox(msg)
            MainForm.Close()
        ElseIf ff.Count = 0 Then 'if there is none....
            msg = "There is no Design Info file in this database." + vbCrLf + vbCrLf
            msg = msg + "The Design Info file is normally stored in the Support_Documents folder in the design. "
            msg = msg + vbCrLf + vbCrLf
            msg = msg + "You can use the Design Info tool in DxDesigner, Expedition, or Fablink to create the file. "
            msg = msg + "Fill out the form and hit the Save button, and the file will be created." + vbCrLf + vbCrLf
            msg = msg + "(Note that you must have at least one of the design tools open and run the Design Info tool from within it for the file to be stored in the correct location in the database.)" + vbCrLf + vbCrLf
            msg = msg + "Then restart the Post Process tool and it should work fine."
            MsgBox(msg)
            MainForm.Close()

        Else
            ' ff(0) holds a FileInfo.FullName, so filename is a full path usable without
            ' support_docs_path.
            filename = ff(0)
        End If

    End Sub

    ''' <summary>
    ''' Makes sure the Support_Documents folder holds panel_setup_worksheet.txt. When it is present,
    ''' panel_setup_worksheet_path points at it; when absent, the template in setup_path is copied
    ''' in, but panel_setup_worksheet_path keeps naming the template rather than the copy. If the
    ''' template is missing too, a message is shown and the path names a file that does not exist.
    ''' </summary>
    Sub find_panel_setup_worksheet_file()
        '===================================================
        'look for the panel_setup_worksheet.txt file.
        '===================================================
        If support_docs_path = "" Then Exit Sub

        '============================================================
        'find out if there are possible multiple panel_setup_worksheet.txt
        'files in the Support_Documents folder.  If there is none,
        'copy it from the executable's source directory.
        '=============================================================

        Dim directory1 As New DirectoryInfo(support_docs_path)
        Dim files As FileInfo()
        Dim f As FileInfo
        Dim ff As New ArrayList

        files = directory1.GetFiles()
        ff.Clear()

        For Each f In files
            ' The name is compared exactly, so prefixed variants of the file are not counted.
            If f.Name = "panel_setup_worksheet.txt" Then
                ff.Add(f.FullName)
            End If
        Next

        Dim msg As String

        If ff.Count > 1 Then 'if more than one, get rid of all but one....
            msg = "There is more than one ...panel_setup_worksheet.txt file in the Support_Documents folder."
            msg = msg + vbCrLf + vbCrLf
            msg = msg + "Please delete whichever one is not needed."
            MsgBox(msg)
            MainForm.Close()
        ElseIf ff.Count = 0 Then 'if there is none....

            ' support_docs_path must end with a separator, since the copy target is built by
            ' direct concatenation.
            panel_setup_worksheet_path = setup_path & "panel_setup_worksheet.txt"
            If File.Exists(panel_setup_worksheet_path) Then
                ' File.Copy runs without overwrite; it is reached only when no copy was found, so
                ' the target name is free.
                File.Copy(panel_setup_worksheet_path, support_docs_path & "panel_setup_worksheet.txt")
            Else
                msg = "The panel_setup_worksheet.txt file is missing from the executable's source directory." + vbCrLf + vbCrLf
                msg = msg + "It will have to be replaced before you can continue with this script."
                MsgBox(msg)
            End If

        Else
            panel_setup_worksheet_path = ff(0)
        End If

    End Sub

    ''' <summary>
    ''' Ensures a panel_setup_form.txt copy exists in Support_Documents and, with mode 0, parses it
    ''' into the shared panel_setup_form dictionary, panel_setup_file_header and panel_setup_unit,
    ''' then calls the unit conversion if the file's unit differs from the fab document's. mode 1
    ''' stops after the existence checks. Any other mode skips the parsing but still reaches the
    ''' unit comparison and the debug print.
    ''' </summary>
    Sub find_panel_setup_form_file(ByVal mode As Integer)

        '===================================================
        'look for the panel_setup_form.txt file.
        'The copy in the executable's source directory is
        'copied to the Support_Documents directory.
        '===================================================
        '================================================================
        'Mode determines whether you first read the data from the file (mode = 0)
        'or just use the info in the dictionary (mode = 1)
        '================================================================

        If support_docs_path = "" Then Exit Sub

        '============================================================
        'find the panel_setup_form.txt files in the Support_Documents folder
        '=============================================================

        Dim directory1 As New DirectoryInfo(support_docs_path)
        Dim files As FileInfo()
        Dim f As FileInfo
        Dim ff As New ArrayList
        Dim d As New ArrayList

        files = directory1.GetFiles()
        ff.Clear()

        For Each f In files
            If f.Name = "panel_setup_form.txt" Then
                ff.Add(f.FullName)
            End If
        Next

        ' The template in setup_path is copied only when Support_Documents has no copy yet, so
        ' edits made to an existing copy are kept.
        panel_setup_file_path = setup_path & "panel_setup_form.txt"
        If File.Exists(panel_setup_file_path) Then
            If ff.Count = 0 Then File.Copy(panel_setup_file_path, support_docs_path & "panel_setup_form.txt", True)
            ' The path points at the Support_Documents copy only when the template exists;
            ' otherwise it still names the missing template and the check below reports it.
            panel_setup_file_path = support_docs_path & "panel_setup_form.txt"
        Else
            Dim msg As String = "The panel_setup_form.txt file is missing from the executable's source directory." + vbCrLf + vbCrLf
            msg = msg + "It will have to be replaced before you can continue with this script."
            MsgBox(msg)
        End If

        Debug.Print("------------------------------------------------------------------------")
        Debug.Print("filename of the panel_setup_form.txt file is " + panel_setup_file_path)

        If File.Exists(panel_setup_file_path) Then
        Else
            MsgBox("The panel setup file is missing or corrupt.  The filename is " + vbCrLf + vbCrLf + panel_setup_file_path)
        End If

        ' Mode 1 returns before the unit check, so panel_setup_unit and panel_setup_form keep
        ' whatever an earlier mode-0 call left.
        If mode = 1 Then Exit Sub

        '=================================================
        'start putting data into the dictionary
        '=================================================
        If mode = 0 Then
            Debug.Print("mode = 0 in mod_general_aux_functions/find_panel_setup_form_file")

            ' The loop rereads the file until it has at least 18 lines and a "<parameters>" line;
            ' each failed check overwrites the copy with the template from setup_path before the
            ' next pass.
            Do
                ' d is the shared list returned by read_file, so the removals below change that
                ' list. ArrayList.Remove drops only the first matching entry, so at most one empty
                ' line and one single-space line are removed.
                d = read_file(panel_setup_file_path)

                'remove blank lines if any
                d.Remove("")
                d.Remove(" ")

                ' Eighteen lines is the minimum accepted; a shorter file is treated as truncated
                ' and replaced by the template, which overwrites any edits in it.
                If d.Count < 18 Then 'make sure file isn't truncated or corrupt
                    File.Copy(setup_path & "panel_setup_form.txt", support_docs_path & "panel_setup_form.txt", True)
                Else

                    Dim found_end As Boolean = False
                    panel_setup_file_header = ""

                    ' The header collects every line before "<parameters>", each preceded by a
                    ' line break, so it starts with vbCrLf. Example: lines "title X",
                    ' "panel_setup_unit<tab>1", "<parameters>" give vbCrLf & "title X" & vbCrLf &
                    ' "panel_setup_unit<tab>" & the fab document's unit as an integer.
                    For i As Integer = 0 To d.Count - 1
                        If d(i) = "<parameters>" Then
                            found_end = True
                            Exit For
                        End If

                        If InStr(d.Item(i), "panel_setup_unit" & vbTab) <= 0 Then
                            panel_setup_file_header = panel_setup_file_header + vbCrLf & d(i)
                        Else
                            ' The unit line is rewritten with the fab document's current unit
                            ' instead of the value in the file, so a header written back records
                            ' the unit the design is in.
                            panel_setup_file_header += vbCrLf + "panel_setup_unit" + vbTab & CInt(fabdoc.CurrentUnit)

                        End If


                    Next

                    'after this routine, panel_setup_form is a dictionary of 
                    'keys and values
                    If found_end Then Exit Do 'unless it is corrupted

                    ' Reached when the file had enough lines but no "<parameters>" line; the
                    ' template replaces it and the Do loop reads again.
                    File.Copy(setup_path & "panel_setup_form.txt", support_docs_path & "panel_setup_form.txt", True)
                End If
            Loop

            Dim parts() As String

            ' Second pass: the block between "<parameters>" and "</parameters>" becomes key/value
            ' pairs, and any line containing "panel_setup_unit" sets panel_setup_unit.
            For i As Integer = 0 To d.Count - 1
                'process the data in the panel_setup_form dictionary
                If d(i) = "<parameters>" Then

                    ' The dictionary is emptied when the block starts, so values from an earlier
                    ' call are not kept.
                    panel_setup_form.Clear()

                    Do
                        ' The inner loop advances i itself; since a For counter changed in the
                        ' body carries over, the outer loop goes on from the "</parameters>" line
                        ' instead of rereading the block.
                        If InStr(d(i), "</parameters>") > 0 Then Exit Do

                        ' Only the first two fields are used: "board_width<tab>10.5" adds key
                        ' "board_width" with value "10.5", and anything after a second tab is
                        ' dropped. Lines with neither a tab nor a space, such as "<parameters>"
                        ' itself, add nothing.
                        If InStr(d(i), vbTab) > 0 Then
                            parts = Split(d(i), vbTab)
                            panel_setup_form.Add(parts(0), parts(1))
                        End If

                        If InStr(d(i), " ") > 0 Then
                            parts = Split(d(i), " ")
                            panel_setup_form.Add(parts(0), parts(1))
                        End If
                        i = i + 1
                    Loop

                End If
                '==========================================================================
                'read the <<panel_setup_unit>> tag
                '==========================================================================

                If InStr(d(i), "panel_setup_unit") > 0 Then
                    ' When the line holds both separators, the tab split runs last and wins;
                    ' parts(1) is the text after the first separator.
                    If InStr(d(i), " ") > 0 Then
                        parts = Split(d(i), " ")
                    End If

                    If InStr(d(i), vbTab) > 0 Then
                        parts = Split(d(i), vbTab)
                    End If

                    ' The stored unit comes from the file itself, not from the rewritten header,
                    ' so the comparison below can detect a file saved in another unit.
                    panel_setup_unit = parts(1)

                End If

            Next

        End If

        ' The unit text is compared with the fab document's CurrentUnit; on a mismatch
        ' convert_setup_units_to_design_units is called.
        If panel_setup_unit <> fabdoc.CurrentUnit Then convert_setup_units_to_design_units()
        '=====================================================================================================
        'print what's in the dictionary....
        '=====================================================================================================
        Debug.Print(vbCrLf + "In find_panel_setup_form, panel_setup_form data:")
        For Each kvp In panel_setup_form
            Debug.Print(kvp.Key + vbTab + kvp.Value)
        Next
        Debug.Print("done with find_panel_setup_form")

    End Sub

    ''' <summary>
    ''' Lists, per upload folder, the file names expected there, built from design_info_data, then
    ''' copies the list to the clipboard and shows it in frm_report_upload_files.
    ''' create_verify_directories runs first so design_info_data holds a variant and the folders
    ''' exist.
    ''' </summary>
    Sub report_complete_file_list()
        create_verify_directories()
        '=============================================================
        'Given the design_info_data, report what files and directories 
        'should exist
        '=============================================================

        Dim s As New System.Text.StringBuilder
        s.Length = 0
        s.AppendLine("ASSY DIR " & design_info_data.Item("assy_dir"))
        s.AppendLine(vbTab & design_info_data.Item("assy_material") + "_" + design_info_data.Item("assy_material_rev") + "_GENCAD.CAD")
        ' The tgz name is lowercased as a whole while the CAD name keeps the case of the data:
        ' material "M1" at rev "A" gives "M1_A_GENCAD.CAD" but "m1_a_odb_panel.tgz".
        s.AppendLine(vbTab + LCase(design_info_data.Item("assy_material") + "_" + design_info_data.Item("assy_material_rev") + "_odb_panel.tgz"))
        s.AppendLine(vbTab & design_info_data.Item("assy_dir") + "_" + design_info_data.Item("assy_dir_rev") + "_ASSY_DWG.PDF")
        s.AppendLine(vbCrLf)

        s.AppendLine("DESIGN DIR " + design_info_data.Item("design_dir"))
        s.AppendLine(vbTab & design_info_data.Item("pcb_material") + "_" + design_info_data.Item("pcb_material_rev") + ".DWG")
        Dim stmp As String = parse_sch_dir()
        ' The design-files archive name uses parse_sch_dir, so sch_dir "S00123" contributes "123"
        ' here.
        s.AppendLine(vbTab & design_info_data.Item("pcb_material") + "_" + design_info_data.Item("pcb_material_rev") + "_" + stmp + "_" + design_info_data.Item("sch_dir_rev") + "_DESIGN_FILES.ZIP")
        s.AppendLine(vbCrLf)

        s.AppendLine("FAB DIR " + design_info_data.Item("pcb_dir"))
        s.AppendLine(vbTab + matrev + "_GERBER.PDF")
        s.AppendLine(vbTab + matrev + "_FABRICATION_FILES_" + design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_VER_" + design_info_data.Item("pcb_dir_version") + ".ZIP")
        s.AppendLine(vbTab + design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_FAB_DWG.PDF")
        s.AppendLine(vbTab + design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.PDF")
        s.AppendLine(vbCrLf)

        s.AppendLine("SCH DIR " + design_info_data.Item("sch_dir"))
        s.AppendLine(vbTab + design_info_data.Item("sch_dir") + "_" + design_info_data.Item("sch_dir_rev") + "_SCH_DWG.PDF")
        Clipboard.SetText(s.ToString)
        frm_report_upload_files.txt_file_list_output.Text = s.ToString

    End Sub

    ''' <summary>
    ''' Sorts alist in place between indexes first and last with a Hoare-style quicksort on the
    ''' middle element, ordering by compare_strings so "R9" comes before "R10". dir 1 sorts
    ''' ascending; dir 0 skips the ascending block and sorts descending. The returned list is the
    ''' same object passed in. For a whole list pass 0 and Count - 1; lists with fewer than two
    ''' items come back untouched.
    ''' </summary>
    Public Function quicksort_arrlist_alphanumeric(ByVal alist As ArrayList, ByVal first As Long, _
              ByVal last As Long, ByVal dir As Integer) As ArrayList
        ' DoEvents at every recursive call keeps the form responsive during long sorts, and also
        ' lets other UI events run mid-sort.
        System.Windows.Forms.Application.DoEvents()
        Dim tmp As String
        If alist.Count <= 1 Then Return alist

        Dim lower_bound, upper_bound As Long
        Dim i As Integer
        lower_bound = first
        upper_bound = last

        ' The pivot is the middle element's value, copied into comparison, so swaps that move that
        ' element do not change what is compared against. Example: first 0 and last 5 give i =
        ' Int(2.5) = 2.
        i = Int((first + last) / 2)
        Dim comparison As String = alist(i)


        If dir = 0 Then 'sort up and down (ignore index)

        Else 'sort up
            Do
                ' compare_strings with "down" returns False only when the left string sorts
                ' strictly before the pivot, so this scan stops at the first item not below it.
                ' The next scan, with "up", stops at the first item identical to the pivot or
                ' sorting before it.
                Do While Not compare_strings(alist(lower_bound), comparison, "down")
                    lower_bound = lower_bound + 1
                Loop

                Do While compare_strings(alist(upper_bound), comparison, "up")
                    upper_bound = upper_bound - 1
                Loop

                If lower_bound <= upper_bound Then

                    tmp = alist(lower_bound)
                    alist(lower_bound) = alist(upper_bound)
                    alist(upper_bound) = tmp

                    lower_bound = lower_bound + 1
                    upper_bound = upper_bound - 1

                End If

            Loop While lower_bound <= upper_bound

            ' Recursion covers first..upper_bound and lower_bound..last; a side holding a single
            ' element is not recursed into.
            If first < upper_bound Then quicksort_arrlist_alphanumeric(alist, first, upper_bound, dir)
            If lower_bound < last Then quicksort_arrlist_alphanumeric(alist, lower_bound, last, dir)

            ' Returning here keeps an ascending sort from falling into the descending block below.
            If dir = 1 Then Return alist
        End If

        'sort down
        Do
            ' The descending scans mirror the ascending ones: the left scan passes items that sort
            ' after the pivot, the right scan passes items that sort before it.
            Do While compare_strings(alist(lower_bound), comparison, "up")
                lower_bound = lower_bound + 1
            Loop

            Do While Not compare_strings(alist(upper_bound), comparison, "down")
                upper_bound = upper_bound - 1
            Loop

            If lower_bound <= upper_bound Then

                tmp = alist(lower_bound)
                alist(lower_bound) = alist(upper_bound)
                alist(upper_bound) = tmp

                lower_bound = lower_bound + 1
                upper_bound = upper_bound - 1

            End If

        Loop While lower_bound <= upper_bound

        If first < upper_bound Then quicksort_arrlist_alphanumeric(alist, first, upper_bound, dir)
        If lower_bound < last Then quicksort_arrlist_alphanumeric(alist, lower_bound, last, dir)

        Return alist
    End Function

    ''' <summary>
    ''' Same quicksort as quicksort_arrlist_alphanumeric, but each item is an array, the key is
    ''' element idx of that array, and whole rows are swapped. Example with idx 0 and dir 1: rows
    ''' ("R10","x") and ("R9","y") end as the R9 row, then the R10 row. Unlike the list version, it
    ''' does not call DoEvents.
    ''' </summary>
    Public Sub quicksort_arrlist_of_arrays_alphanumeric(ByVal alist As ArrayList, _
              ByVal idx As Integer, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)

        ' Lists with fewer than two rows return at once; otherwise first and last must be valid
        ' indexes.
        If alist.Count <= 1 Then Exit Sub

        Dim lower_bound, upper_bound As Long
        Dim i As Integer
        lower_bound = first
        upper_bound = last

        i = Int((first + last) / 2)
        ' The key is read as a String, so element idx of each row must convert to text for
        ' compare_strings.
        Dim comparison As String = alist(i)(idx)

        Dim tmp() As Object

        If dir = 0 Then 'sort up and down (ignore index)

        Else 'sort up

            Do
                Do While Not compare_strings(alist(lower_bound)(idx), comparison, "down")
                    lower_bound = lower_bound + 1
                Loop

                Do While compare_strings(alist(upper_bound)(idx), comparison, "up")
                    upper_bound = upper_bound - 1
                Loop

                If lower_bound <= upper_bound Then

                    tmp = alist(lower_bound)
                    alist(lower_bound) = alist(upper_bound)
                    alist(upper_bound) = tmp

                    lower_bound = lower_bound + 1
                    upper_bound = upper_bound - 1

                End If

            Loop While lower_bound <= upper_bound

            If first < upper_bound Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, upper_bound, dir)
            If lower_bound < last Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, lower_bound, last, dir)

            If dir = 1 Then Exit Sub
        End If

        'sort down
        Do
            Do While compare_strings(alist(lower_bound)(idx), comparison, "up")
                lower_bound = lower_bound + 1
            Loop

            Do While Not compare_strings(alist(upper_bound)(idx), comparison, "down")
                upper_bound = upper_bound - 1
            Loop

            If lower_bound <= upper_bound Then

                tmp = alist(lower_bound)
                alist(lower_bound) = alist(upper_bound)
                alist(upper_bound) = tmp

                lower_bound = lower_bound + 1
                upper_bound = upper_bound - 1

            End If

        Loop While lower_bound <= upper_bound

        If first < upper_bound Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, upper_bound, dir)
        If lower_bound < last Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, lower_bound, last, dir)

    End Sub


    ''' <summary>
    ''' Decides natural ordering: returns False when s1 sorts strictly before s2, True otherwise.
    ''' Identical strings give False for "up" and True for any other up_down value, which lets the
    ''' quicksort scans stop on the pivot in both directions. Spaces are removed before comparing,
    ''' and runs of digits compare as numbers.
    ''' </summary>
    Public Function compare_strings(ByVal s1 As String, ByVal s2 As String, ByVal up_down As String) As Boolean

        Dim expr As Regex = New Regex("regularexpression")
        '================================================================
        'return False if s1 sorts before s2, otherwise True.
        'If s1 and s2 are the same, return False for "up" and True otherwise.
        '================================================================
        If s1 = s2 Then
            If up_down = "up" Then
                Return False
            Else : Return True
            End If

        Else

            'remove spaces below.
            s1 = s1.Replace(" ", "")
            ' After removing spaces, "A 1" and "A1" compare equal piece by piece; the loop then
            ' ends without a decision and True is returned for both orders.
            s2 = s2.Replace(" ", "")

            'basically splits ABC12DEF into ABC, 12, DEF
            'so numbers are handled differently than letters below.
            Dim x() As String = Regex.Split(s1, "([0-9]+)")
            ' Split with a capturing group keeps the digit runs, and the result always starts with
            ' the text before the first digit (possibly empty), so digit runs sit at odd indexes
            ' in both arrays. Example: "R10" gives "R","10","" and "R9" gives "R","9","".
            Dim y() As String = Regex.Split(s2, "([0-9]+)")

            Dim cnt_x As Integer = UBound(x)
            Dim cnt_y As Integer = UBound(y)

            Dim smaller As Integer
            If cnt_x < cnt_y Then smaller = cnt_x Else smaller = cnt_y

            ' Only indexes present in both arrays are compared. "R1" against "R1A": pieces
            ' "R","1","" and "R","1","A"; at index 2, "" < "A", so "R1" sorts first.
            For i As Integer = 0 To smaller
                If x(i) = y(i) Then
                    Continue For
                Else
                    ' Numeric pieces compare by value: "9" against "10" gives 9 < 10, so "R9"
                    ' sorts before "R10", while a plain text comparison would put "R10" first.
                    ' Equal values with different text, such as "01" and "1", reach Exit For and
                    ' return True.
                    If IsNumeric(x(i)) Then
                        If CDbl(x(i)) < CDbl(y(i)) Then
                            Return False
                        Else
                            Exit For
                        End If
                    Else
                        ' Non-numeric pieces compare as strings, and the first differing piece
                        ' decides the result.
                        If x(i) < y(i) Then
                            Return False
                        Else
                            Exit For
                        End If
                    End If

                End If

            Next
        End If

        ' Reached when s1 sorts after s2, or when no compared piece differs.
        Return True

    End Function

    ''' <summary>
    ''' Searches the directory with an ambiguous-name (anr) filter and returns a four-item list:
    ''' given name, surname, telephone number and mail, each "" when not found. For the first three,
    ''' the first non-empty value across all results is kept; mail is taken from any result whose
    ''' value contains a fixed marker text, and a later match replaces an earlier one.
    ''' </summary>
    Public Function get_name_data(ByVal name As String) As ArrayList

        ' Backslash is escaped first so the "\" in the later escapes is not escaped again.
        ' Example: "a(b)*" becomes "a\28b\29\2a". These four characters have special meaning
        ' inside a search filter.
        Dim safe_name As String = Replace(Replace(Replace(Replace(name, "\", "\5c"), "*", "\2a"), "(", "\28"), ")", "\29")
        ' With only a filter given, DirectorySearcher searches from the default domain of the
        ' current user.
        Dim search As New DirectorySearcher("(anr=" + safe_name + ")")
        Dim one_result As SearchResult

        Dim i As Integer

        Dim al As New ArrayList

        al.Clear()


        Dim all_results As DirectoryServices.SearchResultCollection = search.FindAll
        Dim val As String
        Dim first As String = ""
        Dim last As String = ""
        Dim phone As String = ""
        Dim mail As String = ""

        For i = 0 To all_results.Count - 1
            one_result = all_results.Item(i)
            al.Clear()

            If one_result.Properties.Item("givenname").Count > 0 Then
                val = one_result.Properties.Item("givenname").Item(0)
                If val <> "" And first = "" Then first = val
            End If

            If one_result.Properties.Item("sn").Count > 0 Then
                val = one_result.Properties.Item("sn").Item(0)
                If val <> "" And last = "" Then last = val
            End If

            If one_result.Properties.Item("telephoneNumber").Count > 0 Then
                val = one_result.Properties.Item("telephoneNumber").Item(0)
                If val <> "" And phone = "" Then phone = val
            End If

            If one_result.Properties.Item("mail").Count > 0 Then
                val = one_result.Properties.Item("mail").Item(0)
                ' The value is upper-cased before matching, so the upper-case marker matches in
                ' any letter case.
                If InStr(UCase(val), "ZALRONEX") > 0 Then mail = val
            End If

        Next

        al.Add(first)
        al.Add(last)
        al.Add(phone)
        al.Add(mail)
        ' The result collection holds unmanaged resources, hence Dispose once the values are
        ' copied out.
        all_results.Dispose()
        Return al

    End Function

    ''' <summary>
    ''' Filled by load_close_window_name_list and walked by close_pcb_windows; until the load runs
    ''' it is empty and close_pcb_windows closes nothing.
    ''' </summary>
    Public close_window_name_list As New ArrayList

    Public Sub load_close_window_name_list()

        '=============================================================
        'Load the file close_window_name_list.txt to an arraylist
        '=============================================================

        close_window_name_list.Clear()

        ' The lines are copied out of the shared read_file list, so a later read_file call leaves
        ' this list as it is.
        close_window_name_list.AddRange(read_file(setup_path & "close_window_name_list.txt"))

        ' Lines starting with "!" are dropped; walking backwards lets RemoveAt run without
        ' shifting entries not yet visited. Example: "!note", "Viewer" leaves "Viewer". Blank
        ' lines are kept, and an empty entry matches every titled window in close_window, since
        ' InStr finds an empty string at position 1.
        For i As Integer = (close_window_name_list.Count - 1) To 0 Step -1
            If InStr(close_window_name_list(i), "!") = 1 Then
                close_window_name_list.RemoveAt(i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Example with factor 5: calls with n = 5, 10, ... 45 each append " ."; at n = 50 a dot is
    ''' appended and then the text is reset, so the label cycles through nine dots. factor must not
    ''' be 0, as integer Mod by zero raises an exception.
    ''' </summary>
    Public Sub add_dots(ByVal lbl As Label, ByVal n As Integer, ByVal factor As Integer, ByVal orig_text As String)
        '==================================================================================
        'Add dots to the text of the label to let the user know
        'something is happening while a long routine is executing.
        'Every "factor" calls a dot is added, and every 10 * "factor" calls
        'the text is set back to its original value.
        '==================================================================================

        If n Mod factor = 0 Then lbl.Text = lbl.Text + " ."
        If n Mod (factor * 10) = 0 Then lbl.Text = orig_text

    End Sub

    ''' <summary>
    ''' Sums the value each stack layer's LayerProperties returns in the current unit into
    ''' board_thickness, then converts the sum to inches from the document's current unit. Example:
    ''' 62 mils becomes 0.062 and 1.6 mm becomes about 0.063. Units outside the four cases are left
    ''' unconverted.
    ''' </summary>
    Public Sub get_board_thickness()

        '=======================================================================================
        'add up the thickness of all the layers in the stackup
        'and convert the total to inches.
        '=======================================================================================
        board_thickness = 0.0
        Dim layers As LayerObjects
        Dim layer As LayerObject
        Dim props As LayerProperties
        Dim val As Double

        layers = pcbdoc.LayerStack
        For Each layer In layers
            props = layer.LayerProperties
            board_thickness = board_thickness + props(EPcbUnit.epcbUnitCurrent)
        Next

        Debug.Print("board thickness is " & board_thickness)
        ' Inches need no conversion, hence the empty case.
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                board_thickness = board_thickness / 1000
            Case EPcbUnit.epcbUnitInch
            Case EPcbUnit.epcbUnitMM
                board_thickness = board_thickness / 25.4
            Case EPcbUnit.epcbUnitUM
                board_thickness = board_thickness / 25400
        End Select
        Debug.Print("board thickness in inches is " & CStr(board_thickness))

    End Sub


    ''' <summary>
    ''' Clears the shared data list, appends each line of the file in order and returns that same
    ''' list. A final newline adds no empty entry, because Peek reports the end before another
    ''' ReadLine. A missing file lets the StreamReader exception reach the caller.
    ''' </summary>
    Public Function read_file(ByVal file As String) As ArrayList

        '=================================================================
        'This routine opens the file and reads it record by record
        'It returns the data variable, an arraylist of strings
        '=================================================================
        data.Clear()

        Using sr As StreamReader = New StreamReader(file)

            While Not (sr.Peek() = -1)
                data.Add(sr.ReadLine())
            End While

        End Using

        ' Since the same list object comes back on every call, a caller holding it sees its
        ' contents replaced by the next call.
        Return data
    End Function

    ''' <summary>
    ''' Reads a file into a new list, asking for the file through the main form's open dialog when
    ''' file is empty. An empty entry is inserted first so the file's first line is at index 1: a
    ''' two-line file gives Count 3. Unlike read_file, each call gets its own list.
    ''' </summary>
    Function read_user_select_file(ByVal title As String, ByVal file As String) As ArrayList

        Dim tmp_data As New ArrayList

        If file = "" Then
            MainForm.dlg_open.Title = title
            file = ""
            If MainForm.dlg_open.ShowDialog() = DialogResult.OK Then file = MainForm.dlg_open.FileName
        End If

        ' Cancelling the dialog returns the list with no entries, not even the leading
        ' placeholder, so Count 0 means nothing was read.
        If file = "" Then Return tmp_data

        tmp_data.Clear()
        tmp_data.Add("")
        Using sr As StreamReader = New StreamReader(file)

            While Not (sr.Peek() = -1)
                tmp_data.Add(sr.ReadLine())
            End While

        End Using

        Return tmp_data

    End Function

    ''' <summary>
    ''' Opens "&lt;pcb_dir&gt;_&lt;pcb_dir_rev&gt;_PCB_CHARACTERIZATION.doc" in the fab folder with
    ''' a hidden Word instance and saves it beside itself as a PDF of the same base name; for
    ''' pcb_dir "P1" at rev "B" that is "P1_B_PCB_CHARACTERIZATION.pdf". create_verify_directories
    ''' runs first to set fab_dir_path. Errors are shown in a message box, and the Finally block
    ''' closes the document and asks Word to quit even after an error.
    ''' </summary>
    Sub Word2PDF(ByVal Source As Object, ByVal Target As Object)

        '==========================================================================================
        'This routine converts a WORD file to a PDF
        '==========================================================================================
        create_verify_directories()
        Dim oDoc As Word.Document
        Dim oWord As New Word.Application
        Dim doc_path As String = design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.doc"
        doc_path = fab_dir_path + doc_path
        Dim source_path, pdf_path As String

        Dim missing As Object = System.Type.Missing
        Try
            oWord.Visible = False
            oDoc = oWord.Documents.Open(doc_path)

            source_path = fab_dir_path + design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.doc"
            pdf_path = fab_dir_path + design_info_data.Item("pcb_dir") + "_" + design_info_data.Item("pcb_dir_rev") + "_PCB_CHARACTERIZATION.pdf"
            oDoc.SaveAs(pdf_path, FileFormat:=Word.WdSaveFormat.wdFormatPDF)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If Not oDoc Is Nothing Then
                ' The casts reach Close and Quit through the _Document and _Application
                ' interfaces, which avoids the clash with the same-named events on the Word
                ' interop types.
                CType(oDoc, Word._Document).Close()
            End If
            CType(oWord, Word._Application).Quit()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only for an element that supports TogglePattern and is currently On; Nothing,
    ''' elements without the pattern, and Off or Indeterminate states all give False.
    ''' </summary>
    Function IsElementToggledOn(ByVal element As AutomationElement) As Boolean

        If element Is Nothing Then
            Return False
        End If

        Dim togglePatternObj As Object = Nothing
        If element.TryGetCurrentPattern(TogglePattern.Pattern, togglePatternObj) Then
            Dim togglePattern As TogglePattern = TryCast(togglePatternObj, TogglePattern)
            Return (togglePattern.Current.ToggleState = ToggleState.[On])
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends spaces until the text is ln characters long; longer text is returned unchanged, so
    ''' pad_right("ab", 4) gives "ab  ".
    ''' </summary>
    Function pad_right(ByVal str As String, ByVal ln As Integer) As String
        While Len(str) < ln
            str = str & " "
        End While
        Return str
    End Function


    ''' <summary>
    ''' Prepends spaces instead: pad_left("42", 4) gives "  42"; longer text is returned unchanged.
    ''' </summary>
    Function pad_left(ByVal str As String, ByVal ln As Integer) As String
        While Len(str) < ln
            str = " " & str
        End While
        Return str
    End Function

    ''' <summary>
    ''' Prepends zeroes: pad_left_zeroes("42", 4) gives "0042". get_all_pads passes a Double here,
    ''' which is converted to text first.
    ''' </summary>
    Function pad_left_zeroes(ByVal str As String, ByVal ln As Integer) As String
        While Len(str) < ln
            str = "0" & str
        End While
        Return str
    End Function


    ''' <summary>
    ''' num is compared with 0 as a number after VB converts the text, so it must be numeric text.
    ''' "-3" gives "-", while "0" and "5" both give "+".
    ''' </summary>
    Function get_polarity(ByVal num As String) As String
        Dim pol As String

        Select Case num
            Case Is > 0
                pol = "+"
            Case Is < 0
                pol = "-"
            Case 0
                pol = "+"
        End Select

        Return pol

    End Function

    ''' <summary>
    ''' Builds a dictionary for a set of pads: "name" maps to name, and for each pad,
    ''' "X&lt;layer&gt;" and "Y&lt;layer&gt;" map to its width and height in tenths of a mil,
    ''' zero-padded to four digits. Example: a pad 25.4 mils wide and 62.5 tall whose layer text is
    ''' "1" gives "X1" as "X0254" and "Y1" as "Y0625". Each pad must be on its own layer, since
    ''' Dictionary.Add rejects a repeated key.
    ''' </summary>
    Function get_all_pads(ByVal pads As Pads, ByVal name As String) As Dictionary(Of String, String)

        Dim tmp As New Dictionary(Of String, String)
        tmp.Clear()
        tmp.Add("name", name)

        Debug.Print("adding " + name + " to via_defs")

        Dim extr As Extrema
        Dim pd As Pad
        Dim layer As String
        Dim size As Double

        For Each pd In pads
            extr = pd.Extrema
            layer = pd.Layer.ToString

            size = extr.MaxX(MGCPCB.EPcbUnit.epcbUnitMils) - extr.MinX(MGCPCB.EPcbUnit.epcbUnitMils)
            size *= 10.0
            ' Math.Round uses banker's rounding here, so 12.25 mils, 122.5 tenths, becomes 122,
            ' not 123. Sizes of 1000 mils or more give five digits, since padding never shortens.
            size = System.Math.Round(size, 0)
            Dim x As String = "X" + pad_left_zeroes(size, 4)

            size = extr.MaxY(MGCPCB.EPcbUnit.epcbUnitMils) - extr.MinY(MGCPCB.EPcbUnit.epcbUnitMils)
            size *= 10.0
            size = System.Math.Round(size, 0)
            Dim y As String = "Y" + pad_left_zeroes(size, 4)

            tmp.Add("X" + layer, x)
            tmp.Add("Y" + layer, y)

            Debug.Print("X" + layer + vbTab + x)
            Debug.Print("Y" + layer + vbTab + y)
        Next

        Return tmp

    End Function

    ''' <summary>
    ''' Left-aligns Text in a field of exactly Length characters: Pad("AB", 4) gives "AB  " and
    ''' Pad("ABCDE", 3) gives "ABC". Text is passed ByRef but not changed.
    ''' </summary>
    Public Function Pad(ByRef Text As String, Length As Integer) As String

        Pad = Left(Text & Space(Length), Length)
        Pad = Pad

    End Function
    ''' <summary>
    ''' Right-aligns Text with leading zeroes in exactly Length characters: Padz("42", 5) gives
    ''' "00042" and Padz("123456", 4) keeps "3456". Only eight zeroes are available, so a Length
    ''' above eight plus the text length gives a shorter result.
    ''' </summary>
    Public Function Padz(ByRef Text As String, Length As Integer) As String

        Padz = Right("00000000" & Text, Length)
        Padz = Padz

    End Function

    ''' <summary>
    ''' Right-aligns with spaces: Padr("AB", 4) gives "  AB", and longer text keeps its rightmost
    ''' Length characters.
    ''' </summary>
    Public Function Padr(ByRef Text As String, Length As Integer) As String

        Padr = Right(Space(Length) & Text, Length)
        Padr = Padr

    End Function

    ''' <summary>
    ''' Zips the whole design into the DESIGN_DIR_ folder. It deletes the .zip files already there,
    ''' drops vmdoc, disconnects from the design tools, ends their processes and keeps asking until
    ''' none of the four watched processes runs, then starts the archiver from the application
    ''' folder and waits until the new archive can be opened exclusively. The status label and light
    ''' show red while it runs and green at the end.
    ''' </summary>
    Public Sub zip_entire_design()

        create_verify_directories()

        Dim d As New ArrayList
        Dim button_name As String
        Dim msg As String
        Dim go As Boolean
        Dim names As String

        Dim dir As New DirectoryInfo(design_dir_path)
        ' The zip files are listed before anything is created, and all of them are deleted below,
        ' so no earlier archive is left in the DESIGN_DIR_ folder.
        Dim files() As FileInfo = dir.GetFiles("*.zip")

        MainForm.lbl_status.Text = "Zip All Design Files in progress . . . "
        MainForm.cmd_status_light.BackColor = Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        create_verify_directories()

        '=============================================
        'zip all files together in the fab gerber
        'pdf dwg and zip files to upload
        'before zipping, delete any existing ZIP files.
        '=============================================

        'files are:
        'SC100-999_REV050213_DESIGN_FILES.ZIP    (all the files in the design directory + the master_schematic_zip file)
        'SC100-999_050213_SJ_FABRICATION_FILES_SC100_B_VER_20130605.ZIP (gerber + sj_data + sj_script + pad_library (If more than one pad library zip them together)
        'SC100-999_GERBER.PDF (associated gerber pdf)
        'PCB_FABRICATION (PCB_FABRICATION.DOC file)
        'PCB_ASSEMBLY
        'SHORTPAIR.RPT
        'SC100-999_REV050213_PCBDWGFAB.PDF

        'the two zip files contain all data in their respective folders and
        'a pdf version of the volume cop data


        Dim s As String = design_dir_path + "\" + design_info_data.Item("pcb_material") + "-999_" + design_info_data.Item("pcb_material_rev") + "_DESIGN_FILES.ZIP"
        ' s is the archive path: pcb_material "M1" and pcb_material_rev "A" give design_dir_path &
        ' "\M1-999_A_DESIGN_FILES.ZIP", with the backslash added because design_dir_path has none.
        For Each f As FileInfo In files
            File.Delete(design_dir_path + "\" + f.Name)
        Next

        If vmdoc IsNot Nothing Then vmdoc = Nothing
        '=====================================================
        'close workspace so none of the Mentor files are held open
        'loop to be sure.
        'will close PCB_Open, Fab, Schematic, and Rule Editor
        '=====================================================

        For i As Integer = 0 To 100
            PCB_Disconnect()
            Fab_Disconnect()
            DE_Disconnect()
            DX_Disconnect()
        Next

        '=============================================================================
        'ensure all tools are closed before zipping since some of the tools
        'could have created a file that is being used to zip.
        'zip will use them, and store the file incorrectly.
        'check to see if any Mentor tool is loaded.  If so, DON'T proceed.
        '=============================================================================


        go = True

        ' First pass: each running tool is disconnected and its process killed; go becomes False
        ' if any was found, which triggers the recheck below.
        button_name = "ExpeditionPCB"
        If is_process_running(button_name) Then
            go = False
            PCB_Disconnect()
            kill_process(button_name)
        End If
        button_name = "FablinkXE"
        If is_process_running(button_name) Then
            go = False
            Fab_Disconnect()
            kill_process(button_name)
        End If
        button_name = "DrawingEditor"
        If is_process_running(button_name) Then
            go = False
            DE_Disconnect()
            kill_process(button_name)
        End If
        button_name = "viewdraw"
        If is_process_running(button_name) Then
            go = False
            DX_Disconnect()
            kill_process(button_name)
        End If


        ' The recheck sets go back to True and collects the names still running; if the kills
        ' worked, go stays True and the prompt below is skipped.
        If Not go Then
            names = ""
            go = True
            button_name = "ExpeditionPCB"
            If is_process_running(button_name) Then
                go = False
                names = names + button_name + vbCrLf
            End If
            button_name = "FablinkXE"
            If is_process_running(button_name) Then

                go = False
                names = names + button_name + vbCrLf
            End If
            button_name = "DrawingEditor"
            If is_process_running(button_name) Then

                go = False
                names = names + button_name + vbCrLf
            End If
            button_name = "viewdraw"
            If is_process_running(button_name) Then

                go = False
                names = names + button_name + vbCrLf
            End If

        End If

' Prompt loop: the user sees the names from the recheck, then every tool still running is
' disconnected and killed again, and GoTo repeats this until a full pass finds none of the four.
startover:
        If Not go Then
            msg = "The following tools are still running: " + vbCrLf + vbCrLf
            msg = msg + names + vbCrLf
            msg = msg + "Please close them or kill their processes, then click OK."
            MsgBox(msg)

            go = True
            button_name = "ExpeditionPCB"
            If is_process_running(button_name) Then
                go = False
                PCB_Disconnect()
                kill_process(button_name)
            End If
            button_name = "FablinkXE"
            If is_process_running(button_name) Then
                go = False
                Fab_Disconnect()
                kill_process(button_name)
            End If
            button_name = "DrawingEditor"
            If is_process_running(button_name) Then
                go = False
                DE_Disconnect()
                kill_process(button_name)
            End If
            button_name = "viewdraw"
            If is_process_running(button_name) Then
                go = False
                DX_Disconnect()
                kill_process(button_name)
            End If
            If Not go Then GoTo startover
        End If

        Dim startup_path As String = System.Windows.Forms.Application.StartupPath + "\"

        ' The archiver executable is taken from the application's startup folder.
        Dim cmd As String = startup_path + "7za"
        ' The command line is the archiver path, "a", the quoted archive path, "-r" and the quoted
        ' design_path followed by "*.*", so design_path must end with a separator. Shell starts it
        ' minimized and returns without waiting for it.
        Dim args As String = cmd & " a " & Chr(34) & s & Chr(34) & " -r " & Chr(34) + design_path + "*.*" + Chr(34)
        Debug.Print("cmd is: " + args)
        Debug.Print("path is: " + design_path)

        '=============================================
        'zip all files in ASSY DWG
        'Gerber PDF
        '=============================================

        ' 7za is a native program: it gets the paths with this system's directory separator.
        Shell(args.Replace("\", IO.Path.DirectorySeparatorChar), AppWinStyle.MinimizedFocus)

        ' The wait is indirect: after 3 seconds, FileInUse is polled each second while the archive
        ' cannot be opened exclusively. If the archive does not exist yet at the first poll,
        ' FileInUse returns False and the wait ends at once.
        Thread.Sleep(3000)
        While FileInUse(s)
            Thread.Sleep(1000)
        End While
        MainForm.lbl_status.Text = "Zip All Design Files is complete."
        MainForm.cmd_status_light.BackColor = Drawing.Color.Green
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns sch_dir without its first character and without the zeroes that directly follow it:
    ''' "S00123" gives "123", "S123" gives "123", and "S000" or a one-character name gives "".
    ''' Zeroes later in the name stay, so "S1020" gives "1020".
    ''' </summary>
    Function parse_sch_dir() As String
        '================================================================
        'From the sch dir name, remove the zeroes
        'that follow the first character
        '================================================================
        Dim sch_dir_name As String = design_info_data.Item("sch_dir")
        Dim list() As Char = sch_dir_name.ToCharArray
        Dim c As Char
        Dim i As Integer

        ' When every later character is "0", the For ends with i equal to list.Length, which
        ' Substring accepts and turns into "".
        For i = 1 To list.Length - 1
            c = list(i)
            If CStr(c) <> "0" Then
                Exit For
            End If
        Next


        sch_dir_name = sch_dir_name.Substring(i)
        Return sch_dir_name

    End Function

    ''' <summary>
    ''' Returns True when any running process name starts with proc_name, case-sensitively, so a
    ''' longer name that begins with proc_name also counts.
    ''' </summary>
    Public Function is_process_running(ByVal proc_name As String) As Boolean

        Dim tmp As Boolean = False
        For Each proc As Process In Process.GetProcesses()

            If proc.ProcessName.StartsWith(proc_name) Then
                tmp = True
                Exit For
            End If
        Next
        Return tmp

    End Function

    ''' <summary>
    ''' Kills every process whose name, without extension, equals name; a longer name that merely
    ''' begins with it is not matched.
    ''' </summary>
    Public Sub kill_process(ByVal name As String)

        For Each myProcess As Process In Process.GetProcessesByName(name)
            myProcess.Kill()
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and cannot be opened for read and write with a full
    ''' lock; a missing file or a successful open returns False, the latter by reaching the end
    ''' without a return value.
    ''' </summary>
    Public Function FileInUse(ByVal sFile As String) As Boolean

        If System.IO.File.Exists(sFile) Then
            Try
                Dim filenum As Short = FreeFile()
                ' FreeFile supplies an unused file number, and the file is closed at once, so the
                ' check holds the lock only briefly.
                FileOpen(filenum, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(filenum)
            Catch
                Return True
            End Try
        End If
    End Function

    ''' <summary>
    ''' Copies each conductor-layer text to a soldermask fabrication text with the same string,
    ''' position, height, orientation, line width, font and justification. Text on layer 1 keeps
    ''' side 1; text on any other layer is placed with side 512.
    ''' </summary>
    Sub copy_text_from_cu_to_sm()


        ' epcbSelectSelected limits this to texts selected in the document; with an empty
        ' selection nothing is copied.
        Dim ugs As ConductorLayerTexts = pcbdoc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, 0)
        Dim ug As ConductorLayerText
        For Each ug In ugs
            Dim s = ug.TextString
            Dim x As Double = ug.PositionX(EPcbUnit.epcbUnitCurrent)
            Dim y As Double = ug.PositionY(EPcbUnit.epcbUnitCurrent)
            Dim side As Integer = ug.Layer
            If side = 1 Then
            Else : side = 512

            End If
            Dim height As Double = ug.Format.Height(EPcbUnit.epcbUnitCurrent)
            Dim orientation As Double = ug.Format.Orientation
            Dim linewidth As Double = ug.Format.Width(EPcbUnit.epcbUnitCurrent)
            Dim font As String = ug.Format.Font
            Dim hor As Integer = ug.Format.HorizontalJust
            Dim ver As Integer = ug.Format.VerticalJust
            Dim ctg As FabricationLayerText = pcbdoc.PutFabricationLayerText(s, x, y, EPcbFabricationType.epcbFabSoldermask, side, height, orientation, linewidth, font, 0, hor, ver)
        Next
    End Sub


    ''' <summary>
    ''' Asks every window named in close_window_name_list to close.
    ''' </summary>
    Public Sub close_pcb_windows()
        ' load_close_window_name_list must have run first; otherwise the list is empty and nothing
        ' is closed.
        For Each window_name As String In close_window_name_list
            close_window(window_name)
        Next
    End Sub

    ''' <summary>
    ''' Asks each desktop window whose title contains window_name to close.
    ''' </summary>
    Public Sub close_window(ByVal window_name As String)
        For Each p As Process In Process.GetProcesses()
            ' Processes without a main window title are skipped, and the name is matched as a
            ' substring, so one entry can close several windows. CloseMainWindow only sends a
            ' close request, so a program may still keep its window open.
            If p.MainWindowTitle <> "" AndAlso InStr(p.MainWindowTitle, window_name) > 0 Then p.CloseMainWindow()
        Next
    End Sub

End Module
