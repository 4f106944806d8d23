Imports System.IO
Imports System.Threading
Imports System.Windows.Automation
Imports Ionic.Zip
Imports MGCPCB
Imports MGCPCBEngines

Public Module mod_fab_aux
    Public Sub get_fabdoc()
        Dim README_file_path As String
        'look for previously running instance of Expedition to connect to
        Fab_Connect()

        Debug.Print("MGC_DE_Connect is complete")
        ' fab_config_path is left unchanged when no Fablink document is found.
        If Not fabdoc Is Nothing Then
            fab_config_path = fabdoc.FullName
            ' InStrRev returns the 1-based position of the last "\", which as a Substring length
            ' keeps the backslash. For "C:\Job\Fab\panel" that position is 11, giving
            ' "C:\Job\Fab\" and then "C:\Job\Fab\Config\".
            fab_config_path = fab_config_path.Substring(0, InStrRev(fab_config_path, "\")) 'cut off the Fablink design name
            fab_config_path = fab_config_path + "Config\"
        End If
    End Sub

    Public Sub create_gerber_setup()
        ' The checks below read pcb_running and fab_running right after a fresh disconnect and
        ' connect.
        PCB_Disconnect()
        PCB_Connect()
        If pcb_running = False Then
            MsgBox("Expedition needs to be running on the design for this portion of the tool to work.")
            Exit Sub
        End If
        If export_from_fablink = True Then
            Fab_Disconnect()
            Fab_Connect()

            If fab_running = False Then
                MsgBox("Fablink needs to be running on the design for this portion of the tool to work.")
                Exit Sub
            End If
        End If
        ' Any error from showing the form is ignored.
        On Error Resume Next
        frm_gerber_setup.Show()
    End Sub
    Public Sub create_readme()
        Dim msg As String
        ' The special instructions file is removed first, so notes from an earlier readme are not
        ' picked up.
        If File.Exists(readme_special_instructions_path) = True Then File.Delete(readme_special_instructions_path)
        msg = "Do you want to add any special notes or instructions to the Readme file?"

        If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            frm_readme_special_instructions.Show()
        Else 'create read-me file
            create_readme_2()
        End If
    End Sub
    ''' <summary>
    ''' Merges every non-Contour .ncd file in gerber_path into matrev_Drill_ThruHolePlated.ncd and
    ''' deletes the sources. Contour files are skipped in all three passes, so they stay as separate
    ''' files. The output order is: header, every file's tool definitions, the speed/feed header,
    ''' every file's speed/feed lines, then the tail from T00 to the end.
    ''' </summary>
    Public Sub combine_drill_files()
        Dim dr_directory As New System.IO.DirectoryInfo(gerber_path)
        Dim dr_list() As System.IO.FileInfo = dr_directory.GetFiles("*.ncd")
        Dim my_file As System.IO.FileInfo
        Dim file_name, tool_def_startup, speed_feed_startup, startup, line As String
        Dim arrlist1 As New ArrayList
        Dim arrlist2 As New ArrayList
        Dim i As Integer
        Dim auc_index As Integer
        Dim sbl_startup As New System.Text.StringBuilder
        Dim list_file_contents As New ArrayList
        Dim list_arr1 As New ArrayList
        Dim list_arr2 As New ArrayList
        Dim list_arr3 As New ArrayList
        Dim list_arr1_speeds As New ArrayList
        Dim list_arr2_speeds As New ArrayList
        startup = ""
        tool_def_startup = ""

        'load up the startups and arraylists
        For Each my_file In dr_list
            file_name = my_file.Name.ToString
            If InStr(file_name, "Contour") > 0 Then
                Continue For
            End If
            file_name = gerber_path + file_name
            list_file_contents = read_file(file_name)
            tool_def_startup = ""
            'write out the file header
            i = 0
            ' InStr(..., "T") = 1 means the line starts with T, so the header is every line before
            ' the first such line. A file with no line starting with T runs the index past the end
            ' and throws.
            Do Until InStr(list_file_contents(i), "T") = 1
                line = list_file_contents(i)
                tool_def_startup = tool_def_startup + line + vbNewLine
                i = i + 1
            Loop

            'find the beginning of the speeds and feed startup commands
            For i = 0 To list_file_contents.Count - 1
                line = list_file_contents(i)
                If line = "%" Then
                    auc_index = i
                    Exit For
                End If
            Next

            speed_feed_startup = ""
            'write out the speeds and feeds section
            i = auc_index
            Do Until InStr(list_file_contents(i), "T") = 1
                line = list_file_contents(i)
                speed_feed_startup = speed_feed_startup + line + vbNewLine
                i = i + 1
            Loop

            'find the startup of the line
            For i = 0 To list_file_contents.Count - 1
                line = list_file_contents(i)
                ' The tail must start at a line that is exactly "T00". If there is none, auc_index
                ' keeps the index of the "%" line and the tail starts there.
                If line = "T00" Then
                    auc_index = i
                    Exit For
                End If
            Next

            startup = ""
            'write out the startup info and only the startup info
            i = auc_index
            Do Until i >= list_file_contents.Count
                line = list_file_contents(i)
                startup = startup + line + vbNewLine
                i = i + 1
            Loop
        Next

        'clear the lists
        list_arr1.Clear()
        list_arr2.Clear()
        'write out start of tool definitions to sbl
        For Each my_file In dr_list
            file_name = my_file.Name.ToString
            If InStr(file_name, "Contour") > 0 Then
                Continue For
            End If
            file_name = gerber_path + file_name

            'write out the file header
            list_file_contents = read_file(file_name)

            'find where tool definitions start
            For i = 0 To list_file_contents.Count - 1
                If InStr(list_file_contents(i), "T") = 1 Then
                    auc_index = i
                    Exit For
                End If
            Next
            'add tool definitions to list_arr1
            i = auc_index
            ' Tool definitions run from the first line starting with T up to, but not including,
            ' the next "%" line. Each file needs that "%" line or the loop runs past the end and
            ' throws.
            Do Until list_file_contents(i) = "%"
                list_arr1.Add(list_file_contents(i))
                i = i + 1
            Loop
            auc_index = i

            'find beginning of speed & feed definitions
            For i = auc_index To list_file_contents.Count - 1
                If InStr(list_file_contents(i), "T") = 1 Then
                    auc_index = i
                    Exit For
                End If
            Next

            'add speed & feed definitions to list_arr2
            i = auc_index
            ' Collection stops before "T00". The T00 line and everything after it come only from
            ' startup.
            Do Until list_file_contents(i) = "T00"
                list_arr2.Add(list_file_contents(i))
                i = i + 1
            Loop
        Next

        sbl_startup.Length = 0
        ' Each section string already ends in vbNewLine, so AppendLine leaves an empty line after
        ' the header, the speed/feed header and the tail.
        sbl_startup.AppendLine(tool_def_startup) 'output the file startup to sbl
        'output the tool startups to sbl
        For i = 0 To list_arr1.Count - 1
            sbl_startup.AppendLine(list_arr1(i))
        Next

        sbl_startup.AppendLine(speed_feed_startup) 'output the speed and feed startup to sbl

        'output the spped and feed startups to sbl
        For i = 0 To list_arr2.Count - 1
            sbl_startup.AppendLine(list_arr2(i))
        Next

        sbl_startup.AppendLine(startup) 'output the az header to sbl

        'save file as Plated Ruffing Drill
        For Each my_file In dr_list
            file_name = my_file.Name.ToString
            If InStr(file_name, "Contour") > 0 Then
                Continue For
            End If
            file_name = gerber_path + file_name
            If File.Exists(file_name) = True Then File.Delete(file_name)
        Next
        save_file(sbl_startup.ToString, "", gerber_path + matrev + "_Drill_ThruHolePlated.ncd")

    End Sub
    ''' <summary>
    ''' Returns "file name&lt;TAB&gt;description" entries, Gerber files first, then drill files. On
    ''' a setup problem it shows a message and instead returns a single marker entry:
    ''' "gerber_path_does_not_exist", "no_gerber_files" or "no_drill_files". Callers must test for
    ''' these.
    ''' </summary>
    Public Function get_gerber_drill_filenames_for_readme() As ArrayList
        Dim gbr_list() As FileInfo
        Dim dr_list() As FileInfo
        Dim file_list As New ArrayList
        Dim my_file As FileInfo
        Dim tokens() As String
        Dim i As Integer
        Dim tmp As String

        Dim dr_directory As New DirectoryInfo(gerber_path)

        dr_list = dr_directory.GetFiles("*.ncd")
        gbr_list = dr_directory.GetFiles("*.gdo")

        Debug.Print("ubound dr_list is " & UBound(dr_list))

        file_list.Clear()

        If gerber_path = "" Then
            MsgBox("The paths for this design are not set up properly.  Please restart the process.")
            file_list.Add("gerber_path_does_not_exist")
            Return file_list
        End If

        ' UBound of an empty array is -1.
        If UBound(gbr_list) = -1 Then
            MsgBox("There are no Gerber files in the output directory (" + gerber_path + "). Please output Gerber data.")
            file_list.Add("no_gerber_files")
            Return file_list
        End If

        If UBound(dr_list) = -1 Then
            MsgBox("There are no Drill files in the output directory (" + gerber_path + "). Please output Drill data.")
            file_list.Add("no_drill_files")
            Return file_list
        End If

        i = 0
        For Each my_file In gbr_list
            i = i + 1         'loop for each gerber file found
            Debug.Print("found " + my_file.Name.ToString)
            tmp = my_file.Name.ToString 'use tmp to get the layer number

            ' Names are expected as matrev_<key>.gdo. With matrev "ABC", "ABC_L3.gdo" gives the
            ' key "L3", which is looked up in dct_readme_setup.
            tmp = tmp.Replace(matrev + "_", "")
            tmp = tmp.Replace(".gdo", "")
            Debug.Print("file_list count is " & file_list.Count)
            If dct_readme_setup.ContainsKey(tmp) = True Then
                file_list.Add(my_file.Name.ToString + vbTab + dct_readme_setup(tmp))
                Debug.Print("adding " + my_file.Name.ToString + vbTab + dct_readme_setup(tmp) + " to file_list")
                Debug.Print("file_list count is " & file_list.Count)
            End If

            'write out the file info for the gerber files
            If InStr(1, tmp, "L") = 1 Then
                tmp = tmp.Replace("L", "")
                Select Case tmp
                    Case "1"
                        file_list.Add(my_file.Name.ToString + vbTab + "Layer 1 TOP Gerber 274X")
                        Debug.Print("adding " + my_file.Name.ToString + vbTab + "Layer 1 TOP Gerber 274X to file_list")
                        Debug.Print("file_list count is " & file_list.Count)
                    Case pcbdoc.LayerCount
                        file_list.Add(my_file.Name.ToString + vbTab + "Layer " + pcbdoc.LayerCount.ToString + " BOTTOM Gerber 274X")
                        Debug.Print("adding " + my_file.Name.ToString + vbTab + "Layer " + pcbdoc.LayerCount.ToString + " BOTTOM Gerber 274X to file_list")
                        Debug.Print("file_list count is " & file_list.Count)
                    Case Else
                        file_list.Add(my_file.Name.ToString + vbTab + "Layer " + tmp + " Gerber 274X")
                        Debug.Print("adding " + my_file.Name.ToString + vbTab + "Layer " + tmp + " Gerber 274X to file_list")
                        Debug.Print("file_list count is " & file_list.Count)
                End Select

            End If
        Next

        Debug.Print("there are " + file_list.Count.ToString + " items in file_list after adding the gerber files; " & i & " items in gbr_list")

        'write out the filenames for the drill files
        For Each my_file In dr_list
            tmp = my_file.Name.ToString
            ' "> 1" rejects a match at the very start of the name. Drill names carry the
            ' matrev_Drill_ prefix, so the key is never at position 1.
            If InStr(tmp, "ContourNonPlated") > 1 Then
                file_list.Add(my_file.Name + vbTab + "NC Drill, Non-Plated Contour")
                Continue For
            End If
            If InStr(tmp, "ContourPlated") > 1 Then
                file_list.Add(my_file.Name + vbTab + "NC Drill, Plated Contour")
                Continue For
            End If
            If InStr(tmp, "ThruHoleNonPlated") > 1 Then
                file_list.Add(my_file.Name + vbTab + "NC Drill, Non-Plated Through Hole")
                Continue For
            End If

            If InStr(tmp, "ThruHolePlated") > 1 Then
                file_list.Add(my_file.Name + vbTab + "NC Drill, Plated Through Hole")
                Continue For
            End If
            'if it got to here, then the file is a Ruffing Layer Pair drill file
            'create the string to describe the ruffing layer pair

            tmp = tmp.Replace(matrev + "_Drill_", "")
            tmp = tmp.Replace("Plated.ncd", "")
            file_list.Add(my_file.Name + vbTab + "NC Drill, Plated, Layers " + tmp)
        Next

        Debug.Print("there are " + file_list.Count.ToString + " items in file_list after adding the drill files")
        Return file_list
    End Function
    ''' <summary>
    ''' Returns True only when every cell in needed_cells exists in the Fablink document. Otherwise
    ''' it lists the missing names in one message and returns False. With no fabdoc it returns False
    ''' without checking.
    ''' </summary>
    Public Function verify_cells_fablink() As Boolean
        Dim i As Integer
        Dim msg, tmp As String

        Dim cell_status As Boolean = True
        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for this function to work.")
            Return False
        End If
        'get a list of the symbol names and 'package' names in the pcb file

        Dim a_par() As Object 'Create a stack for the Cell- and Checkpoint-names.
        'get all cell names
        a_par = fabdoc.CellNames(EPcbCelltype.epcbCelltypeAll, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)
        current_cells.Clear()
        For i = 0 To UBound(a_par) 'Loop through all cell names.
            current_cells.Add(a_par(i)) 'Add the name to the list
        Next

        ' The same eight names are listed in verify_cells_expedition; keep the two lists in step.
        needed_cells.Clear()
        needed_cells.Add("INFOBLK_2011")
        needed_cells.Add("ITAR_STATEMENT_A11")
        needed_cells.Add("BIS_STATEMENT_A11")
        needed_cells.Add("90COR")
        needed_cells.Add("128THOLE")
        needed_cells.Add("FIDUT")
        needed_cells.Add("COMPASS")
        needed_cells.Add("031NPT")

        msg = "The following cells need to be added to this design using Library Serivces:" + vbCrLf + vbCrLf

        For i = 0 To needed_cells.Count - 1
            ' Contains compares exact strings, so a cell name that differs only in case counts as
            ' missing.
            If current_cells.Contains(needed_cells.Item(i)) = False Then
                tmp = needed_cells.Item(i)
                msg = msg + tmp + vbCrLf
                cell_status = False
            End If
        Next

        If cell_status = True Then
            Return True
        Else
            MsgBox(msg)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same check as verify_cells_fablink, run against pcbdoc.
    ''' </summary>
    Public Function verify_cells_expedition() As Boolean
        Dim i As Integer
        Dim msg, tmp As String

        Dim cell_status As Boolean = True
        'get a list of the symbol names and 'package' names in the pcb file

        Dim a_par() As Object 'Create a stack for the Cell- and Checkpoint-names.
        'get all cell names
        a_par = pcbdoc.CellNames(EPcbCelltype.epcbCelltypeAll, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)
        current_cells.Clear()
        For i = 0 To UBound(a_par) 'Loop through all cell names.
            current_cells.Add(a_par(i)) 'Add the name to the list
        Next

        needed_cells.Clear()
        needed_cells.Add("INFOBLK_2011")
        needed_cells.Add("ITAR_STATEMENT_A11")
        needed_cells.Add("BIS_STATEMENT_A11")
        needed_cells.Add("90COR")
        needed_cells.Add("128THOLE")
        needed_cells.Add("FIDUT")
        needed_cells.Add("COMPASS")
        needed_cells.Add("031NPT")

        msg = "The following cells need to be added to this design using Library Serivces:" + vbCrLf + vbCrLf

        For i = 0 To needed_cells.Count - 1
            If current_cells.Contains(needed_cells.Item(i)) = False Then
                tmp = needed_cells.Item(i)
                msg = msg + tmp + vbCrLf
                cell_status = False
            End If
        Next

        If cell_status = True Then
            Return True
        Else
            MsgBox(msg)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Makes sure every user layer listed in GALROZA_userlayer_list.txt, one name per line, exists
    ''' in the active document. That is pcbdoc when export_from_expedition is set, otherwise fabdoc.
    ''' usrlyr_list ends up holding the names after creation.
    ''' </summary>
    Public Sub load_GALROZA_userlayers()
        Dim ulayer As UserLayer
        Dim ulayers As UserLayers
        Dim sbl_user_layers As New System.Text.StringBuilder
        Dim i As Integer

        GALROZA_userlayers = New ArrayList
        'load the userlayers list into an array list
        Using myfile As StreamReader = New StreamReader(setup_path + "GALROZA_userlayer_list.txt")
            Do Until myfile.Peek = -1
                GALROZA_userlayers.Add(myfile.ReadLine)
            Loop
        End Using

        Try
            If export_from_expedition = True Then
                ulayers = pcbdoc.UserLayers
            Else
                ulayers = fabdoc.UserLayers
            End If
            usrlyr_list.Clear()
            For Each ulayer In ulayers
                usrlyr_list.Add(ulayer.Name)
            Next
            ''''compare usrlyr_list to GALROZA_userlayers
            For i = 0 To GALROZA_userlayers.Count - 1
                ' The name comparison is exact and case-sensitive.
                If usrlyr_list.Contains(GALROZA_userlayers(i)) = False Then
                    If export_from_expedition = True Then
                        CreateUserLayer(GALROZA_userlayers(i), pcbdoc)
                    Else
                        CreateUserLayer(GALROZA_userlayers(i), fabdoc)
                    End If
                End If
            Next

            ''''update the usrlyr_list
            If export_from_expedition = True Then
                ulayers = pcbdoc.UserLayers
            Else
                ulayers = fabdoc.UserLayers
            End If
            usrlyr_list.Clear()
            For Each ulayer In ulayers
                usrlyr_list.Add(ulayer.Name)
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies the four GALROZA dimension scheme files from setup_path into the Fablink config
    ''' folder. Existing files are never overwritten, so local edits survive.
    ''' </summary>
    Public Sub load_fab_dim_schemes()
        get_fabdoc()
        ' If fab_config_path is still empty, the default folder under path is used. If that folder
        ' does not exist, nothing is copied.
        If fab_config_path = "" Then
            fab_config_path = design_path & "PCB\Fabrication\Config\"
            If Not Directory.Exists(fab_config_path) Then
                Exit Sub
            End If
        End If

        Dim my_file As String = "GALROZA_Dimensions_Panel.dim"
        If File.Exists(fab_config_path + my_file) = False Then
            ' File.Copy throws if the source file is missing from setup_path.
            File.Copy(setup_path + my_file, fab_config_path + my_file)
            MsgBox("file copied to " + fab_config_path + my_file)
        End If

        my_file = "GALROZA_Dimensions_Panel_Basic.dim"
        If File.Exists(fab_config_path + my_file) = False Then
            File.Copy(setup_path + my_file, fab_config_path + my_file)
        End If

        my_file = "GALROZA_Dimensions_Panel_Overall.dim"
        If File.Exists(fab_config_path + my_file) = False Then
            File.Copy(setup_path + my_file, fab_config_path + my_file)
        End If

        my_file = "GALROZA_Dimensions_Scoring.dim"
        If File.Exists(fab_config_path + my_file) = False Then
            File.Copy(setup_path + my_file, fab_config_path + my_file)
        End If

        If fab_config_path = "" Then
            fab_config_path = design_path & "PCB\Fabrication\Config\"
            If Not Directory.Exists(fab_config_path) Then
                Exit Sub
            End If
        End If
    End Sub
    Public Sub load_select_userlayer_combobox()
        Dim ulayers As UserLayers
        Dim ulayer As UserLayer
        'populates the select userlayer combobox with userlayer names from the PCB file
        MainForm.cbo_select_userlayer.Items.Clear()

        If pcb_running = True Then
            ulayers = pcbdoc.UserLayers
            For Each ulayer In ulayers
                MainForm.cbo_select_userlayer.Items.Add(ulayer.Name)
                ' Setting SelectedIndex on each pass leaves the first name selected. With no user
                ' layers, or no PCB running, the box stays empty.
                MainForm.cbo_select_userlayer.SelectedIndex = 0
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fixed scheme with sizes in mils and values shown in inches to 3 decimals with trailing
    ''' zeros, so 1.5 shows as 1.500.
    ''' </summary>
    Public Function setup_dim_schemes(schm As DimensionScheme) As DimensionScheme
        Debug.Print("in setup_dim_schemes")

        schm.ArrowHeight(EPcbUnit.epcbUnitMils) = 40
        schm.ArrowWidth(EPcbUnit.epcbUnitMils) = 120
        schm.ExtensionGap(EPcbUnit.epcbUnitMils) = 50
        schm.IncludeUnit = False
        schm.LineStyle = EPcbGraphicsLineType.epcbGraphicsLineSolid
        schm.LineWidth(EPcbUnit.epcbUnitMils) = 1
        schm.Precision = 3
        schm.TextFont = "Arial"
        schm.TextHeight(EPcbUnit.epcbUnitMils) = 80
        schm.TrailingZeros = True
        schm.Unit = EPcbUnit.epcbUnitInch
        Debug.Print("scheme.name: " + schm.Name)
        Return schm
    End Function

    ''' <summary>
    ''' Like setup_dim_schemes, but values are shown in the design's current unit with matching
    ''' decimals: mils 0, inch 3, mm 2, um 0. For example, 38.1 mm shows as 38.10, and any other
    ''' unit gets 0 decimals. Arrow, gap, line and text sizes stay in mils whatever the display
    ''' unit.
    ''' </summary>
    Public Function setup_dim_schemes_pcb(schm As DimensionScheme) As DimensionScheme
        Dim iUnits As Integer
        'determine the correct # of digits after the decimal point based on units
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                iUnits = 0
            Case EPcbUnit.epcbUnitInch
                iUnits = 3
            Case EPcbUnit.epcbUnitMM
                iUnits = 2
            Case EPcbUnit.epcbUnitUM
                iUnits = 0
        End Select

        schm.ArrowHeight(EPcbUnit.epcbUnitMils) = 40
        schm.ArrowWidth(EPcbUnit.epcbUnitMils) = 120
        schm.ExtensionGap(EPcbUnit.epcbUnitMils) = 50
        schm.IncludeUnit = False
        schm.LineStyle = EPcbGraphicsLineType.epcbGraphicsLineSolid
        schm.LineWidth(EPcbUnit.epcbUnitMils) = 1
        schm.Precision = iUnits
        schm.TextFont = "Arial"
        schm.TextHeight(EPcbUnit.epcbUnitMils) = 80
        schm.TrailingZeros = True
        schm.Unit = pcbdoc.CurrentUnit

        Return schm
    End Function
    Public Sub update_panel()
        'update panel
        MainForm.lbl_status.Text = "Update PCB Data in Panel in progress . . . WATCH FOR MESSAGES IN THE FABLINK WINDOW"
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        get_fabdoc()

        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for the Update Panel function to work.")
            Exit Sub
        End If

        Dim fab_gui As Gui
        ' The panel is saved before the unload, upload and update commands, which run through the
        ' GUI by their command names. Trivial dialogs are suppressed only for these three
        ' commands.
        fabdoc.Save()
        fab_gui = fabapp.Gui
        fab_gui.SuppressTrivialDialogs = True
        fab_gui.ProcessCommand("Unload All Design Data")
        fab_gui.ProcessCommand("Upload All Design Data")
        fab_gui.ProcessCommand("Update All Design Data")
        fab_gui.SuppressTrivialDialogs = False
        ' Afterwards, any layer from GALROZA_userlayer_list.txt that the panel lacks is created.
        load_GALROZA_userlayers()

        MainForm.lbl_status.Text = "Update PCB data in Panel is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
    End Sub

    Public Sub output_odb_pcb()

        Dim pcb_obj As MGCPCBEngines.ODBPPOutputEngine
        Dim err_msg As String
        Dim i As Integer
        Dim sbl_output As New System.Text.StringBuilder

        create_verify_directories() ' changed 2023.02.21

        'load the ODB++ variables for the PCB file
        pcb_odb_setup_path = pcb_config_path + "ODBSetup.ocf"
        pcb_odb_setup_path_e = pcb_config_path + "ODBSetup.eocf" '2023.02.22

        MainForm.lbl_status.Text = "Output ODB++ in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        pcb_odb_output_path = fab_dir_path
        pcb_odb_job_name = pcb_matl + "_" + pcb_matl_rev + "_odb_pcb"

        'cleanup pre-existing files
        If Directory.Exists(pcb_odb_output_path + pcb_odb_job_name) Then Directory.Delete(pcb_odb_output_path + pcb_odb_job_name, True)
        If File.Exists(pcb_odb_output_path + pcb_odb_job_name + ".tgz") Then File.Delete(pcb_odb_output_path + pcb_odb_job_name + ".tgz")

        create_odb_setup_file() '2023.02.22

        pcb_obj = Nothing
        Try
            pcb_obj = CreateObject("MGCPCBEngines.ODBPPOutputEngine")

            pcb_obj.DesignFileName = pcbdoc.FullName '2023.02.22
            ' The engine reads the .eocf copy written by create_odb_setup_file.
            pcb_obj.SetupFileName = pcb_config_path + "ODBSetup.eocf"

            pcb_obj.Go()
        Catch ex As Exception
            err_msg = "There was an error while trying to create the ODB++ output." & vbCrLf & vbCrLf
            err_msg = err_msg & "It is most likely that the PCB variant data has not been created then updated in Fablink." & vbCrLf & vbCrLf
            err_msg = err_msg & "Try doing that then run the ODB++ output function again."
            Debug.Print("try number " + i.ToString + " to start odbgen;" + vbCrLf + err_msg + vbCrLf)
            sbl_output.AppendLine("try number " + i.ToString + " to start odbgen;" + vbCrLf + err_msg + vbCrLf)
            Clipboard.SetText(sbl_output.ToString)
        End Try

        ' Waits 2 seconds, then removes the job folder; the .tgz is not deleted here.
        Threading.Thread.Sleep(2000)
        If Directory.Exists(pcb_odb_output_path + pcb_odb_job_name) Then Directory.Delete(pcb_odb_output_path + pcb_odb_job_name, True)

        MainForm.lbl_status.Text = "ODB++ generation is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green

    End Sub
    ''' <summary>
    ''' Builds the ODB++ setup from the tagged sections of odb++_setup.txt plus generated parts. The
    ''' order is: header, date, user layers, documentation, drill layers, layers_to_export, copper
    ''' layers, layers_to_export_2, footer_1, output directory and job name, then footer_2. The same
    ''' text is saved to both the .ocf and the .eocf path.
    ''' </summary>
    Public Sub create_odb_setup_file()
        Dim odb_setup_file_path As String

        Dim list_arr As New List(Of String)
        Dim list_arr2 As New List(Of String)
        Dim arr_list_odb_setup_template As New ArrayList

        Dim sbl_header As New System.Text.StringBuilder
        Dim sbl_documentation As New System.Text.StringBuilder
        Dim sbl_pcb_layers As New System.Text.StringBuilder
        Dim sbl_pcb_layers_2 As New System.Text.StringBuilder
        Dim sbl_footer_1 As New System.Text.StringBuilder
        Dim sbl_footer_2 As New System.Text.StringBuilder
        Dim sbl_config As New System.Text.StringBuilder
        Dim dte As DateTime = Date.Now

        'read lines from template
        'setup_path has a final \
        MainForm.lbl_status.Text = "Reading ODB++ setup file . . . "
        System.Windows.Forms.Application.DoEvents()
        arr_list_odb_setup_template.Clear()

        arr_list_odb_setup_template = read_file(setup_path + "odb++_setup.txt")

        sbl_header.Length = 0
        sbl_documentation.Length = 0
        sbl_pcb_layers.Length = 0
        sbl_pcb_layers_2.Length = 0
        sbl_footer_1.Length = 0
        sbl_footer_2.Length = 0


        For i = 0 To arr_list_odb_setup_template.Count - 1
            'load up the heading
            If InStr(arr_list_odb_setup_template(i), "<header>") > 0 Then
                ' VB allows changing i inside the For loop. After a section, i rests on its
                ' closing tag, and the checks below look at that same line.
                i = i + 1
                Do Until arr_list_odb_setup_template(i) = "</header>"
                    sbl_header.AppendLine(arr_list_odb_setup_template(i))
                    i = i + 1
                Loop
            End If

            'load up the documentation
            If InStr(arr_list_odb_setup_template(i), "<odbpp_documentation>") > 0 Then
                i = i + 1
                Do Until arr_list_odb_setup_template(i) = "</odbpp_documentation>"
                    sbl_documentation.AppendLine(arr_list_odb_setup_template(i))
                    i = i + 1
                Loop
            End If

            'load up the Layers
            If InStr(arr_list_odb_setup_template(i), "<layers_to_export>") > 0 Then
                i = i + 1
                Do Until arr_list_odb_setup_template(i) = "</layers_to_export>"
                    sbl_pcb_layers.AppendLine(arr_list_odb_setup_template(i))
                    i = i + 1
                Loop
            End If

            'load up the Layers 2
            If InStr(arr_list_odb_setup_template(i), "<layers_to_export_2>") > 0 Then
                i = i + 1
                Do Until arr_list_odb_setup_template(i) = "</layers_to_export_2>"
                    sbl_pcb_layers_2.AppendLine(arr_list_odb_setup_template(i))
                    i = i + 1
                Loop
            End If

            'load up footer_1
            If InStr(arr_list_odb_setup_template(i), "<footer_1>") > 0 Then
                i = i + 1
                Do Until arr_list_odb_setup_template(i) = "</footer_1>"
                    sbl_footer_1.AppendLine(arr_list_odb_setup_template(i))
                    i = i + 1
                Loop
            End If

            'load up footer_2
            If InStr(arr_list_odb_setup_template(i), "<footer_2>") > 0 Then
                i = i + 1
                Do Until arr_list_odb_setup_template(i) = "</footer_2>"
                    sbl_footer_2.AppendLine(arr_list_odb_setup_template(i))
                    i = i + 1
                Loop
            End If
        Next

        'combine all the pieces and save configuration file
        MainForm.lbl_status.Text = "Adding header to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Length = 0
        sbl_config.Append(sbl_header.ToString) 'add the heading

        MainForm.lbl_status.Text = "Adding date/time to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.AppendLine(get_odb_datetime) 'add the date/time

        MainForm.lbl_status.Text = "Adding Userlayers to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(get_odb_userlayers_string.ToString) 'add the userlayers

        MainForm.lbl_status.Text = "Adding documentation entries to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(sbl_documentation.ToString)

        MainForm.lbl_status.Text = "Adding Drill Layers to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(get_odb_drill_layers) 'add the drill layers

        MainForm.lbl_status.Text = "Adding additional export layers to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(sbl_pcb_layers.ToString) 'add the additional export layers

        MainForm.lbl_status.Text = "Adding copper layers to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(get_odb_copper_layers.ToString) 'add the copper layers
        sbl_config.Append(sbl_pcb_layers_2.ToString) 'add back export layers

        MainForm.lbl_status.Text = "Adding footer to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(sbl_footer_1.ToString)

        MainForm.lbl_status.Text = "Adding output path to ODB++ configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        sbl_config.Append(get_odb_output_path.ToString)
        sbl_config.Append(sbl_footer_2.ToString)
        MainForm.lbl_status.Text = "Saving ODB++ configuration files . . . "
        System.Windows.Forms.Application.DoEvents()

        ' PCB mode uses the paths set by output_odb_pcb; otherwise the paths come from
        ' output_odb_fab. They must be set before this method runs.
        If export_from_expedition = True Then
            save_file(sbl_config.ToString, "", pcb_odb_setup_path)
            save_file(sbl_config.ToString, "", pcb_odb_setup_path_e)
        Else
            save_file(sbl_config.ToString, "", fab_odb_setup_path)
            save_file(sbl_config.ToString, "", fab_odb_setup_path_e)
        End If
    End Sub
    ''' <summary>
    ''' Builds the .DATE line with a 12-hour clock and AM/PM added by hand; at 14:05:09 the time
    ''' reads "2:05:09 PM". The "/" in the format is replaced by the current culture's date
    ''' separator.
    ''' </summary>
    Public Function get_odb_datetime() As String
        Dim dte As DateTime = Nothing
        Dim tmp, ampm As String

        dte = Now
        tmp = "HH"

        ' "HH" gives "00" to "23", and the string is compared as a number, so hours 12 to 23 are
        ' PM.
        If dte.ToString(tmp) > 11 Then
            ampm = "PM"
        Else
            ampm = "AM"
        End If

        tmp = "M/d/yyyy h:mm:ss "
        get_odb_datetime = ".DATE """ + dte.ToString(tmp) + ampm + """"

        Return get_odb_datetime
    End Function
    ''' <summary>
    ''' Builds the .USERLAYERS block. a11 maps to both solder masks, both silkscreens and every
    ''' copper layer. Any name containing BACKDRILL, in any case, is exported as USR_&lt;name&gt;.
    ''' element_t and element_b are left out, and every other user layer is listed with INCLUDE NO.
    ''' </summary>
    Public Function get_odb_userlayers_string() As System.Text.StringBuilder
        Dim lyrs As UserLayers
        Dim lyr As UserLayer
        Dim load_ok As Boolean
        Dim sbl_config As New System.Text.StringBuilder

        sbl_config.Length = 0
        sbl_config.AppendLine(".USERLAYERS")
        sbl_config.AppendLine(" ..ANYINCLUDES YES")
        If export_from_expedition = True Then
            lyrs = pcbdoc.UserLayers
        Else
            lyrs = fabdoc.UserLayers
        End If
        For Each lyr In lyrs
            load_ok = True 'reset this for each userlayer we go through
            ' The tests for a11, element_t and element_b are case-sensitive, unlike the BACKDRILL
            ' test.
            If lyr.Name = "a11" Then
                sbl_config.AppendLine(" ..NAME ""a11""")
                sbl_config.AppendLine("...INCLUDE YES")
                sbl_config.AppendLine("...MAPPEDTO TOPSOLDERMASK")
                sbl_config.AppendLine("....USER_LAYER_NAME ""TOPSOLDERMASK""")
                sbl_config.AppendLine("...MAPPEDTO BOTTOMSOLDERMASK")
                sbl_config.AppendLine("....USER_LAYER_NAME ""BOTTOMSOLDERMASK""")
                sbl_config.AppendLine("...MAPPEDTO TOPSILKSCREEN")
                sbl_config.AppendLine("....USER_LAYER_NAME ""TOPSILKSCREEN""")
                sbl_config.AppendLine("...MAPPEDTO BOTTOMSILKSCREEN")
                sbl_config.AppendLine("....USER_LAYER_NAME ""BOTTOMSILKSCREEN""")
                ' The copper count comes from pcbdoc even when the user layers come from fabdoc; 4
                ' layers give LAYER1 to LAYER4.
                For i = 1 To pcbdoc.LayerCount
                    sbl_config.AppendLine("  ...MAPPEDTO LAYER" & i)
                    sbl_config.AppendLine("  ....USER_LAYER_NAME ""LAYER" & i & """")
                Next
                load_ok = False 'we've loaded this and we don't want it to load after this
            End If

            If InStr(UCase(lyr.Name), "BACKDRILL") > 0 Then
                sbl_config.AppendLine(" ..NAME """ & lyr.Name & """")
                sbl_config.AppendLine("  ...INCLUDE YES")
                sbl_config.AppendLine("  ...MAPPEDTO USE_USER_LAYER")
                sbl_config.AppendLine("  ....USER_LAYER_NAME ""USR_" & lyr.Name & """")
                load_ok = False
            End If

            If lyr.Name = "element_t" Then
                load_ok = False 'do not include this one
            End If

            If lyr.Name = "element_b" Then
                load_ok = False 'do not include this one
            End If

            If load_ok = True Then 'if the layer isn't anything special
                sbl_config.AppendLine(" ..NAME """ & lyr.Name & """")
                sbl_config.AppendLine("  ...INCLUDE NO")
                sbl_config.AppendLine("  ...MAPPEDTO USE_USER_LAYER")
                sbl_config.AppendLine("  ....USER_LAYER_NAME ""USR_" & lyr.Name & """")
            End If

        Next

        Return sbl_config
    End Function
    ''' <summary>
    ''' One entry per copper layer, named by its number: a 6-layer board gives "1" to "6", mapped to
    ''' LAYER1 to LAYER6.
    ''' </summary>
    Public Function get_odb_copper_layers() As System.Text.StringBuilder
        Dim sbl_config As New System.Text.StringBuilder
        Dim i As Integer

        sbl_config.Length = 0 'reset the sbl

        For i = 1 To pcbdoc.LayerCount
            sbl_config.AppendLine(" ..NAME """ & i & """")
            sbl_config.AppendLine("  ...MAPPEDTO LAYER" & i)
            sbl_config.AppendLine("  ...INCLUDE YES")
        Next

        Return sbl_config
    End Function
    Public Function get_odb_output_path() As System.Text.StringBuilder
        Dim sbl_config As New System.Text.StringBuilder

        sbl_config.Length = 0
        pcb_odb_output_path = fab_dir_path
        ' The path is written with doubled backslashes, so C:\Fab\ becomes "C:\\Fab\\".
        ' pcb_odb_output_path holds that form only while the line is built and is set back to
        ' fab_dir_path at the end, because output_odb_pcb uses it as a real path for cleanup.
        pcb_odb_output_path = pcb_odb_output_path.Replace("\", "\\")
        sbl_config.AppendLine(".OutputDirectory """ & pcb_odb_output_path & """")
        ' The job name must already have been set by output_odb_pcb or output_odb_fab.
        If export_from_expedition = True Then
            sbl_config.AppendLine(".OutputJobName """ & pcb_odb_job_name & """")
        Else
            sbl_config.AppendLine(".OutputJobName """ & fab_odb_job_name & """")
        End If
        pcb_odb_output_path = fab_dir_path

        Return sbl_config
    End Function

    Public Function get_odb_drill_layers() As System.Text.StringBuilder
        Dim sbl_config As New System.Text.StringBuilder

        'create PCBLayerRange for named layer pair
        Dim start_layer As Integer
        Dim end_layer As Integer

        Dim range As LayerRange = Nothing
        Dim rngs As LayerRanges = Nothing
        Dim range_name As String
        Dim arrlist As New ArrayList
        Dim i As Integer
        Dim setup_param As SetupParameter

        arrlist.Clear()
        setup_param = pcbdoc.SetupParameter
        rngs = setup_param.ViaLayerRanges
        Dim iSetups As Integer

        For Each range In rngs
            start_layer = range.StartLayer
            end_layer = range.EndLayer
            ' Each via layer range becomes d_<start>_<end>; layers 1 to 4 give "d_1_4".
            range_name = "d_" & start_layer & "_" & end_layer
            arrlist.Add(range_name)
        Next

        sbl_config.Length = 0
        For i = 0 To arrlist.Count - 1
            sbl_config.AppendLine(" ..NAME """ & arrlist(i) & Chr(34))
            sbl_config.AppendLine("  ...INCLUDE YES")
        Next

        Return sbl_config
    End Function
    Public Sub output_odb_fab()

        Dim pcb_obj As MGCPCBEngines.ODBPPOutputEngine
        Dim i As Integer
        Dim sbl_output As New System.Text.StringBuilder
        Dim err_msg As String

        create_verify_directories()

        'load the ODB++ variables for the Fablink file
        If export_from_fablink = True Then
            If fab_running = False Then get_fabdoc()
            If fabdoc Is Nothing Then
                MsgBox("Fablink needs to be running for the Output ODB++ function to work.")
                Exit Sub
            End If
        End If

        ' These paths must be set before create_odb_setup_file, which saves to them when
        ' export_from_expedition is False.
        fab_odb_setup_path = fab_config_path + "ODBSetup.ocf"
        fab_odb_setup_path_e = fab_config_path + "ODBSetup.eocf" '2003.02.22

        MainForm.lbl_status.Text = "Output ODB++ in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        'cleanup pre-existing files
        fab_odb_output_path = fab_dir_path
        fab_odb_job_name = pcb_matl + "_" + pcb_matl_rev + "_odb_panel"

        If Directory.Exists(fab_odb_output_path + fab_odb_job_name) Then Directory.Delete(fab_odb_output_path + fab_odb_job_name, True)
        If File.Exists(fab_odb_output_path + fab_odb_job_name + ".tgz") Then File.Delete(fab_odb_output_path + fab_odb_job_name + ".tgz")

        'create new setup files
        MainForm.lbl_status.Text = "Output ODB++ cleanup complete. About to start configuration . . . "
        System.Windows.Forms.Application.DoEvents()
        create_odb_setup_file()

        MainForm.lbl_status.Text = "Output ODB++ configuration complete. ODB++ Outpput Engine in progress . . . "
        System.Windows.Forms.Application.DoEvents()

        pcb_obj = Nothing
        Try
            pcb_obj = CreateObject("MGCPCBEngines.ODBPPOutputEngine")

            pcb_obj.DesignFileName = fabdoc.FullName
            pcb_obj.SetupFileName = fab_config_path + "ODBSetup.eocf"

            pcb_obj.Go()
        Catch ex As Exception
            err_msg = "There was an error while trying to create the ODB++ output." & vbCrLf & vbCrLf
            err_msg = err_msg & "It is most likely that the PCB variant data has not been created then updated in Fablink." & vbCrLf & vbCrLf
            err_msg = err_msg & "Try doing that then run the ODB++ output function again."
            Debug.Print("try number " + i.ToString + " to start odbgen;" + vbCrLf + err_msg + vbCrLf)
            sbl_output.AppendLine("try number " + i.ToString + " to start odbgen;" + vbCrLf + err_msg + vbCrLf)
            Clipboard.SetText(sbl_output.ToString)
        End Try

        MainForm.lbl_status.Text = "Output ODB++ Output Engine is done.  About to do final cleanup. "
        System.Windows.Forms.Application.DoEvents()

        Threading.Thread.Sleep(2000)

        If Directory.Exists(fab_odb_output_path + fab_odb_job_name) Then Directory.Delete(fab_odb_output_path + fab_odb_job_name, True)

        MainForm.lbl_status.Text = "ODB++ generation is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
    End Sub
    Public Sub output_gencad()
        create_verify_directories()
        Dim gcad_obj As MGCPCBEngines.GeneralInterfaceEngine
        ' This local path hides the module-level path for the rest of the method.
        Dim path, tmp, new_filename As String

        path = fab_dir_path + pcb_matl + "_" + pcb_matl_rev + "_GENCAD.CAD" '2022.03.15
        ' The previous export is deleted before the running check, so a refused run leaves no
        ' GenCAD file.
        If File.Exists(path) Then File.Delete(path)

        If pcb_running = False Then
            MsgBox("Expedition must be running to use this function.  Please start it on a design then try again.")
            MainForm.lbl_status.Text = "GenCad export was not completed because there is no open design."
            MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
            Exit Sub
        End If

        MainForm.lbl_status.Text = "Export Gencad in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()
        gcad_obj = CreateObject("MGCPCBEngines.GeneralInterfaceEngine") '2023.02.22
        gcad_obj.DesignFileName = pcbdoc.FullName '2023.02.22
        gcad_obj.OutputDir = assy_dir_path '2023.02.22
        gcad_obj.OutputType = EEnginesGeneralInterfaceOutputType.eengGenIntOutputGenCad '2023.02.22

        new_filename = pcbdoc.Name.Replace(".pcb", "") '2022.03.15
        new_filename = new_filename.Replace(".PCB", "") '2022.03.15
        Debug.Print("name is " + new_filename)
        gcad_obj.Go()

        ' The engine's gencad.cad in assy_dir_path is copied over the matl/rev-named file in
        ' fab_dir_path, then removed.
        tmp = assy_dir_path + "gencad.cad" '2023.02.22
        File.Copy(tmp, path, True) '2022.03.15
        File.Delete(tmp)

        MainForm.lbl_status.Text = "GenCad export is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green

    End Sub
    ''' <summary>
    ''' Returns the first descendant button whose Name equals searchFor exactly, or Nothing if there
    ''' is none.
    ''' </summary>
    Private Function GetButton(
    ByVal searchIn As AutomationElement,
    ByVal searchFor As String) As AutomationElement

        Dim buttons As AutomationElementCollection =
            searchIn.FindAll(TreeScope.Descendants,
               New PropertyCondition(
                  AutomationElement.ControlTypeProperty,
                  System.Windows.Automation.ControlType.Button))

        For Each btn_element As AutomationElement In buttons
            If btn_element.Current.Name = searchFor Then
                Return btn_element
            End If
        Next

        Return Nothing

    End Function
    Private Sub PushButton(
    ByVal window As AutomationElement,
    ByVal buttonName As String)

        Dim btn_element As AutomationElement = GetButton(window, buttonName)
        If Not btn_element Is Nothing Then
            ' Does nothing when the button is not found. GetCurrentPattern throws if the button
            ' does not support InvokePattern.
            TryCast(btn_element.GetCurrentPattern(InvokePattern.Pattern), InvokePattern).Invoke()
        End If

    End Sub
    Public Sub update_gerber_output_path()
        Dim filename, config_path As String
        Dim s_list As New ArrayList
        Dim i, start_ptr As Integer
        Dim line_list As New ArrayList
        Dim j As Integer
        Dim outstr_start, outstr_end, tmp1, tmp4, delimiter As String
        Dim sb As New System.Text.StringBuilder


        s_list.Clear()
        s_list.Add(design_path + "PCB\Fabrication\Config\GerberPlot.egpf") '2023.02.22
        s_list.Add(design_path + "PCB\Fabrication\Config\GerberPlot.gpf") '2023.02.22
        s_list.Add(design_path + "PCB\Config\GerberPlot.egpf") '2023.02.22
        s_list.Add(design_path + "PCB\Config\GerberPlot.gpf") '2023.02.22

        ' All four setup files are rewritten in place with the same root replacement: the
        ' Fabrication and PCB config folders, each with both .egpf and .gpf.
        For i = 0 To s_list.Count - 1
            config_path = s_list(i)
            line_list = read_file(config_path)
            sb.Length = 0
            For j = 0 To line_list.Count - 1

                If InStr(1, line_list(j), "GerberOutputDir") > 0 Then
                    ' InStr gives the 1-based position p of "Dir ", so start_ptr is p + 4. Used as
                    ' a 0-based Substring start, that skips the four characters of "Dir " and one
                    ' more, the opening quote of the value.
                    start_ptr = InStr(line_list(j), "Dir ") + 4
                    outstr_start = line_list(j).substring(start_ptr)
                    tmp1 = outstr_start
                    ' The setup file stores backslashes doubled. They are made single while the
                    ' root is matched and replaced, then doubled again before the line is rebuilt.
                    tmp1 = tmp1.Replace("\\", "\")
                    delimiter = "_DATA_FOR_UPLOAD"
                    ' Everything before _DATA_FOR_UPLOAD is taken as the old root and swapped for
                    ' path. For example, "C:\Old\Job\_DATA_FOR_UPLOAD\Gerber" with path "D:\New\"
                    ' becomes "D:\New\_DATA_FOR_UPLOAD\Gerber". The value must contain
                    ' _DATA_FOR_UPLOAD, because with no match InStr gives 0 and Substring(0, -1)
                    ' throws.
                    outstr_end = tmp1.Substring(0, InStr(1, tmp1, delimiter) - 1)
                    tmp1 = tmp1.Replace(outstr_end, design_path) '2023.02.22
                    tmp1 = tmp1.Replace("\", "\\")
                    tmp1 = ".GerberOutputDir """ & tmp1 & """"
                    line_list(j) = tmp1
                    Debug.Print("GerberOutputDir: tmp1 is: " & tmp1)
                End If

                If InStr(1, line_list(j), "GerberOutputPath") > 0 Then
                    ' Same arithmetic for "tPath ": the + 6 skips those six characters and the one
                    ' after them.
                    start_ptr = InStr(line_list(j), "tPath ") + 6
                    outstr_start = line_list(j).substring(start_ptr)
                    tmp1 = outstr_start
                    tmp1 = tmp1.Replace("\\", "\")
                    delimiter = "_DATA_FOR_UPLOAD"
                    ' No new root is cut on this line: the GerberOutputPath value reuses
                    ' outstr_end from the most recent GerberOutputDir line, even one from an
                    ' earlier file. Each file must therefore give its GerberOutputDir line before
                    ' any GerberOutputPath line. Until a GerberOutputDir line has been seen,
                    ' outstr_end is Nothing and Replace throws.
                    tmp1 = tmp1.Replace(outstr_end, design_path) '2023.02.22
                    tmp1 = tmp1.Replace("\", "\\")
                    tmp1 = " ..GerberOutputPath """ & tmp1 & """"
                    line_list(j) = tmp1
                    Debug.Print("GerberOutputPath: tmp1 is: " & tmp1)
                End If

                sb.AppendLine(line_list(j))
            Next

            Debug.Print(vbCrLf & vbCrLf & "Printing the contents of " & config_path & vbCrLf & vbCrLf)
            Debug.Print(sb.ToString)

            save_file(sb.ToString, "", config_path)
        Next

    End Sub
    Public Sub output_gerber()
        create_verify_directories()
        Dim gerber_obj As MGCPCBEngines.Gerber
        Dim gerber_dir_info As System.IO.DirectoryInfo
        Dim gerber_files_list() As System.IO.FileInfo
        Dim gerber_file_info As System.IO.FileInfo
        Dim err_msg, gerber_file As String
        Dim my_path() As String

        gerber_dir_info = New System.IO.DirectoryInfo(gerber_path)

        If export_from_expedition = True Then
            MainForm.lbl_status.Text = "Expedition Output Gerber in progress . . . "
        Else
            MainForm.lbl_status.Text = "Fablink Output Gerber in progress . . . "
        End If

        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        'setup the gerber output engine
        Try
            ' Engine creation fails when no automation license is available; nothing is written in
            ' that case.
            gerber_obj = CreateObject("MGCPCBEngines.Gerber")
        Catch ex As Exception
            err_msg = "Gerber Engine startup failed. It's most likely that you do not have an Automation Pro license available."
            err_msg = err_msg + vbCrLf + vbCrLf
            err_msg = err_msg + "You may have to manually generate the Gerber files instead."
            MsgBox(err_msg)
            Exit Sub
        End Try

        'set up the gpf file to use
        Try
            ' export_from_fablink picks the design and setup file here. export_from_expedition
            ' above only picks the status text.
            If export_from_fablink = True Then
                get_fabdoc()
                If fabdoc Is Nothing Then
                    MsgBox("Fablink needs to be running for the Fablink Output Gerber function to work.")
                    MainForm.lbl_status.Text = "NC Drill Generation aborted."
                    MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
                    Exit Sub
                End If
                gerber_obj.DesignFileName = fabdoc.FullName
                gerber_obj.SetupFileName = fab_config_path + "GerberPlot.egpf"
            Else
                gerber_obj.DesignFileName = pcbdoc.FullName
                gerber_obj.SetupFileName = pcb_config_path + "GerberPlot.egpf"
            End If

            gerber_obj.Go()
        Catch ex As Exception
            MsgBox("Gerber Engine failure with error message: " + ex.Message)
            MainForm.lbl_status.Text = "Gerber File Generation failed."
            MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
            Exit Sub
        End Try

        'cleanup
        gerber_files_list = gerber_dir_info.GetFiles("*.dsn")
        For Each gerber_file_info In gerber_files_list
            gerber_file = gerber_path + gerber_file_info.Name
            File.Delete(gerber_file)
        Next

        gerber_files_list = gerber_dir_info.GetFiles("*.gpf")
        For Each gerber_file_info In gerber_files_list
            gerber_file = gerber_path + gerber_file_info.Name
            File.Delete(gerber_file)
        Next

        ' Split drops the delimiter, so it is put back in the message. For example,
        ' "C:\Job\_DATA_FOR_UPLOAD\Gerber\" gives my_path(1) as "\Gerber\" and the message
        ' "\_DATA_FOR_UPLOAD\Gerber\". Without that text in gerber_path, my_path has one element
        ' and my_path(1) throws.
        my_path = Split(gerber_path, "_DATA_FOR_UPLOAD")
        err_msg = "\_DATA_FOR_UPLOAD" + my_path(1)

        MainForm.lbl_status.Text = "Gerber Generation is complete. Files are in " + err_msg
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
    End Sub
    ''' <summary>
    ''' Produces Gerbers through the Fablink GUI instead of the engine. It runs Output-&gt;Gerber
    ''' and clicks OK in the "Gerber Output" dialog, so the command and dialog title must match
    ''' Fablink's exactly.
    ''' </summary>
    Public Sub fab_output_gerber_old()
        create_verify_directories()
        Dim fab_gui As Gui
        Dim dlg As Dialog
        Dim btn As MGCPCB.button

        Dim gerber_dir_info As System.IO.DirectoryInfo
        Dim gerber_files_list() As System.IO.FileInfo
        Dim gerber_file_info As System.IO.FileInfo
        Dim gerber_file As String

        gerber_dir_info = New System.IO.DirectoryInfo(gerber_path)

        Debug.Print("in fab_output_gerber")

        get_fabdoc()
        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for the Fablink Output Gerber function to work.")
            Exit Sub
        End If
        MainForm.lbl_status.Text = "Fablink Output Gerber in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        fab_gui = fabapp.Gui
        fab_gui.SuppressTrivialDialogs = True
        fabdoc.Save()
        fab_gui.ProcessCommand("Output->Gerber")
        dlg = fab_gui.FindDialog("Gerber Output")
        btn = dlg.FindButton("OK")
        btn.Click()
        fab_gui.SuppressTrivialDialogs = False
        btn = Nothing
        dlg = Nothing
        fab_gui = Nothing

        'cleanup
        gerber_files_list = gerber_dir_info.GetFiles("*.dsn")
        For Each gerber_file_info In gerber_files_list
            gerber_file = gerber_path + gerber_file_info.Name
            File.Delete(gerber_file)
        Next

        gerber_files_list = gerber_dir_info.GetFiles("*.gpf")
        For Each gerber_file_info In gerber_files_list
            gerber_file = gerber_path + gerber_file_info.Name
            File.Delete(gerber_file)
        Next

        MainForm.lbl_status.Text = "Gerber Generation is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
    End Sub

    Public Sub output_ncdrill()
        create_verify_directories()
        Dim my_drill_directory As New System.IO.DirectoryInfo(gerber_path)
        Dim my_file As System.IO.FileInfo
        Dim drill_files_list() As System.IO.FileInfo
        Dim msg As String
        Dim drill_engine_obj As MGCPCBEngines.NCDrill
        Dim data_loaded_check As Boolean = False
        Dim location, chart_symbol_size As Double
        Dim my_path() As String
        Dim my_comp As MGCPCB.Component
        Dim my_fly As MGCPCB.PanelOutline
        Dim ext As MGCPCB.Extrema
        Dim cellsr As Cells
        Dim co As Cell
        Dim cellName, delimiter As String
        Dim myCellNames() As Object


        '''Close files
        If Not pcbdoc Is Nothing Then
            pcbapp.Gui.SuppressNotepadDialogs = True
            pcbdoc.Save()
        End If

        If Not fabdoc Is Nothing Then
            fabapp.Gui.SuppressNotepadDialogs = True
            fabdoc.Save()
        End If

        MainForm.lbl_status.Text = "Fablink Output NC Drill in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        '''Warning about contours and the mfg outline
        msg = "Have you verified that the Manufacturing Outline fully encompasses any contours outside the board outline?"
        msg = msg + vbCrLf + vbCrLf
        msg = msg + "If it doesn't, those contours will be not be created in the drill data output. "
        msg = msg + vbCrLf + vbCrLf
        msg = msg + "Do you want to continue?"

        ' MessageBox.Show returns DialogResult.No, whose value equals vbNo, so this comparison
        ' holds.
        If MessageBox.Show(msg, "Warning!",
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) = vbNo Then
            MainForm.lbl_status.Text = "NC Drill Generation aborted."
            MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
            Exit Sub
        End If

        '''Cleanup
        drill_files_list = my_drill_directory.GetFiles("*.ncd")
        For Each my_file In drill_files_list
            msg = gerber_path + my_file.Name
            File.Delete(msg)
        Next

        load_drill_symbol_names()

        '''Drill Engine
        '2023.02.22 - need to set up .ocf & config files
        setup_drill_config_files()

        'set up the drill output engine
        Try
            ' Creating the engine fails without the needed automation license. The .ncd cleanup
            ' above has already run by then.
            drill_engine_obj = CreateObject("MGCPCBEngines.NCDrill")
        Catch ex As Exception
            msg = "NCDrill Engine startup failed. It's most likely that you do not have an Automation Pro license available."
            msg = msg + vbCrLf + vbCrLf
            msg = msg + "You may have to manually generate the Drill files instead."
            MsgBox(msg)
            Exit Sub
        End Try
        Debug.Print("drill engine startup is good")

        'set up drill data
        If export_from_fablink = True Then
            get_fabdoc()
            If fabdoc Is Nothing Then
                MsgBox("Fablink needs to be running for the Fablink Output NC Drill function to work.")
                MainForm.lbl_status.Text = "NC Drill Generation aborted."
                MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
                Exit Sub
            End If
            drill_engine_obj.DesignFileName = fabdoc.FullName
        Else
            drill_engine_obj.DesignFileName = pcbdoc.FullName
            Debug.Print("de designfilename: " + pcbdoc.FullName)
        End If

        'set up machine formating, drill parameters and drill chart 
        setup_machine_format(drill_engine_obj)
        setup_drill_parameters(drill_engine_obj)
        setup_drill_chart(drill_engine_obj)
        drill_engine_obj.OutputDirectory = gerber_path '2023.02.22
        Debug.Print("output path: " + gerber_path)
        'start drill engine
        Try
            Debug.Print("about to go")
            drill_engine_obj.Go()
            Debug.Print("gone")
        Catch ex As Exception
            Dim mD As Object
            ' The exception text itself is not shown; the engine's Errors collection is listed
            ' instead, numbered from 1.
            mD = drill_engine_obj.Errors
            msg = vbCrLf & vbCrLf & "NC Drill Engine Errors:" & vbCrLf
            Dim cou As Integer = 1
            For Each m As Object In mD
                msg = msg & cou.ToString & ": " & m.ErrorString & vbCrLf
                cou = cou + 1
            Next
            MsgBox("NCDrill Engine failure with error message: " + msg)
            MainForm.lbl_status.Text = "NC Drill Generation failed. Check for duplicate drill hits."
            MainForm.cmd_status_light.BackColor = System.Drawing.Color.Yellow
            Exit Sub
        End Try

        '''Cleanup after engine
        drill_files_list = my_drill_directory.GetFiles("*.ncd")
        ' Each engine file gets matrev_Drill_ in front. For example, with matrev "ABC", "X.ncd"
        ' becomes "ABC_Drill_X.ncd"; the readme listing strips exactly this prefix. File.Copy does
        ' not overwrite, and the cleanup above keeps the target name free.
        For Each my_file In drill_files_list
            msg = matrev + "_Drill_"
            Dim source As String = gerber_path + my_file.Name
            File.Copy(source, gerber_path + msg + my_file.Name)
            File.Delete(source)
        Next

        '''Move the drill drawing to an accessible location

        If export_from_fablink = True Then
            ' The offset is the same 300 mils expressed in the current unit: 0.3 in, 7.62 mm or
            ' 7620 um. Any other unit leaves location at 0.
            Select Case fabdoc.CurrentUnit
                Case EPcbUnit.epcbUnitMils
                    location = 300.0
                Case EPcbUnit.epcbUnitInch
                    location = 0.3
                Case EPcbUnit.epcbUnitMM
                    location = 7.62
                Case EPcbUnit.epcbUnitUM
                    location = 7620.0
            End Select

            my_fly = fabdoc.PanelOutline
            ext = my_fly.Extrema
            myCellNames = fabdoc.CellNames(EPcbCelltype.epcbCelltypeDrillTable, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)

            ' Every placed instance of each drill-table cell is deleted before placing again, so
            ' repeated runs do not stack copies.
            For Each cellName In myCellNames
                cellsr = fabdoc.Cells(cellName)

                For Each co In cellsr
                    For Each my_comp In co.Components
                        my_comp.Delete()
                    Next
                Next

                delimiter = "SYMBOL"
                If InStr(cellName, delimiter) > 0 Then
                    fabdoc.PutComponent(cellName, False, 0, 0, 0)
                End If
                ' Add a symbol or drawing to the right of the maximum X extrema
                delimiter = "DRAWING"
                If InStr(cellName, delimiter) > 0 Then
                    ' DRAWING cells go to the right of the panel outline's maximum X and are
                    ' centred on its Y extent. Int floors the centre to a whole unit: in inches,
                    ' MaxX 4, MinY 0 and MaxY 5 give X 4.3 and Y 2, not 2.5.
                    fabdoc.PutComponent(cellName, False, ext.MaxX(EPcbUnit.epcbUnitCurrent) + location, Int((ext.MinY(EPcbUnit.epcbUnitCurrent) + ext.MaxY(EPcbUnit.epcbUnitCurrent)) / 2), 0)
                End If
            Next

        Else

            Select Case pcbdoc.CurrentUnit
                Case EPcbUnit.epcbUnitMils
                    location = 300.0
                Case EPcbUnit.epcbUnitInch
                    location = 0.3
                Case EPcbUnit.epcbUnitMM
                    location = 7.62
                Case EPcbUnit.epcbUnitUM
                    location = 7620.0
            End Select

            ' The PCB branch measures the manufacturing outline, while the Fablink branch measures
            ' the panel outline.
            ext = pcbdoc.ManufacturingOutline.Extrema
            myCellNames = pcbdoc.CellNames(EPcbCelltype.epcbCelltypeDrillTable, MGCPCB.EPcbPackageGroup.epcbPackageGroupAll, "*", False)
            Debug.Print(vbCrLf & vbCrLf & "PCBDoc Drill table cells: " & vbCrLf)

            For Each cellName In myCellNames
                cellsr = pcbdoc.Cells(cellName)


                For Each co In cellsr
                    For Each my_comp In co.Components
                        my_comp.Anchor = EPcbAnchorType.epcbAnchorNone
                        my_comp.Delete()
                    Next
                Next
                Debug.Print("name: " & cellName)
                delimiter = "SYMBOL"
                If InStr(cellName, delimiter) > 0 Then
                    pcbdoc.PutComponent(cellName, False, 0, 0, 0)
                End If
                ' Add a symbol or drawing to the right of the maximum X extrema
                delimiter = "DRAWING"
                If InStr(cellName, delimiter) > 0 Then
                    ' Same placement rule as the Fablink branch: SYMBOL cells at the origin,
                    ' DRAWING cells 300 mils right of MaxX with a floored Y centre.
                    pcbdoc.PutComponent(cellName, False, ext.MaxX(EPcbUnit.epcbUnitCurrent) + location, Int((ext.MinY(EPcbUnit.epcbUnitCurrent) + ext.MaxY(EPcbUnit.epcbUnitCurrent)) / 2), 0)
                End If

            Next
        End If


        '''Cleanup and wrapup
        'load up drill file path for msgbox
        my_path = Split(gerber_path, "_DATA_FOR_UPLOAD")
        ' Shows the part of gerber_path from _DATA_FOR_UPLOAD onward, so gerber_path must contain
        ' that text or my_path(1) is out of range.
        msg = "\_DATA_FOR_UPLOAD" + my_path(1)

        MainForm.lbl_status.Text = "NC Drill Generation is complete. File are in " + msg
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
        If Not pcbdoc Is Nothing Then
            pcbapp.Gui.SuppressNotepadDialogs = False
        End If

        If Not fabdoc Is Nothing Then
            fabapp.Gui.SuppressNotepadDialogs = False
        End If

    End Sub
    ''' <summary>
    ''' Sets Excellon output in inches with 2 leading and 4 trailing digits, which gives 0.0001 inch
    ''' resolution and values below 100 inches. Coordinates are absolute and trailing zeros are
    ''' truncated.
    ''' </summary>
    Public Sub setup_machine_format(de As MGCPCBEngines.NCDrill)
        Dim ncdrillmach As MGCPCBEngines.NCDrillMachineFormat

        ncdrillmach = de.MachineFormat
        ncdrillmach.DataType() = MGCPCBEngines.EEnginesNCDrillDataType.eengExcellon
        ncdrillmach.Unit() = MGCPCBEngines.EEnginesUnit.eengUnitInch
        ncdrillmach.DataFormatLeadingDigits() = 2
        ncdrillmach.DataFormatTrailingDigits() = 4
        ncdrillmach.StepMode() = MGCPCBEngines.EEnginesStepMode.eengStepAbsolute
        ncdrillmach.ZeroTruncation() = MGCPCBEngines.EEnginesZeroTruncation.eengZeroTruncationTrailing
        ncdrillmach.DataMode() = True
        ncdrillmach.ArcStyle() = MGCPCBEngines.EEnginesArcStyle.eengArcStyleRadius
        ncdrillmach.SequenceNumbering() = False
        ncdrillmach.CharacterSet() = MGCPCBEngines.EEnginesCharacterSet.eengCharacterSetASCII
        ncdrillmach.Delimiter() = ""
        ncdrillmach.Comments() = True
        ncdrillmach.CommentStr() = "; "
        ncdrillmach.RecordLength() = 0

    End Sub
    Public Sub setup_drill_parameters(de As MGCPCBEngines.NCDrill)
        Dim prm As MGCPCBEngines.NCDrillParameters
        prm = de.Parameters
        prm.SweepAxis = MGCPCBEngines.EEnginesNCDrillSweepAxis.eengSweepaxisHorizontal
        prm.WireWrapOffset(MGCPCBEngines.EEnginesUnit.eengUnitInch) = 0.1
        ' Every later step finds drill files by *.ncd: cleanup, rename, merge, readme list and
        ' zip. This extension must stay in step with all of them.
        prm.OutputFileExtension() = ".ncd"
        prm.ClearFileHeader()
        prm.ClearFileNotes()
    End Sub

    ''' <summary>
    ''' Writes DrillPreferences.hkp and GALROZA_NCDRILL_OUTPUT.dsf from the template
    ''' drill_preferences_setup.txt plus one entry per hole name. Files go to fab_config_path when
    ''' export_from_fablink is set and to pcb_config_path when export_from_expedition is set; with
    ''' both flags set, both are written.
    ''' </summary>
    Public Sub setup_drill_config_files()
        Dim cou As Integer 'general purpose counter
        Dim msg(0) As String
        Dim file_str As String 'variable used to hold one hole name at a time
        Dim my_str As String

        Dim sbl As New System.Text.StringBuilder
        Dim arr_list As New ArrayList
        Dim arr_list3 As New ArrayList

        create_verify_directories()
        PCB_Disconnect()
        PCB_Connect()

        arr_list3.Clear()

        'collect any holes from the PCB file
        Dim holesT As Holes
        Dim pcb_hole As Hole

        holesT = pcbdoc.Holes("*")
        For Each pcb_hole In holesT
            ' Names are kept unique, so a hole present in both documents gets only one entry.
            If arr_list3.Contains(pcb_hole.Name) = False Then
                arr_list3.Add(pcb_hole.Name)
            End If
        Next pcb_hole

        'collect any holes from the Fablink file
        '2023.02.22 - to use fablink, set export_from_fablink to True
        'so I think you need to do both - get everything
        If export_from_fablink = True Then
            Dim holesF As Holes
            Fab_Disconnect()
            get_fabdoc()
            If fabdoc Is Nothing Then
                MsgBox("Fablink needs to be running for the Fablink Output NC Drill function to work.")
                Exit Sub
            End If

            'get everything from the bpa file
            holesF = fabdoc.Holes("*")
            For Each pcb_hole In holesF
                If Not arr_list3.Contains(pcb_hole.Name) Then
                    arr_list3.Add(pcb_hole.Name)
                End If
            Next pcb_hole

        End If

        ' Sorting fixes the order of the HoleFCF and HoleName entries, so the same holes always
        ' give the same files.
        quicksort_arrlist_alphanumeric(arr_list3, 0, arr_list3.Count - 1, 1)

        'get a list of used drill symbol names for the .bpa file
        '005 to 072 are some of the symbol names
        '0.005 to 0.0625 are the sizes
        '1 to 23 are the number assignments
        'all assigned in the .bpa file:
        '.DrillSymbol          1
        '..ChartSize          0.005
        '..ChartSymbol        kStarCircleDrlsym

        'make lists of tool sizes and tool numbers to assign to the tool sizes, use these strings in the .dsf file
        '.SymbolScheme    "78_SLOT"
        '.SchemeLocation    "Loc"
        '    .HoleName  "HAND_DRILL_CLY0001_78_AMP"
        '    ..Holeshape          SlotHole
        '   ..HoleFCF "W"
        '    ....valFCF "" "" "" "" ""

        arr_list = read_file(setup_path + "drill_preferences_setup.txt")

        For i = 0 To arr_list.Count - 1
            ' Only lines that start with these keys are replaced. .DrillOutputDir and
            ' ..MachineFormat must match including their exact spacing.
            If InStr(1, arr_list(i), ".DATE") = 1 Then
                arr_list(i) = ".DATE " + Chr(34) + DateTime.Now.ToString("dddd, MMMM dd, HH:mm:ss yyyy") + Chr(34)
            End If
            If InStr(1, arr_list(i), ".DrillOutputDir  ") = 1 Then
                my_str = ".DrillOutputDir  " + Chr(34) + gerber_path + Chr(34) '2023.02.22
                ' Backslashes are doubled in these files, so C:\Job\ is written as C:\\Job\\.
                my_str = my_str.Replace("\", "\\")
                arr_list(i) = my_str
            End If
            If InStr(1, arr_list(i), "  ..MachineFormat  ") = 1 Then
                ' The machine format path is built from the SDD_HOME environment variable.
                my_str = "  ..MachineFormat  " + Chr(34) + Environ("SDD_HOME") + "\standard\config\pcb\DrillEnglish.dff" + Chr(34)  '2023.02.22
                my_str = my_str.Replace("\", "\\")
                arr_list(i) = my_str
            End If

        Next

        'add info for each tool size
        'make lists of tool sizes and tool numbers to assign to the tool sizes
        With arr_list3
            For j = 0 To .Count - 1
                file_str = .Item(j)
                arr_list.Add("   ...HoleFCF " + Chr(34) + file_str + Chr(34))
                arr_list.Add("    ....valFCF " + Chr(34) + Chr(34) + " " + Chr(34) + Chr(34) + " " + Chr(34) + Chr(34) + " " + Chr(34) + Chr(34) + " " + Chr(34) + Chr(34))
            Next
        End With

        ' These two lines belong only in DrillPreferences.hkp and are removed again below before
        ' the .dsf text is built. The scheme name also appears as the .dsf file name.
        arr_list.Add(".SymbolScheme    ""GALROZA_NCDRILL_OUTPUT""")
        arr_list.Add(".SchemeLocation    ""Loc""")

        'save the drill preference file 
        msg(0) = ""
        For j = 0 To arr_list.Count - 1
            file_str = arr_list.Item(j)
            msg(0) = msg(0) + file_str + vbNewLine
        Next

        If export_from_fablink = True Then 'drillpreferences.hkp is not in .ocf file
            save_file(msg(0), "", fab_config_path + "DrillPreferences.hkp") '2023.02.22
        End If

        If export_from_expedition = True Then
            save_file(msg(0), "", pcb_config_path + "DrillPreferences.hkp") '2023.02.22
        End If

        'setup .dsf file
        arr_list.Remove(".SymbolScheme    ""GALROZA_NCDRILL_OUTPUT""")
        arr_list.Remove(".SchemeLocation    ""Loc""")

        'add info for each tool size
        arr_list.Add("")
        arr_list.Add("")

        For j = 0 To arr_list3.Count - 1
            file_str = arr_list3.Item(j)
            arr_list.Add(".HoleName  " + Chr(34) + file_str + Chr(34))
            arr_list.Add("  ..AssignmentMethod  kAutoGenerateDrlsym")
            arr_list.Add("  ..DrillSymbolType  kUndefinedDrlsym")
            arr_list.Add("  ..SymbolSize  1270000")
            arr_list.Add("  ..SymbolName  """"")
            arr_list.Add("")
            arr_list.Add("")
        Next

        my_str = ""
        For j = 0 To arr_list.Count - 1
            file_str = arr_list.Item(j)
            my_str = my_str + file_str + vbNewLine
        Next

        If export_from_fablink = True Then '2023.02.22
            save_file(my_str, "", fab_config_path + "GALROZA_NCDRILL_OUTPUT.dsf")
        End If

        If export_from_expedition = True Then
            save_file(my_str, "", pcb_config_path + "GALROZA_NCDRILL_OUTPUT.dsf")
        End If

        Debug.Print("setup_drill_config_files is done")
    End Sub
    Public Sub load_drill_symbol_names()
        ' The list is cleared first, so repeated calls do not add duplicates.
        drill_symbol_names.Clear()
        drill_symbol_names.Add("kDiamondPlusDrlsym")
        drill_symbol_names.Add("kCirclePlusDrlsym")
        drill_symbol_names.Add("kSquareDiamondDrlsym")
        drill_symbol_names.Add("kSquareCircleDrlsym")
        drill_symbol_names.Add("kCircleSlashDrlsym")
        drill_symbol_names.Add("kTriangleDrlsym")
        drill_symbol_names.Add("kCircleDrlsym")
        drill_symbol_names.Add("kSquareDrlsym")
        drill_symbol_names.Add("kHexagonDrlsym")
        drill_symbol_names.Add("kSquareTriangleDrlsym")
        drill_symbol_names.Add("kStarCircleDrlsym")
        drill_symbol_names.Add("kSquarePlusDrlsym")
        drill_symbol_names.Add("kCircleCircleDrlsym")
        drill_symbol_names.Add("kSquareSlashDrlsym")
        drill_symbol_names.Add("kCircleTriangleDrlsym")
        drill_symbol_names.Add("kSquareStarDrlsym")
        drill_symbol_names.Add("k2QuarterCirclesDrlsym")
        drill_symbol_names.Add("kCircleSquareDrlsym")
        drill_symbol_names.Add("kCircleStarDrlsym")
        drill_symbol_names.Add("kHexagonPlusDrlsym")
        drill_symbol_names.Add("k2TrianglesDrlsym")
        drill_symbol_names.Add("kCircleCirclePlusDrlsym")
        drill_symbol_names.Add("k4TrianglesDiamondDrlsym")
        drill_symbol_names.Add("kPlusDrlsym")
    End Sub
    ''' <summary>
    ''' Runs NC Drill through the Fablink GUI: the "NC Drill" command, then OK in "NC Drill
    ''' Generation". It then prefixes the .ncd files and moves the VB_DRILL_DRAWING component beside
    ''' the panel.
    ''' </summary>
    Public Sub fab_output_ncdrill_no_engine()
        create_verify_directories()
        Dim fab_gui As Gui
        Dim dlg As Dialog
        Dim btn As MGCPCB.button
        Dim my_str, config_path As String
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim fly As MGCPCB.PanelOutline
        Dim ext As MGCPCB.Extrema
        Dim xx, yy As Double
        Dim my_drill_directory As New System.IO.DirectoryInfo(gerber_path)
        Dim drill_files_list() As System.IO.FileInfo
        Dim my_file As System.IO.FileInfo
        Dim file_as_string, msg As String

        MainForm.lbl_status.Text = "Fablink Output NC Drill in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        'WARNING ABOUT DROPPING HOLE INFO
        'get user feedback ok to continue
        msg = "Have you verified that the Manufacturing Outline fully encompasses any contours outside the board outline?"
        msg = msg + vbCrLf + vbCrLf
        msg = msg + "If it doesn't, those contours will be not be created in the drill data output. "
        msg = msg + vbCrLf + vbCrLf
        msg = msg + "Do you want to continue?"

        If MessageBox.Show(msg, "Warning!",
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) = vbNo Then
            MainForm.lbl_status.Text = "NC Drill Generation aborted."
            MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
            Exit Sub
        End If

        'cleanup pre-existing files
        get_fabdoc()
        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for the Fablink Output NC Drill function to work.")
            MainForm.lbl_status.Text = "NC Drill Generation aborted."
            MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
            Exit Sub
        End If
        ' Old .ncd files are deleted first, since every .ncd in the folder is prefixed with
        ' matrev_Drill_ after the run.
        drill_files_list = my_drill_directory.GetFiles("*.ncd")
        For Each my_file In drill_files_list
            file_as_string = gerber_path + my_file.Name
            File.Delete(file_as_string)
        Next

        load_drill_symbol_names()

        setup_drill_config_files()

        'create the drill files
        fab_gui = fabapp.Gui
        fab_gui.SuppressTrivialDialogs = True
        fab_gui.ProcessCommand("NC Drill")
        dlg = fab_gui.FindDialog("NC Drill Generation")
        btn = dlg.FindButton("OK")
        btn.Click()
        fab_gui.SuppressTrivialDialogs = False
        If btn.IsValid = True Then
            MainForm.lbl_status.Text = "killing the btn reference"
            btn = Nothing
        End If
        If dlg.IsValid = True Then
            MainForm.lbl_status.Text = "killing the dlg reference"
            dlg = Nothing
        End If
        If fab_gui.IsValid = True Then
            MainForm.lbl_status.Text = "killing the gui reference"
            fab_gui = Nothing
        End If

        'drill files are stored in the gerber_path on completion of the drill engine 
        'mv the mfg drill files to the output directory
        drill_files_list = my_drill_directory.GetFiles("*.ncd")
        For Each my_file In drill_files_list
            my_str = matrev + "_Drill_"
            Dim source As String = gerber_path + my_file.Name
            File.Copy(source, gerber_path + my_str + my_file.Name)
            File.Delete(source)
        Next

        'move the drill drawing to an accessible location
        comps = fabdoc.PickComponents(-10 * 9000, -10 * 9000, 10 * 9000, 10 * 9000, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, 0)
        fly = fabdoc.PanelOutline
        ext = fly.Extrema

        For Each comp In comps
            If InStr(comp.CellName, "VB_DRILL_DRAWING") <> 0 Then
                xx = comp.PositionX(EPcbUnit.epcbUnitCurrent)
                yy = comp.PositionY(EPcbUnit.epcbUnitCurrent)
                If xx <> ext.MaxX(EPcbUnit.epcbUnitCurrent) + 300 Then
                    If yy <> Int((ext.MinY(EPcbUnit.epcbUnitCurrent) + ext.MaxY(EPcbUnit.epcbUnitCurrent)) / 2) Then
                        If fabdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                            ' 8 * 37.5 = 300, the same offset the X test above compares with. Y is
                            ' the floored centre of the panel outline, and the move runs in a
                            ' transaction with DRC off.
                            comp.Move(ext.MaxX(EPcbUnit.epcbUnitCurrent) + 8 * 37.5, Int((ext.MinY(EPcbUnit.epcbUnitCurrent) + ext.MaxY(EPcbUnit.epcbUnitCurrent)) / 2), EPcbUnit.epcbUnitCurrent)
                            fabdoc.TransactionEnd()
                        End If
                    End If
                End If
            End If
        Next

        MainForm.lbl_status.Text = "NC Drill Generation is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green

    End Sub
    ''' <summary>
    ''' Opens and saves the document's cell editor database, then renumbers drill symbols on every
    ''' hole in its padstack database. Returns early with a message when an editor or database
    ''' cannot be opened.
    ''' </summary>
    Public Sub cleanup_pcb_database(doc As MGCPCB.Document)
        Dim arrlist_symbol_names As New ArrayList
        Dim arrlist_padstack_names As New ArrayList
        Dim def_cell_names As New ArrayList
        Dim cou As Integer

        Debug.Print("doc is " + doc.Name)

        'make a list of the cell names in the file
        Dim pcb_holes As Holes
        Dim pcb_hole As Hole

        Dim pcb_padstacks As Padstacks
        Dim pcb_padstack As Padstack

        Dim pcb_cells As Cells
        Dim pcb_cell As Cell
        Dim pcb_net As Net

        Dim padstackD As PadstackEditorLib.PadstackEditorDlg
        Dim padstack_dbD As PadstackEditorLib.PadstackDB
        Dim holesD As PadstackEditorLib.Holes
        Dim holeD As PadstackEditorLib.Hole
        Dim padstacksD As PadstackEditorLib.Padstacks
        Dim padstackD_ As PadstackEditorLib.Padstack

        Dim padstackE As CellEditorAddinLib.CellEditorDlg
        Dim cell_dbE As CellEditorAddinLib.CellDB
        Dim cellsE As CellEditorAddinLib.Cells
        Dim cellE As CellEditorAddinLib.Cell
        Dim partitionsE As CellEditorAddinLib.Partitions
        Dim partitionE As CellEditorAddinLib.Partition

        pcb_cells = doc.Cells("*")
        For Each pcb_cell In pcb_cells
            If def_cell_names.Contains(pcb_cell.Name) = False Then
                def_cell_names.Add(pcb_cell.Name)
                Debug.Print("adding " + pcb_cell.Name + " to pcb_cell_names.")
            End If
        Next

        '==========clean up the cell editor==========

        padstackE = doc.CellEditor
        If padstackE Is Nothing Then
            MsgBox(doc.Name + " could not get a cell editor.")
            Exit Sub
        End If

        Debug.Print("found the cell editor for " + doc.Name)

        cell_dbE = padstackE.ActiveDatabase
        If cell_dbE Is Nothing Then
            MsgBox("Could not get a cell database from the cell editor.")
            Exit Sub
        End If
        Debug.Print("found the cell database for " + doc.Name)

        partitionsE = cell_dbE.Partitions("*")
        For Each partitionE In partitionsE
            cellsE = partitionE.Cells(
                                    CellEditorAddinLib.ECellDBCellType.ecelldbCellTypeAll,
                                  CellEditorAddinLib.ECellDBPackageGroup.ecelldbPackageGroupAll)
            For Each cellE In cellsE  '## 2016: A new cell-type could be introdued.
            Next cellE
        Next partitionE

        padstackE.SaveActiveDatabase()
        Debug.Print("saved the cell editor dialog")
        padstackE.Quit() 'end the editor
        Debug.Print("quit the cell editor dialog")

        '==========clean up the padstack editor==========
        Dim padstack_dlgP As PadstackEditorLib.PadstackEditorDlg
        Dim padstack_dbP As PadstackEditorLib.PadstackDB
        Dim padstacksP As PadstackEditorLib.Padstacks
        Dim padstackP As PadstackEditorLib.Padstack
        Dim holesP As PadstackEditorLib.Holes
        Dim holeP As PadstackEditorLib.Hole

        'get a list of the symbol names and 'package' names in the pcb file to keep libraries in sync
        pcb_holes = doc.Holes("*")
        For Each pcb_hole In pcb_holes
            If arrlist_symbol_names.Contains(pcb_hole.Name) = False Then
                arrlist_symbol_names.Add(pcb_hole.Name) 'collect file + fablink package names
            End If
        Next pcb_hole

        pcb_net = doc.Nets(EPcbSelectionType.epcbSelectAll, False, "*").Item(0)

        For Each pcb_hole In pcb_holes
            If arrlist_symbol_names.Contains(pcb_hole.Name) = False Then
                arrlist_symbol_names.Add(pcb_hole.Name) 'collect file + fablink package names
            End If
        Next pcb_hole

        pcb_padstacks = doc.Padstacks("*")
        For Each pcb_padstack In pcb_padstacks
            If arrlist_padstack_names.Contains(pcb_padstack.Name) = False Then
                arrlist_padstack_names.Add(pcb_padstack.Name)
            End If
        Next
        padstack_dlgP = doc.PadstackEditor

        If padstack_dlgP Is Nothing Then
            MsgBox(doc.Name + " could not get a Padstack Editor to open.")
            Exit Sub
        End If

        Debug.Print("found the padstack editor dialog for " + doc.Name)

        padstack_dbP = padstack_dlgP.ActiveDatabase
        If padstack_dbP Is Nothing Then
            MsgBox("Could not get a padstack database from the padstack editor.")
            Exit Sub
        End If

        Debug.Print("found the padstack database for " + doc.Name)

        Dim pd_slib As PadstackEditorLib.Padstacks
        Dim padstack_item As PadstackEditorLib.Padstack
        padstacksD = padstack_dbP.Padstacks(
                     PadstackEditorLib.EPsDBPadstackType.epsdbPadstackTypeAll,
                     "(Default)", "*")
        For Each padstackD_ In padstacksD
        Next

        holesD = padstack_dbP.Holes(PadstackEditorLib.EPsDBHoleShape.epsdbHoleShapeAll,
                                                 PadstackEditorLib.EPsDBHoleType.epsdbHoleTypeAll, "*")
        For Each holeD In holesD
        Next
        holesD = padstack_dbP.Holes(PadstackEditorLib.EPsDBHoleShape.epsdbHoleShapeAll,
                                                 PadstackEditorLib.EPsDBHoleType.epsdbHoleTypeAll, "*")
        ' Drill symbols cycle from 1 to 25 because the counter resets on reaching 26; 30 holes get
        ' 1 to 25, then 1 to 5. Every hole also gets the chart-symbol type and drill size 60 in
        ' the current unit.
        cou = 1
        For Each holeD In holesD
            holeD.DrillSymbolType = PadstackEditorLib.EPsDBDrillSymbolType.epsdbDrillSymbolChartSymbol
            holeD.DrillSize(PadstackEditorLib.EPsDBUnit.epsdbUnitCurrent) = 60
            holeD.DrillSymbol = cou
            cou = cou + 1
            If cou = 26 Then cou = 1

            ' The database is saved after each hole and once more after the loop.
            padstack_dlgP.SaveActiveDatabase()

        Next

        padstack_dlgP.SaveActiveDatabase()
        padstack_dlgP.Quit() 'end the editor
    End Sub

    ''' <summary>
    ''' Builds matrev_FABRICATION_FILES.ZIP in fab_dir_path. It takes the .gdo and .ncd files from
    ''' gerber_path plus the readme PDF, the .IPC356 file and the fab drawing from fab_dir_path. A
    ''' missing readme or fab drawing aborts, while a missing IPC file asks first.
    ''' </summary>
    Public Sub zip_output_files()
        create_verify_directories()
        MainForm.lbl_status.Text = "Zip File creation in progress . . ."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        Dim zipfilelist As New ArrayList
        Dim filename0, filename2 As String
        Dim dr_directory As New System.IO.DirectoryInfo(gerber_path)
        Dim fab_directory As New System.IO.DirectoryInfo(fab_dir_path)
        Dim dr_list() As System.IO.FileInfo = dr_directory.GetFiles("*.*")
        Dim fab_list() As System.IO.FileInfo = fab_directory.GetFiles("*.*")
        Dim file_info As System.IO.FileInfo
        Dim readme_exists, ipc_exists, fabdwg_exists As Boolean

        MainForm.lbl_status.Text = "Zip Output Files in progress . . . "
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Red
        System.Windows.Forms.Application.DoEvents()

        readme_exists = False
        ipc_exists = False
        fabdwg_exists = False

        filename0 = fab_dir_path
        filename0 = filename0 + matrev + "_"
        filename0 = filename0 + "FABRICATION_FILES.ZIP"
        Debug.Print("deleting any existing zip file")
        Dim path_delete As String = filename0
        ' The existing zip is deleted before anything is collected, so an aborted run leaves no
        ' zip at all.
        Do While File.Exists(path_delete)
            File.Delete(path_delete)
        Loop

        Debug.Print("starting using loop")
        Using zip As ZipFile = New ZipFile
            'collect gerber_path files
            Debug.Print("collecting gerber files")
            For Each file_info In dr_list
                filename0 = file_info.Name.ToString
                ' Names containing "~" are skipped in both folders.
                If InStr(filename0, "~") > 0 Then
                    Continue For
                End If
                ' The extension test is a substring test and matches anywhere in the name.
                If InStr(filename0, ".gdo") > 0 Or InStr(filename0, ".ncd") > 0 Then
                    ' The second argument "" puts every file at the root of the archive.
                    zip.AddFile(gerber_path + filename0, "")
                Else
                    Continue For
                End If
            Next file_info
            Debug.Print("done with gerber files")

            'collect fab_dir_path files
            Debug.Print("collecting other files")
            For Each file_info In fab_list
                ' The name is upper-cased, but matrev and the design_info_data values are not, so
                ' these tests match only when those values are already upper case. The upper-cased
                ' string is also passed to AddFile, so the archive entry is stored in upper case.
                filename0 = UCase(file_info.Name.ToString)
                If InStr(filename0, "~") > 0 Then
                    Continue For
                End If

                If filename0 = matrev + "_FAB_README.PDF" Then
                    zip.AddFile(fab_dir_path + filename0, "")
                    readme_exists = True
                End If

                If filename0 = matrev + ".IPC356" Then
                    zip.AddFile(fab_dir_path + filename0, "")
                    ipc_exists = True
                End If

                If filename0 = design_info_data("pcb_drawing") + "_" + design_info_data("pcb_drawing_rev") + "_FAB_DWG.PDF" Then
                    zip.AddFile(fab_dir_path + filename0, "")
                    fabdwg_exists = True
                End If
            Next file_info
            Debug.Print("done collecting other files")

            Debug.Print("getting readme")
            ' Exit Sub inside Using disposes the ZipFile without calling Save, so nothing is
            ' written.
            If readme_exists = False Then
                filename0 = "Readme file is missing or named incorrectly.  Zip file creation is being aborted."
                filename0 = filename0 + vbCrLf + vbCrLf
                filename0 = filename0 + "The file is supposed to be named " + matrev + "_FAB_README.PDF"
                filename0 = filename0 + vbCrLf + vbCrLf
                filename0 = filename0 + "The filename string has been copied to the Clipboard should you want to paste it."
                Clipboard.SetText((matrev + "_FAB_README.PDF"))
                MsgBox(filename0)
                Exit Sub
            End If
            Debug.Print("getting ipc file")

            ipc_filename = fab_dir_path + matrev + ".IPC356"
            If File.Exists(ipc_filename) = False Then
                filename0 = "There is no IPCD356 file in the Fab DIR Directory."
                filename0 = filename0 + vbCrLf + vbCrLf
                filename0 = filename0 + "If you want to continue without it, click Yes."
                filename0 = filename0 + vbCrLf + vbCrLf
                filename0 = filename0 + "If you want to abort the Zip file creation, click No to quit now."
                ' Answering No aborts without writing the zip; Yes goes on without the IPC file.
                If MsgBox(filename0, MsgBoxStyle.YesNo) = vbNo Then
                    MainForm.lbl_status.Text = "Zip File creation aborted."
                    MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
                    Exit Sub
                End If
            End If
            Debug.Print("getting fab drawing")

            If fabdwg_exists = False Then
                filename0 = "The Fab drawing file is missing or named incorrectly.  Zip file creation is being aborted."
                filename0 = filename0 + vbCrLf + vbCrLf
                filename0 = filename0 + "The file is supposed to be named " + design_info_data("pcb_drawing") + "_" + design_info_data("pcb_drawing_rev") + "_FAB_DWG.PDF"
                filename0 = filename0 + vbCrLf + vbCrLf
                filename0 = filename0 + "The filename string has been copied to the Clipboard should you want to paste it."
                Clipboard.SetText((design_info_data("pcb_drawing") + "_" + design_info_data("pcb_drawing_rev") + "_FAB_DWG.PDF"))
                MsgBox(filename0)
                Exit Sub
            End If

            Debug.Print("zip.flatten")
            zip.FlattenFoldersOnExtract = True

            Debug.Print("doing the zip")
            ' path_delete still holds the zip path built above.
            zip.Save(path_delete)
            Debug.Print("zip done")
        End Using

        MainForm.lbl_status.Text = "Zip File creation is complete."
        MainForm.cmd_status_light.BackColor = System.Drawing.Color.Green
    End Sub

    ''' <summary>
    ''' Writes the fab package readme: the PCB material and revision, each Gerber and drill file
    ''' with what it holds, then the special instructions when there are any. Word saves it as
    ''' matrev_FAB_README.PDF in the FAB directory.
    ''' </summary>
    Public Sub create_readme_2()
        Dim sb As New System.Text.StringBuilder
        Dim file_list As ArrayList

        file_list = get_gerber_drill_filenames_for_readme()
        ' A single entry without a tab is one of the setup problem markers.
        If file_list.Count = 1 AndAlso InStr(file_list(0), vbTab) = 0 Then Exit Sub

        sb.AppendLine("PCB " + pcb_matl + " Rev " + pcb_matl_rev)
        sb.AppendLine("")
        For Each line As String In file_list
            sb.AppendLine(line)
        Next
        If File.Exists(readme_special_instructions_path) Then
            sb.AppendLine("")
            sb.AppendLine("SPECIAL INSTRUCTIONS:")
            For Each line As String In read_file(readme_special_instructions_path)
                sb.AppendLine(line)
            Next
        End If
        Dim wordapp As New Microsoft.Office.Interop.Word.Application
        Dim worddoc As Microsoft.Office.Interop.Word.Document = wordapp.Documents.Add()
        wordapp.Selection.TypeText(sb.ToString)
        worddoc.SaveAs2(fab_dir_path + matrev + "_FAB_README.PDF", Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatPDF)
        worddoc.Close()
        wordapp.Quit()
    End Sub

    ''' <summary>
    ''' Hands the engine the drill symbol scheme that setup_drill_config_files wrote for the drill
    ''' chart.
    ''' </summary>
    Public Sub setup_drill_chart(de As MGCPCBEngines.NCDrill)
        If export_from_fablink = True Then
            de.SymbolSchemeFileName = fab_config_path + "GALROZA_NCDRILL_OUTPUT.dsf"
        Else
            de.SymbolSchemeFileName = pcb_config_path + "GALROZA_NCDRILL_OUTPUT.dsf"
        End If
    End Sub

    ''' <summary>
    ''' Opens the Silkscreen Generator of the PCB layout.
    ''' </summary>
    Public Sub exp_silkscreen_generator_engine()
        If pcbdoc Is Nothing Then
            MsgBox("Expedition needs to be running on the PCB database for the Silkscreen Generator.")
            Exit Sub
        End If
        pcbapp.Gui.ProcessCommand("Silkscreen Generator")
    End Sub

    ''' <summary>
    ''' Opens the Silkscreen Generator of the Fablink panel.
    ''' </summary>
    Public Sub fab_silkscreen_generator()
        If fabdoc Is Nothing Then
            MsgBox("Fablink needs to be running for the Silkscreen Generator.")
            Exit Sub
        End If
        fabapp.Gui.ProcessCommand("Silkscreen Generator")
    End Sub

End Module
