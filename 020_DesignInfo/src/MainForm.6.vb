' Copies display-scheme (.dcs) files from a shared folder into the open design's two config
' folders, and rewrites each copy's bottom-layer color and pattern entries using a reference
' scheme. It also colors power and RF nets in the active PCB view, deletes variants, and wires up
' the form's UI events. copy_schemes hands each copied file to set_bottom_layer, which reads
' pcbdoc.LayerCount, so a PCB document must be open. set_layer_colors takes its hues from
' HSVtoRGB. Most field handlers follow one pattern: TextChanged forces upper case, and Leave runs
' scan_for_changes and then save_data once design_info_path is set.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

Imports MGCPCB

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Runs in a fixed order: checks that the design is open, checks the shared schemes folder,
    ''' asks whether to delete, finds the reference scheme, and only then deletes and copies. An
    ''' early exit therefore never removes existing schemes. Every copied scheme is then patched by
    ''' set_bottom_layer, which needs pcbdoc to count layers.
    ''' </summary>
    Public Sub copy_schemes()
        Dim s_schemes_path As String
        Dim files_directory As String
        Dim fdb_schemes_path As String
        Dim file_name As String
        Dim s_bottom_layer_file As String
        Dim result As DialogResult
        Dim msg As String

        ' set_bottom_layer depends on the open PCB document for its layer count, so the copy is
        ' refused here rather than failing partway through the file loop.
        If pcb_running = False Then
            msg = "Expedition must be running on your design for this function to work."
            msg = msg & vbCrLf & vbCrLf & "Please start Expedition on your database and try again."
            result = MessageBox.Show(Me, msg, "Xpedition isn't running . . .", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        s_schemes_path = "U:\schemes\"
        If Not System.IO.Directory.Exists(s_schemes_path) Then
            msg = "Evidence suggests that you do not have your default schemes loaded in U:\schemes\."
            msg = msg & vbCrLf & vbCrLf
            msg = msg & "You need to correct that before this will work."
            result = MessageBox.Show(Me, msg, "Missing Schemes . . .", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim s_schemes_directory As New System.IO.DirectoryInfo(s_schemes_path)
        ' This list of shared schemes is reused by both copy passes below, so the source folder is
        ' read only once.
        Dim schemeFiles() As System.IO.FileInfo = s_schemes_directory.GetFiles("*.dcs")
        files_directory = design_path + "PCB\Config\"
        fdb_schemes_path = design_path + "PCB\Fabrication\Config\"
        ' first - delete existing schemes out of the PCB\Config directory.
        Dim response As Boolean = False
        ' The answer is captured before the reference check, but nothing is deleted until that
        ' check passes.
        msg = "Do you want to delete all the existing schemes in the Expedition and Fablink databases?"
        result = MessageBox.Show(Me, msg, "Delete Existing Schemes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If result = DialogResult.Yes Then
            response = True
        End If
        ' The match is a substring match, so any name containing bottom_layer.dcs can serve as the
        ' reference, and the last such file listed wins. The copy loops exclude only the exact
        ' name bottom_layer.dcs.
        For Each file As FileInfo In schemeFiles
            file_name = file.Name.ToString()
            If InStr(1, file_name, "bottom_layer.dcs") > 0 Then
                s_bottom_layer_file = s_schemes_path & file_name
            End If
        Next
        ' If no file matched, the reference path was never assigned and this test is true, so the
        ' method stops before any delete or copy.
        If s_bottom_layer_file = "" Then
            msg = "No bottom_layer.dcs reference scheme was found in " & s_schemes_path & "."
            msg = msg & vbCrLf & vbCrLf
            msg = msg & "You need to correct that before this will work."
            result = MessageBox.Show(Me, msg, "Missing Schemes . . .", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The whole delete-and-copy pass is skipped when the design has no PCB\Config folder; the
        ' folder is never created here.
        If System.IO.Directory.Exists(files_directory) Then
            If response Then
                Dim schemeDirectory As New System.IO.DirectoryInfo(files_directory)
                Dim Files() As System.IO.FileInfo = schemeDirectory.GetFiles("*.dcs")
                For Each fl In Files
                    System.IO.File.Delete(fl.FullName)
                Next
            End If
            ' then - copy new schemes into the PCB\Config directory.
            For Each file As FileInfo In schemeFiles
                file_name = file.Name.ToString()
                If file_name <> "bottom_layer.dcs" Then
                    ' The copy overwrites any same-named file, so without deletion the existing
                    ' schemes not present in the shared folder survive alongside the refreshed
                    ' ones.
                    System.IO.File.Copy(s_schemes_path & file_name, files_directory & file_name, True)
                    ' The copy is patched in place after copying, so the shared original is never
                    ' modified.
                    set_bottom_layer(files_directory & file_name, s_bottom_layer_file)
                End If
            Next file
        End If
        fdb_schemes_path = design_path + "PCB\Fabrication\Config\"
        If System.IO.Directory.Exists(fdb_schemes_path) Then
            If response Then
                Dim schemeDirectory As New System.IO.DirectoryInfo(fdb_schemes_path)
                Dim Files() As System.IO.FileInfo = schemeDirectory.GetFiles("*.dcs")
                For Each fl In Files
                    System.IO.File.Delete(fl.FullName)
                Next
            End If
            ' then copy the ones from U:\schemes into the PCB\Fabrication\Config directory.
            For Each file As FileInfo In schemeFiles
                file_name = file.Name.ToString()
                If file_name <> "bottom_layer.dcs" Then
                    System.IO.File.Copy(s_schemes_path & file_name, fdb_schemes_path & file_name, True)
                    set_bottom_layer(fdb_schemes_path & file_name, s_bottom_layer_file)
                End If
            Next file
        End If
        msg = "You will have to close the Display Control, then re-open it and set a scheme "
        msg &= "for the updated schemes to be available."
        result = MessageBox.Show(Me, msg, "Take Note:", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Turns on color-by-net in the active view, then gives each net whose name starts with +, - or
    ''' V_ its own hue. Nets in the RF class get a fixed red. The first pass over the nets only
    ''' counts the matching names so the hue spacing can be computed before any color is assigned.
    ''' </summary>
    Public Sub set_layer_colors()
        Dim net As MGCPCB.Net
        Dim nets As MGCPCB.Nets
        Dim nc As ColorPattern
        Dim gdc As GlobalDisplayControl
        Dim num_nets As Integer
        Dim bump_by As Integer
        Dim x As Integer
        Dim rgb(2) As Integer
        Dim netnames As New Collections.ArrayList
        Dim msg As String

        If pcbdoc Is Nothing Then
            msg = "Xpedition needs to be running for this to work. Exiting now."
            Dim result As DialogResult = MessageBox.Show(Me, msg, "No PCB Design!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' All color changes go through the global display control of the active view, so they
        ' affect what that view shows.
        gdc = pcbdoc.ActiveView.DisplayControl.Global
        ' turn color by netname on
        gdc.Item(EPcbDCGlobalMiscItemsType.epcbDCColorByNet) = True
        nets = pcbdoc.Nets(EPcbSelectionType.epcbSelectAll, False, "*")
        num_nets = nets.Count
        If num_nets > 0 Then bump_by = Int((Int(16000000 / num_nets)) ^ 0.3333)
        ' filter the netnames to generate only "+", "-", and "V_" nets for coloring.
        netnames.Clear()
        For Each net In nets
            If InStr(net.Name, "+") = 1 Or _
           InStr(net.Name, "-") = 1 Or _
           InStr(net.Name, "V_") = 1 Then
                Debug.Print("net.name: " & net.Name)
                netnames.Add(net.Name)
            End If
        Next
        ' The hue step spreads the matching nets over about 350 degrees. With 4 power nets, 350/4
        ' = 87.5 rounds to 88, giving hues 0, 88, 176 and 264.
        If netnames.Count > 0 Then bump_by = Math.Round(Math.Round(350 / netnames.Count, 0))
        ' now "netnames" has only those nets designated as power, which we want to assign a color to.
        x = 0
        ' The filter test here must match the counting loop above, or the spacing will not fit the
        ' number of nets actually colored.
        For Each net In nets
            If InStr(net.Name, "+") = 1 Or _
           InStr(net.Name, "-") = 1 Or _
           InStr(net.Name, "V_") = 1 Then
                ' The current color pattern is read, changed and then written back through
                ' NetColor, so other fields of the pattern are kept.
                nc = gdc.NetColor(True, net.Name)
                gdc.Net(True, net.Name) = True
                rgb = HSVtoRGB(x, 0.95, 0.55)
                nc.Red = rgb(0)
                nc.Green = rgb(1)
                nc.Blue = rgb(2)
                gdc.NetColor(True, net.Name) = nc
                x += bump_by
                nc = Nothing
            End If
            ' This check runs after the power-net block, so a net that is both power-named and in
            ' the RF class ends up with the fixed red.
            If net.NetClass.Name = "RF" Then
                nc = gdc.NetColor(True, net.Name)
                gdc.Net(True, net.Name) = True
                nc.Red = 250
                nc.Green = 50
                nc.Blue = 40
                gdc.NetColor(True, net.Name) = nc
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only rb_itar is read, so either radio button's CheckedChanged event gives the same result.
    ''' The value is stored before scan_for_changes and save_data so that both see the new setting.
    ''' </summary>
    Public Sub evaluate_itar_ear_radio_buttons()
        If rb_itar.Checked Then
            itar_ear = "ITAR"
        Else
            itar_ear = "EAR"
        End If
        scan_for_changes()
        save_data()
    End Sub

    ''' <summary>
    ''' The variant name is taken from row 0 of dt_variants at the selected cell's column. Each
    ''' selected cell is confirmed in turn. Exit For stops after the first confirmed deletion, so at
    ''' most one variant is deleted per call, and answering No moves on to the next selected cell.
    ''' </summary>
    Public Sub delete_variant()
        Dim foo As Integer
        Dim [variant] As String
        For Each cell As DataGridViewCell In dgv_variants.SelectedCells
            foo = CInt(cell.ColumnIndex)
            [variant] = dt_variants.Rows(0).ItemArray(foo)
            Dim msg As String = "You are about to delete Variant " & [variant] & ".  Are you sure you want to do that?"


            Dim result As DialogResult = MessageBox.Show(Me, msg, "Delete Variant?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                mod_Automation_Module.delete_variant(2, [variant])
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Maps a hue in degrees onto a three-segment wheel: red to green over 0–120, green to blue
    ''' over 121–240, and blue to red over 241–359. One channel is zero and the other two fade
    ''' linearly. For hue 60, r = Int(255 - 127.5) = 127, g = 127 and b = 0.
    ''' </summary>
    Public Function HSVtoRGB(ByVal hue As Double, _
                             ByVal sat As Double, _
                             ByVal lum As Double) As Integer()

        'http://en.wikipedia.org/wiki/HSL_color_space

        Dim r As Integer
        Dim b As Integer
        Dim g As Integer

        Dim rgb(2) As Integer

        ' Below, I bring everything down into the range 0 <= variable <= 1 

        While hue > 360
            hue -= 360
        End While
        While hue < 0
            hue += 360
        End While

        ' Rounding to a whole degree keeps the value on one of the integer Case ranges below.
        hue = Math.Round(hue, 0)
        hue = Int(hue)

        ' A value above 1 is treated as a percentage, so 95 becomes 0.95.
        If sat > 1 Then
            sat = sat / 100
        End If

        If lum > 1 Then
            lum = lum / 100
        End If

        Select Case hue
            Case 0 To 120
                b = 0
                r = Int(255 - hue / 120 * 255)
                g = Int(hue / 120 * 255)
            Case 121 To 240
                r = 0
                g = Int(255 - (hue - 120) / 120 * 255)
                b = Int((hue - 120) / 120 * 255)
            Case 241 To 359
                g = 0
                r = Int((hue - 240) / 120 * 255)
                b = Int(255 - (hue - 240) / 120 * 255)
        End Select
        rgb(0) = r
        rgb(1) = g
        rgb(2) = b
        Return rgb
    End Function

    ''' <summary>
    ''' Reads four values from the reference scheme: the bottom trace color, the bottom pad color,
    ''' and the two pattern indexes. It then writes them into the slots for the last layer of the
    ''' given scheme file, sized by pcbdoc.LayerCount, and saves the file. Both files are expected
    ''' to put each value on the line after its marker, as tab-separated fields whose second field
    ''' is space-separated.
    ''' </summary>
    Public Sub set_bottom_layer(ByVal file As String, ByVal bottom_layer_file As String)
        Dim data As New Collections.ArrayList
        Dim x As Integer
        Dim idx As Integer
        Dim layers() As String
        Dim horizontal_color As String
        Dim vertical_color As String
        Dim horizontal As Integer
        Dim vertical As Integer
        Dim cnt As Integer
        Dim stop_at As Integer
        Dim line As String

        Dim sb_unknown As New System.Text.StringBuilder


        data = read_file("", bottom_layer_file)
        ' In the reference file, each value is the second space-separated token of the line right
        ' after its marker. The loop index is advanced past that line so that it is not tested
        ' again.
        For x = 0 To data.Count - 1
            If InStr(1, data(x), "..Trace_Layer_Color (") > 0 Then
                x = x + 1
                layers = Split(Split(data(x), vbTab)(1), " ")
                horizontal_color = layers(1)
            End If
            If InStr(1, data(x), "..Pad_Layer_Color (") > 0 Then
                x = x + 1
                layers = Split(Split(data(x), vbTab)(1), " ")
                vertical_color = layers(1)
            End If
            If InStr(1, data(x), "..Trace_Layer_Ptrnidx (") > 0 Then
                x = x + 1
                layers = Split(Split(data(x), vbTab)(1), " ")
                horizontal = CInt(layers(1))
            End If
            If InStr(1, data(x), "..Pad_Layer_Ptrnidx (") > 0 Then
                x = x + 1
                layers = Split(Split(data(x), vbTab)(1), " ")
                vertical = CInt(layers(1))
            End If
        Next
        ' This is extremely inefficient and really obtuse.
        ' first, the number of layers in the layer_stack.
        cnt = pcbdoc.LayerCount
        ' now read in the file for the given layer stack
        data.Clear()
        data = read_file("", file)
        ' five. find the array that says top layer color and bottom layer color.
        ' count in one more. that's the bottom layer color section. . .but, need to 'bookmark' with [start]
        ' count down, looking for " N$2N1"  where N can be any number. get an array for that, split it, and
        For x = 0 To data.Count - 1
            If InStr(1, data(x), "..Trace_Layer_Color (") > 0 Then
                ' Color lines hold two layers each, so the last layer sits cnt/2 lines past the
                ' marker. For 8 layers, the fourth line after the marker is rewritten with its
                ' first token kept and its second replaced.
                x = x + cnt / 2
                layers = Split(Split(data(x), vbTab)(1), " ")
                layers(1) = horizontal_color
                ' The line is rebuilt in the layout read above: tab, two tokens, tab, and the
                ' trailing marker.
                line = vbTab & layers(0) & " " & layers(1) & vbTab & "!"
                data(x) = line
            End If
            If InStr(1, data(x), "..Pad_Layer_Color (") > 0 Then
                x = x + cnt / 2
                layers = Split(Split(data(x), vbTab)(1), " ")
                layers(1) = vertical_color
                line = vbTab & layers(0) & " " & layers(1) & vbTab & "!"
                data(x) = line
            End If
            If InStr(1, data(x), "..Trace_Layer_Ptrnidx (") > 0 Then
                ' Pattern-index lines hold ten layers each. For 20 layers, x moves 2 lines and
                ' slot 9 is used. For 12 layers, x moves Int(1.2)+1 = 2 lines and stop_at = 12 -
                ' 10 - 1 = 1, the second slot on that line.
                If cnt Mod 10 = 0 Then
                    x = x + cnt / 10
                    stop_at = 9
                Else
                    x = x + Int(cnt / 10) + 1
                    stop_at = cnt - Int(cnt / 10) * 10 - 1
                End If
                layers = Split(Split(data(x), vbTab)(1), " ")
                layers(stop_at) = CStr(horizontal)
                line = vbTab
                ' Every token, including the replaced one, is written back with a leading space,
                ' and the line ends with a tab.
                For idx = 0 To UBound(layers)
                    line = line & " " & layers(idx)
                Next
                line = line & vbTab
                data(x) = line
            End If
            If InStr(1, data(x), "..Pad_Layer_Ptrnidx (") > 0 Then
                If cnt Mod 10 = 0 Then
                    x = x + cnt / 10
                    stop_at = 9
                Else
                    x = x + Int(cnt / 10) + 1
                    stop_at = cnt - Int(cnt / 10) * 10 - 1
                End If
                layers = Split(Split(data(x), vbTab)(1), " ")
                layers(stop_at) = CStr(vertical)
                line = vbTab
                For idx = 0 To UBound(layers)
                    line = line & " " & layers(idx)
                Next
                line = line & vbTab
                data(x) = line
            End If
        Next
        ' The edited lines are joined with line breaks and written over the same file, replacing
        ' the copy made by copy_schemes.
        sb_unknown.Length = 0
        For x = 0 To data.Count - 1
            sb_unknown.AppendLine(CStr(data(x)))
        Next
        save_file(sb_unknown.ToString(), "13", file)

    End Sub

    ''' <summary>
    ''' Returns True as soon as any line contains .PDFFileName. An empty list gives False.
    ''' </summary>
    Public Function has_pdfoutputfile(ByVal data As Collections.ArrayList) As Boolean
        Dim has_pdf As Boolean = False
        For x = 0 To data.Count - 1
            If InStr(data(x), ".PDFFileName") > 0 Then
                has_pdf = True
                Exit For
            End If
        Next
        Return has_pdf
    End Function

#Region "******** SUBROUTINES HANDLING UI ACTIONS ********"

    ''' <summary>
    ''' Close raises FormClosing, and MainFormFormClosing saves only when design_info_path is set,
    ''' so the change scan here runs before that save.
    ''' </summary>
    Public Sub Btn_closeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_close.Click
        If design_info_path = "" Then
            Close()
        End If
        scan_for_changes()
        Close()

    End Sub

    Public Sub Cmd_save_dataClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_save_data.Click
        ' save_all_data is reached only when save_data reports success.
        If Not save_data() Then Exit Sub
        save_all_data()
    End Sub

    Public Sub Cmd_open_a_fileClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_open_a_file.Click
        ' The stored file name and the new-file flag are reset before opening, so open_a_file
        ' never starts from the previous file's state.
        If filename <> "" Then filename = ""
        new_file = False

        open_a_file()
    End Sub

    Public Sub Rb_itarCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_itar.CheckedChanged
        evaluate_itar_ear_radio_buttons()
    End Sub

    Private Sub rb_ear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ear.CheckedChanged
        evaluate_itar_ear_radio_buttons()
    End Sub

    Public Sub Cmd_complete_coversheetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_complete_coversheet.Click
        complete_coversheet()
    End Sub

    Public Sub Cmd_copy_schemesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_copy_schemes.Click
        copy_schemes()
    End Sub

    Public Sub Cmd_new_variantClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_new_variant.Click
        frm_add_new_variant.Show()
    End Sub

    Public Sub Cmd_delete_variantClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_delete_variant.Click
        delete_variant()
    End Sub

    Public Sub Cmd_clearClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_clear.Click
        clear()
    End Sub

    ''' <summary>
    ''' Saving here covers any edits whose Leave event did not fire before the form closed.
    ''' </summary>
    Public Sub MainFormFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' at design time, there is no design_info_path, so exit the routine if there is no design_info_path
        If design_info_path = "" Then Exit Sub
        scan_for_changes()
        save_data()
    End Sub

    Public Sub Pcb_designerTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pcb_designer.TextChanged
        ' Assigning Text moves the caret to the start, so it is put back at the end to let typing
        ' continue normally.
        pcb_designer.Text = UCase(pcb_designer.Text)
        pcb_designer.Select(pcb_designer.Text.Length(), 0)
    End Sub

    Public Sub EngineerTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles engineer.TextChanged
        engineer.Text = UCase(engineer.Text)
        engineer.Select(engineer.Text.Length(), 0)
    End Sub

    Public Sub CoordinatorTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles coordinator.TextChanged
        coordinator.Text = UCase(coordinator.Text)
        coordinator.Select(coordinator.Text.Length(), 0)
    End Sub

    Public Sub Program_managerTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles program_manager.TextChanged
        program_manager.Text = UCase(program_manager.Text)
        program_manager.Select(program_manager.Text.Length(), 0)
    End Sub

    Public Sub Mechanical_designerTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mechanical_designer.TextChanged
        mechanical_designer.Text = UCase(mechanical_designer.Text)
        mechanical_designer.Select(mechanical_designer.Text.Length(), 0)
    End Sub

    ''' <summary>
    ''' Pushes the PCB part number into every variant's pcb_material entry and mirrors the part
    ''' number and revision into the fab-drawing fields. It saves only when a design is loaded and
    ''' the revision is also filled in.
    ''' </summary>
    Public Sub pcb_pnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb_pn.Leave
        Dim variant_names As New Collections.ArrayList
        Dim dict As Dictionary(Of String, String)
        variant_names.Clear()
        ' The keys are copied first because the loop below assigns into the variants dictionary,
        ' and doing that while enumerating the dictionary itself is not allowed.
        For Each kvp As KeyValuePair(Of String, Dictionary(Of String, String)) In variants
            variant_names.Add(kvp.Key)
        Next
        For Each vn As String In variant_names
            dict = variants.Item(vn)
            dict.Item("pcb_material") = pcb_pn.Text
            variants.Item(vn) = dict
        Next
        pcb_fab_drawing.Text = pcb_pn.Text
        pcb_fab_drawing_rev.Text = pcb_pn_rev.Text
        scan_for_changes()
        ' if it's a nil design_info_path, that only means that there is no design
        ' open, so you don't care about it -- don't save data.
        If design_info_path <> "" Then
            If pcb_pn_rev.Text <> "" Then
                save_data()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like pcb_pnLeave for the revision: it updates pcb_material_rev in every variant and
    ''' saves only when the part number is also filled in.
    ''' </summary>
    Public Sub pcb_pn_revLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb_pn_rev.Leave
        Dim variant_names As New Collections.ArrayList
        Dim dict As Dictionary(Of String, String)
        variant_names.Clear()
        For Each kvp As KeyValuePair(Of String, Dictionary(Of String, String)) In variants
            variant_names.Add(kvp.Key)
        Next
        For Each vn As String In variant_names
            dict = variants.Item(vn)
            dict.Item("pcb_material_rev") = pcb_pn_rev.Text
            variants.Item(vn) = dict
        Next
        scan_for_changes()
        ' if it's a nil design_info_path, that only means that there is no design
        ' open, so you don't care about it -- don't save data.
        If design_info_path <> "" Then
            If pcb_pn.Text <> "" Then
                save_data()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases the text and strips all spaces, so "ab 12" becomes "AB12", then moves the caret
    ''' to the end because replacing Text resets it.
    ''' </summary>
    Public Sub validate_text_input(ByVal tb As TextBox)
        Dim str As String

        str = tb.Text
        str = UCase(str)
        str = str.Replace(" ", "")
        tb.Text = str
        tb.SelectionStart = tb.Text.Length() + 1
    End Sub

    ''' <summary>
    ''' Like the other Leave handlers, it records changes first and saves only when a design-info
    ''' file is loaded, which avoids writing when no design is open.
    ''' </summary>
    Public Sub pcb_dirLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb_fab_drawing.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub pcb_dir_revLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb_fab_drawing_rev.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub design_files_zipLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles design_files_zip.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub design_files_zip_revLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles design_files_zip_rev.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub Pcb_designerLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb_designer.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub EngineerLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles engineer.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub CoordinatorLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles coordinator.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub Program_managerLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles program_manager.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub Mechanical_designerLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mechanical_designer.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    ''' <summary>
    ''' The form-level Leave catches focus leaving the form as a whole, in addition to the per-field
    ''' handlers.
    ''' </summary>
    Public Sub MainFormLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    ''' <summary>
    ''' Number fields such as this one go through validate_text_input, so spaces are removed as well
    ''' as case changed. The name and description fields are only upper-cased.
    ''' </summary>
    Public Sub Project_numTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles project_num.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub DescriptionTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles description.TextChanged
        description.Text = UCase(description.Text)
        description.Select(description.Text.Length(), 0)
    End Sub

    Public Sub pcb_pn_revTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pcb_pn_rev.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub pcb_fab_drawing_revTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pcb_fab_drawing_rev.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub design_files_zip_revTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles design_files_zip_rev.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub Change_numTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles change_num.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub Network_numTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles network_num.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub ActivityTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles activity.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub pcb_pnTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pcb_pn.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub pcb_fab_drawingTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pcb_fab_drawing.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub design_files_zipTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles design_files_zip.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        validate_text_input(tb)
    End Sub

    Public Sub Cmd_net_colorsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_net_colors.Click
        set_layer_colors()
    End Sub

    ''' <summary>
    ''' Unlike the field Leave handlers, this save runs without checking design_info_path.
    ''' </summary>
    Public Sub Dgv_variantsCellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv_variants.CellEndEdit
        save_data()
    End Sub

    Public Sub Reason_for_changeLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles reason_for_change.Leave
        scan_for_changes()
        If design_info_path <> "" Then save_data()

    End Sub

    Public Sub Cmd_sync_variantsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_sync_variants.Click
        ' open up a sub_dialog to display the variants. Present options of what to do with each one: (1) add to Design_Info
        ' as a new variant, (2) remove from .variant text file or Expedition database, 
        ' Jump into a completely different routine, and sync the variants in the pcb design to DesignInfo
        ' and behave according to what the user specifies.
        If standalone_file Then Exit Sub
        frm_sync_variants.Show()
    End Sub

    Public Sub Lbl_get_label_imagesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_get_label_images.Click
        create_label_images()
    End Sub

    ''' <summary>
    ''' This label offers the same action as the new-variant button, and the label below matches the
    ''' delete button.
    ''' </summary>
    Private Sub lbl_new_variant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_new_variant.Click
        frm_add_new_variant.Show()
    End Sub

    Private Sub lbl_delete_variant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_delete_variant.Click
        delete_variant()
    End Sub

#End Region

End Class
