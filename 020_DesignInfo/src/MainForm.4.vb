' Fills a Word cover-sheet template from the form's variant table and non-variant data, looks
' people up in Active Directory, and mails the PCB designer through Outlook. It also resets the
' form, loads property names from setup files, and prepares per-variant assembly-drawing folders.
' do_the_word_file calls update_bookmark once per bookmark. send_email_about_design_info_file
' calls get_name_data, which refills the shared vals list that the caller reads straight
' afterwards. read_de_prop_names rebuilds de_prop_values from two setup files, and
' save_drawing_editor_files builds folder paths from design_path, seed_job_path and the keys of
' variants.
Imports System.DirectoryServices
Imports System.Net.Mail
Imports System.Text

Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the given document in a visible Word instance, writes each value into its bookmark
    ''' through update_bookmark, saves over the same path, then asks whether to keep Word open.
    ''' update_bookmark skips bookmarks the template lacks, so templates with fewer sheets or fewer
    ''' variant slots still work.
    ''' </summary>
    Public Sub do_the_word_file(ByVal word_file As String)
        Dim oWord_Doc As Microsoft.Office.Interop.Word.Document

        ' A new Word process is started on each call, and it is closed only when the user answers
        ' No at the end.
        Dim oWord_App As New Microsoft.Office.Interop.Word.Application


        Dim dateObj As Date = New Date()
        ' Custom format: two-digit day, abbreviated month name from the current culture, then
        ' two-digit year.
        Dim format As String = "ddMMMyy"

        dateObj = Date.Now()

        Dim myDocument As Microsoft.Office.Interop.Word.Document = oWord_App.Documents.Open(word_file)
        oWord_Doc = CType(myDocument, Microsoft.Office.Interop.Word.Document)
        oWord_App.Visible = True
        Dim variant_var As String
        Dim number_of_variants As Integer
        Dim variant_number_string As String
        Dim j As Integer

        ' Each column of dt_variants is one variant, and the row index picks the field, so rows 0
        ' through 8 must exist for every column.
        number_of_variants = dt_variants.Columns.Count

        ' Bookmark suffixes are 1-based while ItemArray is 0-based, hence j - 1. For example, j =
        ' 2 writes Rows(0).ItemArray(1) into top_level_bom_var2 and Rows(8).ItemArray(1) into
        ' assy_xref_var2.
        For j = 1 To number_of_variants

            variant_var = "top_level_bom_var" & j

            variant_number_string = "top_level_bom"

            Call update_bookmark(variant_var, dt_variants.Rows(0).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "top_level_bom_rev_var" & j

            variant_number_string = "top_level_bom_rev"

            Call update_bookmark(variant_var, dt_variants.Rows(1).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "component_bom_var" & j

            variant_number_string = "component_bom"

            Call update_bookmark(variant_var, dt_variants.Rows(2).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "component_bom_rev_var" & j

            variant_number_string = "component_bom_rev"

            Call update_bookmark(variant_var, dt_variants.Rows(3).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "assy_drawing_var" & j

            variant_number_string = "assy_drawing"

            Call update_bookmark(variant_var, dt_variants.Rows(4).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "assy_drawing_rev_var" & j

            variant_number_string = "assy_drawing_rev"

            Call update_bookmark(variant_var, dt_variants.Rows(5).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "sch_drawing_var" & j

            variant_number_string = "sch_drawing"

            Call update_bookmark(variant_var, dt_variants.Rows(6).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "sch_drawing_rev_var" & j

            variant_number_string = "sch_drawing_rev"

            Call update_bookmark(variant_var, dt_variants.Rows(7).ItemArray(j - 1), oWord_App, oWord_Doc)

            variant_var = "assy_xref_var" & j

            variant_number_string = "assy_xref"

            Call update_bookmark(variant_var, dt_variants.Rows(8).ItemArray(j - 1), oWord_App, oWord_Doc)
        Next j


        Dim aBookmarks = oWord_Doc.Bookmarks
        Dim my_var As String
        Dim date_variable As String

        ' Stamps the first sheet with the time taken when the method started, in the format set
        ' above.
        my_var = "DATE_SHT_1"
        Call update_bookmark(my_var, dateObj.ToString(format), oWord_App, oWord_Doc)

        my_var = "project_num"
        date_variable = "project_num"
        ' dct_non_variant_data is read by key, and one key can feed several bookmarks: pcb_pn
        ' fills pcb_pn_sht_1, pcb_pn_sht_2 and pcb_pn_sht_3, so all three sheets show the same
        ' value.
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "change_num"
        date_variable = "change_num"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "network_num"
        date_variable = "network_num"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "activity"
        date_variable = "activity"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "description"
        date_variable = "description"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        ' itar_ear is written only for a checked radio button, and when neither is checked the
        ' template's text stays. If both were checked, EAR would win because it is written last.
        If rb_itar.Checked = True Then
            my_var = "itar_ear"

            Call update_bookmark(my_var, "ITAR", oWord_App, oWord_Doc)
        End If

        If rb_ear.Checked = True Then
            my_var = "itar_ear"

            Call update_bookmark(my_var, "EAR", oWord_App, oWord_Doc)
        End If

        my_var = "pcb_pn_sht_1"
        date_variable = "pcb_pn"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "pcb_pn_rev"
        date_variable = "pcb_pn_rev"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "pcb_fab_drawing"
        date_variable = "pcb_fab_drawing"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "pcb_fab_drawing_rev"
        date_variable = "pcb_fab_drawing_rev"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "design_files_zip"
        date_variable = "design_files_zip"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "design_files_zip_rev"
        date_variable = "design_files_zip_rev"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "pcb_designer"
        date_variable = "pcb_designer"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "engineer"
        date_variable = "engineer"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "coordinator"
        date_variable = "coordinator"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "program_manager"
        date_variable = "program_manager"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "program_manager"
        date_variable = "program_manager"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        my_var = "mechanical_designer"
        date_variable = "mechanical_designer"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        ' Word bookmark names are unique within a document, so each later sheet has its own
        ' bookmark name mapped back to the shared key.
        my_var = "pcb_pn_rev_sht_2"
        date_variable = "pcb_pn_rev"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "pcb_pn_sht_2"
        date_variable = "pcb_pn"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "description_SHT_2"
        date_variable = "description"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "pcb_pn_rev_sht_3"
        date_variable = "pcb_pn_rev"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "pcb_pn_sht_3"
        date_variable = "pcb_pn"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "mechanical_designer_sht_3"
        date_variable = "mechanical_designer"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "engineer_sht_3"
        date_variable = "engineer"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)
        my_var = "program_manager_sht_3"
        date_variable = "program_manager"
        Call update_bookmark(my_var, dct_non_variant_data(date_variable), oWord_App, oWord_Doc)

        ' Saves over the file that was opened, so the path passed in ends up holding the filled
        ' copy.
        oWord_Doc.SaveAs(FileName:=word_file)
        Dim answer As Integer

        answer = MessageBox.Show(Me, "Do you want to leave the Word document open for printing?", "Leave Document Open?",
                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' On No, the document and Word are both closed. On Yes, both stay open for printing and
        ' only the local references are dropped when the method ends.
        If (answer = vbNo) Then
            oWord_Doc.Close()
            oWord_App.Quit()

            oWord_Doc = Nothing
            oWord_App = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Puts the value in the named bookmark of the cover sheet and keeps the bookmark around the new
    ''' text. A bookmark the template lacks is left out.
    ''' </summary>
    Public Sub update_bookmark(ByVal bookmark_name As String, ByVal value As Object, ByVal word_app As Microsoft.Office.Interop.Word.Application, ByVal word_doc As Microsoft.Office.Interop.Word.Document)
        ' A name the template does not contain makes the call a no-op.
        If Not word_doc.Bookmarks.Exists(bookmark_name) Then Exit Sub
        Dim rng As Microsoft.Office.Interop.Word.Range = word_doc.Bookmarks(bookmark_name).Range
        ' Appending an empty string turns the value into text, and Nothing becomes an empty
        ' string. Writing Range.Text replaces the bookmarked text, and the range then spans the
        ' new text.
        rng.Text = value & ""
        ' Adding a bookmark under an existing name moves that name to the given range, so later
        ' calls with the same name find the new text.
        word_doc.Bookmarks.Add(bookmark_name, rng)
    End Sub
    ''' <summary>
    ''' Runs an Active Directory ambiguous-name search for enabled person accounts. It refills the
    ''' shared vals list with one four-element array per match: full name, surname, phone and mail,
    ''' where phone and mail are empty strings when absent.
    ''' </summary>
    Public Sub get_name_data(ByVal name As String)
        ' Escapes LDAP filter special characters as a backslash plus hex code. The backslash is
        ' escaped first so that later escapes are not escaped again: "a(b" becomes "a\28b", not
        ' "a\5c28b".
        Dim safe_name As String = Replace(Replace(Replace(Replace(name, "\", "\5c"), "*", "\2a"), "(", "\28"), ")", "\29")
        ' anr matches the text against several name attributes. The last clause uses the
        ' bitwise-AND matching rule to drop accounts whose userAccountControl has the disabled
        ' flag set. Built from a filter alone, the searcher starts at the current domain's root.
        Dim Dir_Searcher As New DirectorySearcher("(&(anr=" & safe_name & ")(objectCategory=person)" & "(!(userAccountControl:1.2.840.113556.1.4.803:=2)))")

        Dim oUser As SearchResult
        Dim Results As SearchResultCollection
        Dim i As Integer
        Dim fullname_array(3) As String
        ' From here on, a runtime error moves on to the next statement. A result lacking givenname
        ' or sn is still added, with the failed element left unset.
        On Error Resume Next

        vals.Clear()
        Results = Dir_Searcher.FindAll()

        For i = 0 To Results.Count - 1
            oUser = CType(Results.Item(i), SearchResult)
            ' ReDim makes a fresh array on each pass. vals stores references, so reusing one array
            ' would make every entry show the last match.
            ReDim fullname_array(3)
            fullname_array(0) = oUser.Properties("givenname")(0) & " " & oUser.Properties("sn")(0)
            fullname_array(1) = oUser.Properties("sn")(0)
            If (oUser.Properties("telephoneNumber").Count > 0) Then
                fullname_array(2) = oUser.Properties("telephoneNumber")(0)
            Else
                fullname_array(2) = ""
            End If

            If (oUser.Properties("mail").Count > 0) Then
                fullname_array(3) = oUser.Properties("mail")(0)
            Else
                fullname_array(3) = ""
            End If

            vals.Add(fullname_array)
        Next
        Results.Dispose()

        ' Sorts vals with the form's quicksort helper over indices 0 to Count - 1; with no matches
        ' the upper bound is -1.
        quicksort_arrlist_of_arrays_alphanumeric(vals, 0, 0, vals.Count - 1, 1)


    End Sub
    ''' <summary>
    ''' Only TextBoxes placed directly inside a GroupBox on the form are blanked. The exact-type
    ''' checks skip subclasses, and controls nested deeper or placed directly on the form keep their
    ''' text.
    ''' </summary>
    Sub clear()  ' clears the form so automation thinks it is starting from scratch.
        Dim c As Control
        Dim d As Control

        For Each d In Me.Controls
            If d.GetType Is GetType(GroupBox) Then
                For Each c In d.Controls
                    If c.GetType Is GetType(TextBox) Then
                        c.Text = ""
                    End If
                Next
            End If
        Next


        ' Also drops the variant list, the remembered design info path and the grid's data
        ' binding, so the grid shows nothing.
        variants.Clear()

        design_info_path = ""


        dgv_variants.DataSource = Nothing
        dgv_variants.Refresh()
    End Sub
    ''' <summary>
    ''' Offers to tell the PCB designer that the Design Info text file exists, sending through
    ''' Outlook to the mail address found by get_name_data. Nothing happens unless both pcb_designer
    ''' and engineer hold text.
    ''' </summary>
    Sub send_email_about_design_info_file()
        Dim mail_message As New MailMessage
        Dim person_data(3) As String
        Dim stEmailBody As New StringBuilder
        Dim stEmailBodyEmail As New StringBuilder
        Dim olApp As Microsoft.Office.Interop.Outlook.Application = Nothing
        Dim user_name As String
        Dim pcb_desgnr As String
        Dim subject_text As String

        stEmailBody.Length = 0

        If pcb_designer.Text <> "" And engineer.Text <> "" Then
            stEmailBody.Append("Do you want to send an email to " & ControlChars.NewLine & ControlChars.NewLine)
            stEmailBody.Append(pcb_designer.Text & ControlChars.NewLine & ControlChars.NewLine)

            stEmailBody.Append("letting them know the Design Info file is ready for use?")

            ' Any answer other than No goes ahead.
            If MessageBox.Show(Me, stEmailBody.ToString, "Send E-Mail?",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then

                ' Looks up the name from GetUserName and keeps the mail field (index 3) of the
                ' first match.
                user_name = GetUserName()

                Call get_name_data(user_name)

                person_data = vals.Item(0)

                user_name = person_data(3)


                pcb_desgnr = pcb_designer.Text
                Call get_name_data(pcb_desgnr)
                ' The designer's name must resolve to exactly one account. Zero or several matches
                ' show a warning and stop before Outlook is started.
                If vals.Count <> 1 Then
                    MessageBox.Show(Me, "No single directory account matches " & pcb_designer.Text & ". The e-mail was not sent.", "E-Mail Not Sent",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                person_data = vals.Item(0)

                pcb_desgnr = person_data(3)


                ' The subject and body share one file name: with pcb_pn "1234" and rev "B" it
                ' reads 1234_B_Design_Info.txt. The body gives new_file_save_path directly
                ' followed by that name.
                subject_text = pcb_pn.Text & "_" & pcb_pn_rev.Text & "_Design_Info.txt"
                stEmailBody.Length = 0
                stEmailBody.Append(pcb_pn.Text & "_" & pcb_pn_rev.Text & "_Design_Info.txt has been created for you to use in the ")
                stEmailBody.Append(pcb_pn.Text & "_" & pcb_pn_rev.Text & ",  " & description.Text & " design." & ControlChars.NewLine & ControlChars.NewLine & "It is located at: " & ControlChars.NewLine & ControlChars.NewLine)
                stEmailBody.Append(new_file_save_path & pcb_pn.Text & "_" & pcb_pn_rev.Text & "_Design_Info.txt" & ControlChars.NewLine & ControlChars.NewLine)
                stEmailBody.Append("Thank you." & ControlChars.NewLine & ControlChars.NewLine)
                Try
                    olApp = New Microsoft.Office.Interop.Outlook.Application
                    Dim objNS = olApp.GetNamespace("MAPI")
                    ' Logon with no profile or password, showing the profile dialog when needed
                    ' and starting a new session.
                    objNS.Logon(Type.Missing, Type.Missing, True, True)
                    Dim objOutbox = objNS.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderOutbox)
                    'Add an email to the Outbox
                    Dim objMsg As Microsoft.Office.Interop.Outlook.MailItem = objOutbox.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                    objMsg.Subject = subject_text
                    objMsg.Body = stEmailBody.ToString
                    objMsg.To = pcb_desgnr
                    ' The sent copy is saved to the Outbox, the same folder the item was created
                    ' in.
                    objMsg.SaveSentMessageFolder = objOutbox
                    objMsg.Send()
                Catch ex As Exception
                    MessageBox.Show(Me, "E-Mail failed to send with the following error message: " & ex.Message, "E-Mail Send Failure:",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Throw ex
                Finally
                    ' Releases the Outlook COM reference whether sending worked or failed.
                    If olApp IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(olApp)
                End Try


            End If
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds de_prop_values with the property names from the fabrication and assembly .mpnv
    ''' files under setup_path, each with an empty value. Names from the fabrication file are added
    ''' first, and a name seen again is skipped, so Add never meets a duplicate key.
    ''' </summary>
    Sub read_de_prop_names()
        Dim temp_array_list As New ArrayList
        Dim i As Integer
        Dim temp_array() As String

        de_prop_values.Clear() ' clear key value pairs before filling them back in

        temp_array_list = read_file("", setup_path & "Design_Info_Fab.mpnv")
        For i = 0 To temp_array_list.Count - 1
            ' Lines are split on quote-space-quote. The line "REV" "A" splits into "REV and A",
            ' and removing the quotes from the first piece leaves the key REV.
            temp_array = Split(temp_array_list.Item(i), Chr(34) & " " & Chr(34))
            temp_array(0) = temp_array(0).Replace(Chr(34), "")
            If de_prop_values.ContainsKey(temp_array(0)) = False Then
                de_prop_values.Add(temp_array(0), "")
            End If

        Next

        temp_array_list.Clear()

        temp_array_list = read_file("", setup_path & "Design_Info_Assy.mpnv")
        For i = 0 To temp_array_list.Count - 1
            temp_array = Split(temp_array_list.Item(i), Chr(34) & " " & Chr(34))
            temp_array(0) = temp_array(0).Replace(Chr(34), "")
            If de_prop_values.ContainsKey(temp_array(0)) = False Then
                de_prop_values.Add(temp_array(0), "")
            End If
        Next
        ' Drops a key made of a single space if one was read; Remove on a missing key does
        ' nothing.
        de_prop_values.Remove(" ")

    End Sub
    ''' <summary>
    ''' For each variant, makes sure design_path\PCB\Drawings_ASSY_&lt;key&gt;\ holds a drawing
    ''' database that passes check_drawing_editor_directory, copying from the seed job where needed.
    ''' It then trims the folder to that variant's files. Nothing happens when seed_job_path is
    ''' empty.
    ''' </summary>
    Sub save_drawing_editor_files()
        Dim keyValue As KeyValuePair(Of String, Dictionary(Of String, String))
        Dim assy_dir_exists As Boolean = False
        Dim vrnt As Integer = 1
        Dim file As String
        Dim extn As String
        Dim filename As String
        Dim msg As String
        Dim keep_assy_dir As Boolean = False
        ' The unsuffixed folder: while handling the first variant it may serve as the copy source
        ' and may then be removed.
        de_assy_path = design_path & "PCB\Drawings_ASSY\"

        If IO.Directory.Exists(de_assy_path) Then
            assy_dir_exists = True
        End If

        ' The seed path has no trailing backslash; CopyDirectory copies its contents into the
        ' target folder and creates the target.
        If Not seed_job_path = "" Then
            seed_job_de_assy_path = seed_job_path & "PCB\Drawings_ASSY"
            vrnt = 1
            ' vrnt counts variants in enumeration order, so only the first key takes the branch
            ' that deals with the unsuffixed folder.
            For Each keyValue In variants
                de_assy_path2 = design_path & "PCB\Drawings_ASSY_" & keyValue.Key & "\"
                If vrnt = 1 Then ' dealing with default variant first
                    If assy_dir_exists = True Then  ' if assy exists, variants usually exist too, test for each variant after default.
                        If Not IO.Directory.Exists(de_assy_path2) Then
                            ' When the variant folder is missing, the unsuffixed folder is copied
                            ' only if it passes the check; otherwise the seed copy is used.
                            If Not check_drawing_editor_directory(de_assy_path) Then
                                My.Computer.FileSystem.CopyDirectory(seed_job_de_assy_path, de_assy_path2)
                            Else
                                My.Computer.FileSystem.CopyDirectory(de_assy_path, de_assy_path2)
                            End If
                        Else
                            ' An existing variant folder that fails the check is replaced from the
                            ' seed only after the user answers Yes.
                            If Not check_drawing_editor_directory(de_assy_path2) Then  ' drawing_editor_directory has something wrong
                                msg = "The Assembly Drawing database, " & de_assy_path2 & " appears to be invalid.  To continue with deletion, click Yes, otherwise, click No, then verify that the database is OK."
                                If MessageBox.Show(Me, msg, "Update Title Block?",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    IO.Directory.Delete(de_assy_path2, True)
                                    My.Computer.FileSystem.CopyDirectory(seed_job_de_assy_path, de_assy_path2)

                                Else
                                    keep_assy_dir = True
                                End If
                            End If  ' this test if the drawing editor directories exist
                        End If  ' This test if the drawing editor directory exists  for the variant which is the first one.
                        ' This runs after the first variant's folder is handled, unless the
                        ' answer to the prompt above was No. From then on, only the suffixed
                        ' folders remain.
                        If Not keep_assy_dir Then IO.Directory.Delete(de_assy_path, True)
                    Else ' assy directory does not exist
                        ' Without an unsuffixed folder, the first variant is handled like the
                        ' later ones, except that the user is asked before a failing folder is
                        ' replaced, and No leaves that folder as it is.
                        If Not IO.Directory.Exists(de_assy_path2) Then
                            My.Computer.FileSystem.CopyDirectory(seed_job_de_assy_path, de_assy_path2)
                        Else
                            If Not check_drawing_editor_directory(de_assy_path2) Then  ' check if databases are OK before deletion
                                msg = "The Assembly Drawing database, " & de_assy_path2 & " appears to be invalid.  To continue with deletion, click Yes, otherwise, click No, then verify that the database is OK."
                                If MessageBox.Show(Me, msg, "Update Title Block dates?",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    IO.Directory.Delete(de_assy_path2, True)
                                    My.Computer.FileSystem.CopyDirectory(seed_job_de_assy_path, de_assy_path2)
                                End If
                            End If
                        End If

                    End If ' test if assy directory exists  This Directory is usually the default variant

                Else
                    ' Later variants are created from the seed when missing, and replaced from the
                    ' seed without a prompt when they fail the check.
                    If Not IO.Directory.Exists(de_assy_path2) Then
                        My.Computer.FileSystem.CopyDirectory(seed_job_de_assy_path, de_assy_path2)
                    Else
                        If Not check_drawing_editor_directory(de_assy_path2) Then
                            IO.Directory.Delete(de_assy_path2, True)
                            My.Computer.FileSystem.CopyDirectory(seed_job_de_assy_path, de_assy_path2)

                        End If
                    End If
                End If

                Dim files() As String = IO.Directory.GetFiles(de_assy_path2, "*.*")

                For Each file In files
                    ' InStrRev gives the 1-based position of the last dot, which used as a 0-based
                    ' Substring start points at the first character after it: for ...\Board.PRJ
                    ' the result is prj. A path with no dot gives 0, and thus the whole path.
                    extn = file.Substring(InStrRev(file, ".")).ToLowerInvariant()
                    ' The extension is compared in lower case, so "MDF" or "PRJ" files are
                    ' treated the same. In the end, only <variant>.prj and .mdf files are kept.
                    If Not extn = "mdf" Then
                        If extn = "prj" Then
                            ' This is a full-path comparison ignoring case, so any .prj not
                            ' named after this variant is deleted.
                            If Not String.Equals(file, de_assy_path2 & keyValue.Key & ".prj", StringComparison.OrdinalIgnoreCase) Then
                                IO.File.Delete(file)
                            End If
                        Else
                            IO.File.Delete(file)
                        End If
                    Else
                        ' Any other .mdf is renamed to <key>.mdf by copy then delete, but only
                        ' while that name is free; once it exists, further .mdf files stay in
                        ' place.
                        filename = de_assy_path2 & keyValue.Key & ".mdf"
                        If Not file = filename Then
                            If Not IO.File.Exists(filename) Then
                                IO.File.Copy(file, filename)
                                IO.File.Delete(file)
                            End If
                        End If
                    End If


                Next

                vrnt += 1

            Next keyValue
        End If


    End Sub

End Class
