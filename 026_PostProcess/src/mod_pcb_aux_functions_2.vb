Imports System.Windows.Automation

''' <summary>
''' Module of board-tool automation steps that produce manufacturing outputs (CCZ, Gerber, IDF,
''' IPC-D-356, variant data) and build soldermask and outline geometry from mask-engine operations.
''' </summary>
Public Module mod_pcb_aux_functions_2
    ''' <summary>
    ''' Offset added to every via and pin coordinate written to the IPC-356 file. export_ipc356
    ''' resets it to zero, and get_ipc_offset replaces it when the board is taken from its panel
    ''' position.
    ''' </summary>
    Public ipc_offset_x As Double
    Public ipc_offset_y As Double

    ''' <summary>
    ''' Drives the Export CCZ File dialog through UI Automation. The tool's own automation is used
    ''' only to open the dialog, and the dialog's controls are found and operated from the outside.
    ''' </summary>
    Public Sub export_ccz()
        MainForm.lbl_status.Text = "Export CCZ in progress . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()
        create_verify_directories()

        Dim cnt As Integer
        Dim automationElmId As AutomationElement
        Dim automationElmXp As AutomationElement
        Dim automationElmCZ As AutomationElement
        Dim automationElmWindow As AutomationElement
        Dim automationElmBtn As AutomationElement
        Dim automationElmedits As AutomationElement
        Dim pattern As Object = Nothing
        Dim cmdName As String
        Dim ctrlType As ControlType
        Dim fname As String

        MainForm.lbl_status.Text = "Export CCZ in progress . . . "
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()

        Dim gui As MGCPCB.Gui
        gui = pcbapp.Gui
        gui.SuppressTrivialDialogs = True

        'find the Expedition application window

        automationElmId = AutomationElement.RootElement
        ctrlType = ControlType.Window
        ' Only top-level windows, the direct children of the desktop root, are searched.
        Dim automationElmCl As AutomationElementCollection = automationElmId.FindAll(TreeScope.Children, New PropertyCondition(AutomationElement.ControlTypeProperty, ctrlType))

        For Each automationElmXp In automationElmCl
            cmdName = automationElmXp.Current.Name.ToString
            ' InStr returning 1 means the window title starts with "Expedition PCB".
            If InStr(cmdName, "Expedition PCB") = 1 Then
                Exit For
            End If

        Next

        'if we didn't find it, quit here
        If automationElmXp Is Nothing Then
            Exit Sub
        End If

        'set focus on the expedition application window
        automationElmXp.SetFocus()

        'find the export ccz file dialog
        Do
            ' The CCZ dialog is looked for as a direct child of the main window.
            automationElmCZ = automationElmXp.FindFirst(TreeScope.Children, New PropertyCondition(AutomationElement.NameProperty, "Export CCZ File"))
            cnt = 0
            If automationElmCZ IsNot Nothing Then
                Exit Do
            End If
            ' While the dialog is not found, the menu command is issued and the search repeats
            ' after 100 ms.
            gui.ProcessCommand("File->Export->CCZ")
            If cnt > 4 Then
                MsgBox("Automation is unable to find the Expedition Window to start CCZ output.  Is Expedition still running?")
                Exit Sub
            End If
            cnt = cnt + 1
            System.Threading.Thread.Sleep(100)

        Loop
        automationElmCZ.SetFocus()
        Debug.Print("found the Export CCZ File dialog")

        ' find the CCZ file edit box
        fname = assy_dir_path + design_info_data("assy_material") + "_" + design_info_data("assy_material_rev") + "_CAMCAD.CCE"

        ' Any earlier CCE file is deleted, so a file found afterwards was written by this run.
        If IO.File.Exists(fname) Then
            IO.File.Delete(fname)
        End If

        ctrlType = ControlType.Edit
        automationElmCl = automationElmCZ.FindAll(TreeScope.Children, New PropertyCondition(AutomationElement.ControlTypeProperty, ctrlType))

        Debug.Print("there are " & automationElmCl.Count & " edit items in this dialog")

        ' The first edit box in the dialog is taken as the output file box.
        For Each automationElmWindow In automationElmCl
            Exit For
        Next

        If automationElmWindow Is Nothing Then
            MsgBox("Automation was unable to find the Output file edit box. Exiting now.")
            Exit Sub
        End If

        ' SendKeys types into whatever has focus, so focus is set and given a moment to settle
        ' first. Characters such as + ^ % ~ ( ) { } [ ] are SendKeys commands, so fname must not
        ' contain them.
        automationElmWindow.SetFocus()
        Debug.Print("Sending ccz_filename as: " + fname)
        System.Threading.Thread.Sleep(100)
        SendKeys.SendWait(fname)
        Debug.Print("sendkeys is done")

        ctrlType = ControlType.CheckBox
        automationElmCl = automationElmCZ.FindAll(TreeScope.Children, New PropertyCondition(AutomationElement.ControlTypeProperty, ctrlType))

        For Each automationElmedits In automationElmCl
            cmdName = automationElmedits.Current.Name.ToString()
            If cmdName = "Variants" Then
                Exit For
            End If

        Next

        If automationElmedits Is Nothing Then
            MsgBox("Automation was unable to find the Variants checkbox.  Please make sure it is unchecked then OK this message")
        Else
            automationElmedits.SetFocus()
            Dim tglPattern As TogglePattern
            If automationElmedits.TryGetCurrentPattern(TogglePattern.Pattern, pattern) Then
                tglPattern = TryCast(pattern, TogglePattern)

                ' The Variants box is only toggled when it is on, so it always ends unchecked.
                If tglPattern.Current.ToggleState = ToggleState.On Then
                    tglPattern.Toggle()
                End If
            End If
        End If

        ctrlType = ControlType.Button
        automationElmCl = automationElmCZ.FindAll(TreeScope.Children, New PropertyCondition(AutomationElement.ControlTypeProperty, ctrlType))
        For Each automationElmBtn In automationElmCl
            cmdName = automationElmBtn.Current.Name.ToString()
            If cmdName = "OK" Then
                Exit For
            End If

        Next

        If automationElmBtn Is Nothing Then
            MsgBox("Automation was unable to find the OK button.  You can press it yourself to finish the CCZ file creation.")
        Else
            automationElmBtn.SetFocus()
            Dim invPattern As InvokePattern
            invPattern = CType(automationElmBtn.GetCurrentPattern(InvokePattern.Pattern), InvokePattern)
            invPattern.Invoke()
            gui.SuppressTrivialDialogs = False
            MainForm.cmd_status_light.BackColor = Color.Green
            ' Invoke returns as soon as OK is pressed. The export keeps running in the board tool
            ' after that.
            MainForm.lbl_status.Text = "Export CCZ will be complete when the dialog disappears and the Progress Bar in Expedition completes."

        End If

    End Sub
    ''' <summary>
    ''' Asks whether the Gerber setup has run. No runs the setup, while Yes runs Gerber output,
    ''' acquires the Fablink license and creates the Gerber_Top and Gerber_Bottom user layers.
    ''' </summary>
    Public Sub create_3d_mech_output_old()
        Dim msg As String
        Dim ans As MsgBoxResult
        Dim lyr_name As String
        Dim sur_lyr As MGCPCB.UserLayer

        msg = "Have you run the Gerber Setup?"
        ans = MsgBox(msg, vbYesNo, "WARNING!")
        If ans = vbNo Then
            'do the deed
            create_gerber_setup()
        Else
            'run the gerber output
            pcb_output_gerber()
            'assuming we are good
            Dim gui As MGCPCB.Gui
            gui = pcbapp.Gui
            gui.SuppressTrivialDialogs = True
            gui.ProcessCommand("Setup->Licensed Modules->Acquire Fablink XE Pro")
            lyr_name = "Gerber_Top"
            sur_lyr = pcbdoc.SetupParameter.PutUserLayer(lyr_name)
            lyr_name = "Gerber_Bottom"
            sur_lyr = pcbdoc.SetupParameter.PutUserLayer(lyr_name)

        End If


    End Sub

    ''' <summary>
    ''' Saves the design, runs Gerber output through the OK button of its dialog, then deletes the
    ''' .dsn and .gpf files it leaves in gerber_path.
    ''' </summary>
    Public Sub pcb_output_gerber()
        create_verify_directories()
        Dim d As IO.DirectoryInfo = New IO.DirectoryInfo(gerber_path)
        Dim arr_file_info() As IO.FileInfo
        Dim fl_file As IO.FileInfo
        Dim file_name_path As String

        MainForm.lbl_status.Text = "Expedition Output Gerber in progress . . . "
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()
        Dim dlg_outp_gerber As MGCPCB.Dialog
        Dim btn_ok As MGCPCB.button

        Dim gui As MGCPCB.Gui
        gui = pcbapp.Gui
        gui.SuppressTrivialDialogs = True
        pcbdoc.Save()
        gui.ProcessCommand("Output->Gerber")
        dlg_outp_gerber = gui.FindDialog("Gerber Output")
        btn_ok = dlg_outp_gerber.FindButton("OK")
        btn_ok.Click()
        gui.SuppressTrivialDialogs = False
        btn_ok = Nothing
        dlg_outp_gerber = Nothing
        gui = Nothing

        'remove all of the gerber files from the gerber_path
        arr_file_info = d.GetFiles("*.dsn")
        For Each fl_file In arr_file_info
            ' gerber_path must end with a path separator, since the file name is appended by plain
            ' concatenation.
            file_name_path = gerber_path + fl_file.Name
            System.IO.File.Delete(file_name_path)
        Next

        arr_file_info = d.GetFiles("*.gpf")
        For Each fl_file In arr_file_info
            file_name_path = gerber_path + fl_file.Name
            System.IO.File.Delete(file_name_path)
        Next
        MainForm.lbl_status.Text = "Gerber Generation is complete."
        MainForm.cmd_status_light.BackColor = Color.Green
    End Sub

    ''' <summary>
    ''' The DX flow writes IDF once per variant, and every other flow writes it once for the board.
    ''' </summary>
    Public Sub export_idf()
        If flow = "DX" Then
            Call export_idf_DX()
        Else
            'for the SSP flow
            Call export_idf_non_DX()
        End If
    End Sub

    ''' <summary>
    ''' Single IDF export with board thickness taken from the stackup. Components without a height
    ''' get 0.
    ''' </summary>
    Public Sub export_idf_non_DX()
        Dim filename As String
        Dim tlist As New ArrayList
        Dim tsb As New System.Text.StringBuilder

        Dim idf As MGCPCBEngines.IDFExport
        Dim gui As MGCPCB.Gui

        MainForm.lbl_status.Text = "Export IDF in progress . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()
        gui = pcbapp.Gui
        gui.SuppressTrivialDialogs = True
        pcbdoc.Save()
        create_verify_directories()
        idf = CreateObject("MGCPCBEngines.IDFExport")
        idf.DesignFileName = pcbdoc.FullName
        idf.BoardOutputFile = assy_dir_path + design_info_data("assy_material") + "_" + design_info_data("assy_material_rev") + ".emn"
        idf.LibraryOutputFile = assy_dir_path + design_info_data("assy_material") + "_" + design_info_data("assy_material_rev") + ".emp"
        idf.UseBoardThicknessFromStackup = True
        idf.DefaultComponentHeight(MGCPCBEngines.EEnginesUnit.eengUnitCurrent) = 0.0
        idf.ExcludeCellRouteObstructs = False
        idf.ExportComponentPinAndViaDrilledHoles = True
        idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengComponents) = True
        idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengDrillHoles) = True
        idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengOtherOutline) = True
        idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengRouteObstruct) = True

        ' Any failure of Go is reported as a missing license and stops before the hint file
        ' cleanup.
        Try
            idf.Go()
        Catch ex As Exception
            MsgBox("An Automation Pro License was not found. Just try again.")
            Exit Sub
        End Try

        idf = Nothing
        ' The ecad_hint.map file is removed from the assembly directory after every export.
        filename = assy_dir_path + "ecad_hint.map"
        If System.IO.File.Exists(filename) Then
            IO.File.Delete(filename)
        End If

        MainForm.lbl_status.Text = "Export IDF is complete."
        MainForm.cmd_status_light.BackColor = Color.Green

    End Sub
    ''' <summary>
    ''' Writes one IDF board and library pair per variant, named from that variant's assy_material
    ''' and rev, then marks unplaced components in each board file.
    ''' </summary>
    Public Sub export_idf_DX()
        Dim hint_filename As String
        Dim testline As String
        Dim ln As Integer
        Dim x As Integer
        Dim tlist As New ArrayList

        Dim tsb As New System.Text.StringBuilder

        Dim idf As MGCPCBEngines.IDFExport
        Dim gui As MGCPCB.Gui
        Dim line_split() As String
        Dim line_split2() As String
        Dim msg As String
        MainForm.lbl_status.Text = "Export IDF in progress . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()
        ' The Variant Manager is unloaded before loading so a fresh instance is used.
        Call VM_Unload()
        If Not VM_load() Then
            msg = "Unable to load Variant Manager."
            ' This path reaches the final status lines below, which report that the Variant
            ' Manager failed.
            MsgBox(msg)
        ElseIf vmdoc Is Nothing Then
            msg = "The Variant Manager has failed to load properly. Please try again. "
            MsgBox(msg)
        Else

            vars = vmdoc.Variants()

            For Each var In vars

                ' Every variant in the Variant Manager must be a key in variants. The first one
                ' missing stops the whole export, and files already written for earlier variants
                ' are left in place.
                If Not variants.ContainsKey(var.Name) Then
                    msg = "Design variants Do Not match what Is In the Design Info file.  Please correct this Using the Design Info tool."
                    MsgBox(msg)
                    Exit Sub
                End If

                ' design_info_data is replaced by this variant's data and stays that way after the
                ' export ends. Every later path in this loop uses the variant's own assy_material
                ' and rev.
                design_info_data = variants(var.Name)

                ' Mirrors the variant's values into the text boxes, inside group boxes, whose
                ' names match design info keys, so the form shows the variant being written.
                For Each ctrl In MainForm.Controls
                    If ctrl.GetType() Is GetType(GroupBox) Then
                        For Each destctrl In ctrl.Controls
                            If destctrl.GetType() Is GetType(TextBox) Then
                                If design_info_data.ContainsKey(destctrl.Name) Then
                                    destctrl.Text = design_info_data(destctrl.Name)
                                End If
                            End If
                        Next
                    End If
                Next

                Debug.Print("var.name is " & var.Name & " in export_idf.")

                If var IsNot Nothing Then
                    ' Warns when the variant name differs from assy_material. Answering No stops
                    ' the export with the light set back to green.
                    If var.Name <> design_info_data("assy_material") Then
                        msg = "You have not selected a variant with the same name as the Assy Material Number." + vbCrLf + vbCrLf
                        msg = msg + "Are you sure you want to do this?"
                        If MsgBox(msg, vbYesNo) = vbNo Then
                            MainForm.cmd_status_light.BackColor = Color.Green
                            Exit Sub
                        End If
                    Else
                    End If
                Else
                    MsgBox("Please select a variant from the list")
                    Exit Sub
                End If

                'set the unplaced and replaced arraylists
                load_unplaced_replaced()

                gui = pcbapp.Gui
                gui.SuppressTrivialDialogs = True
                pcbdoc.Save()

                create_verify_directories()
                idf = CreateObject("MGCPCBEngines.IDFExport")
                idf.DesignFileName = pcbdoc.FullName
                idf.BoardOutputFile = assy_dir_path + design_info_data("assy_material") + "_" + design_info_data("assy_material_rev") + ".emn"
                idf.LibraryOutputFile = assy_dir_path + design_info_data("assy_material") + "_" + design_info_data("assy_material_rev") + ".emp"
                ' Thickness comes from get_idf_thickness rather than the stackup, unlike the
                ' non-DX flow.
                idf.UseBoardThicknessFromStackup = False
                get_idf_thickness()
                idf.IDFThickness(MGCPCBEngines.EEnginesUnit.eengUnitCurrent) = idf_thickness

                idf.DefaultComponentHeight(MGCPCBEngines.EEnginesUnit.eengUnitCurrent) = 0.0
                ' Cell route obstructs are excluded here but kept in the non-DX flow.
                idf.ExcludeCellRouteObstructs = True
                idf.ExportComponentPinAndViaDrilledHoles = True
                idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengComponents) = True
                idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengDrillHoles) = True
                idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengOtherOutline) = True
                idf.ExportSection(MGCPCBEngines.EEnginesIDFExportSectionsType.eengRouteObstruct) = True

                Try
                    idf.Go()
                Catch ex As Exception
                    MsgBox("An Automation Pro License was not found. Just try again.")
                    Exit Sub
                End Try

                idf = Nothing
                'load the MN file and mark the unplaced components
                filename = assy_dir_path + design_info_data("assy_material") + "_" + design_info_data("assy_material_rev") + ".emn"
                tlist.Clear()
                If IO.File.Exists(filename) Then
                    tlist = read_file(filename)
                End If

                ' A missing or empty board file stops the export before any placement status is
                ' rewritten.
                If tlist.Count < 1 Then
                    MsgBox("The file is empty.  Exiting now")
                    Exit Sub
                End If

                ' Walks the .PLACEMENT section of the IDF board file. In IDF 3.0 each component
                ' has two lines: the first holds package, part number and refdes, and the next
                ' holds X, Y, mounting offset, rotation, side and placement status. The loop index
                ' is advanced inside this loop, so the outer For resumes after .END_PLACEMENT.
                For ln = 0 To tlist.Count - 1
                    If InStr(tlist(ln), ".PLACEMENT") > 0 Then
                        While Not InStr(tlist(ln), ".END_PLACEMENT") > 0
                            testline = tlist(ln)
                            testline = testline.Replace("""", "")
                            line_split = Split(testline)
                            ' Every line in the section is tried as a header. After a real header,
                            ' ln steps onto its coordinate line. When that coordinate line is
                            ' tried as a header in turn, the line after it (the next header) has
                            ' fewer than six fields and is left untouched.
                            If UBound(line_split) < 2 Then
                                '*** there is some form of error
                            Else
                                testline = tlist(ln + 1)
                                ' Collapse runs of spaces so Split yields exactly one token per
                                ' field.
                                While InStr(testline, "  ") > 0
                                    testline = testline.Replace("  ", " ")
                                End While

                                line_split2 = Split(testline)

                                If UBound(line_split2) < 5 Then
                                    '*** there is an error.
                                Else
                                    ' Field 2 of the header, with quotes removed, is the refdes.
                                    ' Field 5 of the next line is the placement status, set from
                                    ' the unplaced list filled by load_unplaced_replaced.
                                    If unplaced.Contains(line_split(2)) Then
                                        line_split2(5) = "UNPLACED"
                                    Else
                                        line_split2(5) = "PLACED"
                                    End If
                                    testline = ""
                                    ' Fields 0 to 4 are padded to 21 characters and the status is
                                    ' appended unpadded. For example, "1250.0" becomes "1250.0"
                                    ' followed by 15 spaces.
                                    For x = 0 To 4
                                        While Len(line_split2(x)) < 21
                                            line_split2(x) = line_split2(x) + " "
                                        End While
                                        testline = testline + line_split2(x)
                                    Next

                                    testline = testline + line_split2(5)
                                    tlist(ln + 1) = testline
                                End If

                            End If
                            ln = ln + 1
                        End While
                    End If
                Next

                ' The whole file is rebuilt from tlist and written back over the export, so only
                ' the status fields change.
                tsb.Length = 0
                For ln = 0 To tlist.Count - 1
                    tsb.AppendLine(tlist(ln))
                Next

                Call save_file(tsb.ToString, "", filename)

                hint_filename = assy_dir_path + "ecad_hint.map"
                If System.IO.File.Exists(hint_filename) Then
                    IO.File.Delete(hint_filename)
                End If


            Next
            MainForm.lbl_status.Text = "Export IDF is complete."
            MainForm.cmd_status_light.BackColor = Color.Green
            Call VM_Unload()
            Exit Sub
        End If
        MainForm.lbl_status.Text = "There was an error loading the Variant Manager. IDF data was not created."
        MainForm.cmd_status_light.BackColor = Color.Green
    End Sub
    ''' <summary>
    ''' Runs dbauto on the design, waits for VBPCBP.mdc, then writes an ipc.bat holding the ipc356
    ''' command line. The batch file is not run here.
    ''' </summary>
    Public Sub export_ipc356_old()
        MainForm.lbl_status.Text = "Clear Infoblock in progress . . . "
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()

        Dim fname As String
        Dim cmd As String
        Dim length1 As Long
        Dim length2 As Long
        Dim fl As System.IO.FileInfo = Nothing
        Dim bat As String
        Dim batpath As String

        ' path must end with a path separator.
        fname = design_path + "PCB\vbreport\output\VBPCBP.mdc"
        If System.IO.File.Exists(fname) Then
            IO.File.Delete(fname)
        End If

        Dim bin As String
        bin = Environ("SDD_HOME") + "\wg\win32\bin\"
        cmd = bin + "dbauto.exe vbpcb=" + pcbdoc.FullName
        Shell(cmd, AppWinStyle.MinimizedFocus, False)
        ' Blocks until dbauto creates the file.
        While Not System.IO.File.Exists(fname)
        End While
        length2 = 2
        length1 = 1
        ' The file is treated as finished once its length is unchanged across 250 ms.
        While length1 <> length2
            fl = My.Computer.FileSystem.GetFileInfo(fname)
            length1 = fl.Length
            Threading.Thread.Sleep(250)
            fl = My.Computer.FileSystem.GetFileInfo(fname)
            length2 = fl.Length
        End While

        cmd = bin + "ipc356.exe -DB=""" + fname + """ -pcb=""" + pcbdoc.FullName + """"
        batpath = design_path + "PCB\vbreport\output\"
        bat = batpath + "ipc.bat"

        save_file(cmd, "", bat)

    End Sub
    ''' <summary>
    ''' Builds the IPC-D-356 netlist in this order: header, long-name aliases, vias, pins, then the
    ''' 999 end record.
    ''' </summary>
    Public Sub export_ipc356()

        Dim ln As Integer
        Dim msg As String
        Dim sw As New Stopwatch

        create_verify_directories()

        Dim un As String
        sw.Start()
        Dim tsb As New System.Text.StringBuilder
        MainForm.lbl_status.Text = "Export IPCD356 Netlist in progress . . . "
        MainForm.cmd_status_light.BackColor = Color.Red

        Application.DoEvents()

        If Not pcb_running Then
            msg = "Expedition needs to be running. Please start it then start over. "
            MsgBox(msg)
        Else
            ' Reset so a board-only run after a panel run is not shifted by the previous panel
            ' offset.
            ipc_offset_x = 0.0
            ipc_offset_y = 0.0
            If export_from_fablink Then
                msg = "Do you want to get the IPC-356 data for the board in the panel?" + vbCrLf + vbCrLf
                msg = msg + "Click Yes to process board in 1st panel location, No to process board from Expedition only. "
                Dim ans As MsgBoxResult
                ans = MsgBox(msg, MsgBoxStyle.YesNo)

                If ans = MsgBoxResult.Yes Then
                    ' Choosing the panel position needs Fablink running to read the board origins.
                    If Not fab_running Then
                        msg = "Fablink needs to be running. Please start it then start over." + vbCrLf + vbCrLf
                        msg = msg + "Or you can run the IPC356 Netlist function again and select the 'No' option to run the netlist from the board only."
                        MsgBox(msg)
                        Exit Sub
                    Else
                        Call get_ipc_offset()
                    End If
                End If

            End If

            tsb.Length = 0
            tsb = ipc356_header()
            Debug.Print("tsb has " + tsb.Length.ToString + " lines after doing the header.")
            ' Order matters: the long-netname pass fills net_dict, which the via and pin passes
            ' index by net name.
            tsb = ipc356_long_netnames(tsb)
            Debug.Print("tsb has " + tsb.Length.ToString + " lines after doing the long netnames.")
            tsb = ipc356_vias(tsb)
            Debug.Print("tsb has " + tsb.Length.ToString + " lines after doing the vias.")
            tsb = ipc356_pins(tsb)
            Debug.Print("tsb has " + tsb.Length.ToString + " lines after doing the pins.")

            ' 999 is the IPC-D-356 end-of-job record and must be the last line.
            tsb.AppendLine("999")

            ipc_filename = fab_dir_path + matrev + ".IPC356"
            save_file(tsb.ToString, "", ipc_filename)

            'display only the file name and the directory name
            un = ipc_filename
            ' ipc_filename must contain "_DATA_FOR_UPLOAD". If it does not, InStrRev returns 0 and
            ' Substring(-1) throws after the file has already been saved.
            ln = InStrRev(ipc_filename, "_DATA_FOR_UPLOAD")
            un = " . . . " + un.Substring(ln - 1)

            MainForm.lbl_status.Text = "Export IPC356 file " + un + " is complete."
            MainForm.cmd_status_light.BackColor = Color.Green
            Application.DoEvents()
            sw.Stop()
            Dim ts As TimeSpan = sw.Elapsed
            Dim mins As Integer = ts.Minutes
            Dim sec As Integer = ts.Seconds
            Dim ms As Integer = ts.Milliseconds

            Debug.Print("code completion in " + mins.ToString + ":" + sec.ToString + "." + ms.ToString)
        End If

    End Sub
    ''' <summary>
    ''' Picks the panel board whose origin, in mils, is closest to the panel origin. For example,
    ''' origins (1000,500) and (300,400) give distances of about 1118 and 500, so (300,400) wins.
    ''' Ties keep the first board, and with no boards the offsets stay as the caller set them.
    ''' </summary>
    Public Sub get_ipc_offset()
        Dim boards As MGCPCB.Boards
        Dim brd As MGCPCB.Board
        Dim dst As Double
        Dim x As Double
        Dim y As Double

        boards = fabdoc.Boards(MGCPCB.EPcbSelectionType.epcbSelectAll)

        ' Starting distance larger than any board origin distance, so the first board always
        ' replaces it.
        dst = 2000000000 '* set the distance to a really large variable

        For Each brd In boards
            x = brd.OriginX(MGCPCB.EPcbUnit.epcbUnitMils)
            y = brd.OriginY(MGCPCB.EPcbUnit.epcbUnitMils)
            Dim temp As Double = Math.Pow(x, 2) + Math.Pow(y, 2)
            temp = Math.Pow(temp, 0.5)
            If temp < dst Then
                dst = temp
                ipc_offset_x = x
                ipc_offset_y = y
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the IPC-D-356 parameter block. "P" lines are parameter records and "C" is a comment
    ''' record. The timestamp uses month/day/year without leading zeros and 24-hour time.
    ''' </summary>
    Public Function ipc356_header() As System.Text.StringBuilder
        Dim tsb As New System.Text.StringBuilder
        Dim tstamp As Date
        Dim tstr As String
        tstamp = Now() ' the timestamp is set in these commands
        tstr = "M/d/yyyy HH:mm"
        tsb.Length = 0
        tsb.AppendLine("P  JOB   " + design_info_data("pcb_pn") + " " + design_info_data("description"))
        tsb.AppendLine("P  CODE  00")
        tsb.AppendLine("P  UNITS CUST")
        tsb.AppendLine("P  TITLE " + design_info_data("description"))
        tsb.AppendLine("P  NUM   " + design_info_data("pcb_pn"))
        tsb.AppendLine("P  REV   " + design_info_data("pcb_pn_rev"))
        tsb.AppendLine("P  VER IPC-D-356A")
        tsb.AppendLine("C  Timestamp: " + tstamp.ToString(tstr))
        Return tsb
    End Function
    ''' <summary>
    ''' IPC-D-356 net names are limited to 14 characters. Longer names get aliases NNAME125,
    ''' NNAME126 and so on, in enumeration order, each declared by a "P" record holding the alias
    ''' and then the full name. Short names map to themselves, so net_dict holds every net. A
    ''' duplicate net name would make Add throw.
    ''' </summary>
    Public Function ipc356_long_netnames(tsb As System.Text.StringBuilder) As System.Text.StringBuilder

        ' this procedure finds those nets with long netnames, renames them in a short name and creates the dictionary to go back and forth between the two.
        Dim s As String
        Dim net As MGCPCB.Net
        Dim nets As MGCPCB.Nets
        Dim x As Integer

        x = 125
        nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, False)
        ' net_dict is rebuilt on every export and must be filled before ipc356_vias and
        ' ipc356_pins look names up in it.
        net_dict.Clear()
        For Each net In nets
            If Len(net.Name.ToString) > 14 Then
                net_dict.Add(net.Name.ToString, "NNAME" & x)
                s = "P  NNAME" & x
                s = pad_right(s, 14)
                s = s + net.Name.ToString
                s = pad_right(s, 80)
                tsb.AppendLine(s.ToString)
                x = x + 1
            Else
                net_dict.Add(net.Name.ToString, net.Name.ToString)
            End If
        Next
        Return tsb
    End Function
    ''' <summary>
    ''' Writes one 317 (through-hole) record per via, with "VIA" in the refdes field. Records are
    ''' collected, sorted and then appended, so output order does not depend on net order.
    ''' </summary>
    Public Function ipc356_vias(tsb As System.Text.StringBuilder) As System.Text.StringBuilder
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim pads As MGCPCB.Pads
        Dim nets As MGCPCB.Nets
        Dim net As MGCPCB.Net
        Dim str As String
        Dim holes As MGCPCB.Holes
        Dim hole As MGCPCB.Hole

        '* put in a number of vars to store pads information by vianame/drill size
        Dim via_dict As New Dictionary(Of String, Dictionary(Of String, String))
        Dim pad_dict As New Dictionary(Of String, String)
        Dim dict As String
        Dim line As String
        Dim drill As String
        Dim x As String
        Dim y As String
        Dim l As String
        Dim alist As New ArrayList
        Dim x1dict As Dictionary(Of String, String)

        Dim diameter As Double
        MainForm.lbl_status.Text = "Export IPCD356 Netlist in progress: Analyzing vias . . . "
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()

        ' Layer count as a two-digit access code suffix. For example, 6 layers gives "06".
        l = pcbdoc.LayerCount

        If l < 10 Then
            l = "0" + l
        End If

        '* get all of the nets in name order
        nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, False)
        nets.Sort()
        alist.Clear()

        '* set the proper steps in the progress bar
        MainForm.pb_status.Maximum = nets.Count
        MainForm.pb_status.Minimum = 0
        MainForm.pb_status.Step = 1

        For Each net In nets
            '* get all of the vias on that net
            vias = net.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
            vias.Sort()
            For Each via In vias

                ' The 317 code is followed by the net name or its alias. The next field is meant
                ' to start at column 21.
                line = "317" + net_dict(net.Name.ToString)
                line = pad_right(line, 20)
                line = line + "VIA"
                line = pad_right(line, 32)

                holes = via.Holes
                For Each hole In holes
                    ' Drill is written in tenths of a mil, four characters. For example, 13.78 mil
                    ' becomes 138. With several holes, the last one wins.
                    str = CStr(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitMils))
                    str = CStr(Math.Round(CDbl(str) * 10, 0))
                    drill = pad_left(str, 4)
                Next

                line = line & "D" & drill & "P"

                pads = via.Pads(0, False)
                ' Pad sizes are cached per via name plus start and end layer, so get_all_pads runs
                ' once for each distinct via span.
                dict = via.Name & vbTab & via.StartLayer & vbTab & via.EndLayer
                '* create or get an existing pad_dict for the pads from that via name and start layer
                If Not via_dict.ContainsKey(dict) Then
                    pad_dict = get_all_pads(pads, dict)
                    via_dict.Add(dict, pad_dict)
                End If

                '* get the pad_dict for that via name and start layer
                x1dict = New Dictionary(Of String, String)
                x1dict = via_dict(dict)

                '* pull the proper pad data based on start and stop layers of the via
                If via.StartLayer = 1 Then
                    If via.EndLayer = pcbdoc.LayerCount Then
                        line = line & "A00"
                        x = x1dict("X1")
                        y = x1dict("Y1")
                    Else
                        line = line & "A01"
                        x = x1dict("X1")
                        y = x1dict("Y1")
                    End If

                Else
                    'need to get the X1, Y1 data from the Backdrill layer
                    If via.EndLayer = pcbdoc.LayerCount Then
                        line = line & "A" & l
                        x = x1dict("X" & pcbdoc.LayerCount)
                        y = x1dict("Y" & pcbdoc.LayerCount)
                    Else
                        If via.StartLayer < 10 Then
                            line = line & "A0" & via.StartLayer
                        Else
                            line = line & "A" & via.StartLayer
                        End If
                        x = x1dict("X" & via.StartLayer)
                        y = x1dict("Y" & via.StartLayer)

                    End If

                End If
                line = line & "X" & get_polarity(CStr(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString + ipc_offset_x))
                ' The magnitude is the absolute coordinate in tenths of a mil, zero-padded to six
                ' digits. For example, -1234.56 mil plus a zero offset becomes 12346, written as
                ' "012346" after the sign from get_polarity.
                diameter = Math.Abs(via.PositionX(MGCPCB.EPcbUnit.epcbUnitMils) + ipc_offset_x) * 10
                str = CStr(Math.Round(diameter, 0))
                str = pad_left_zeroes(str, 6)
                line = line + str
                line = line & "Y" & get_polarity(CStr(via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString + ipc_offset_y))
                diameter = Math.Abs(via.PositionY(MGCPCB.EPcbUnit.epcbUnitMils) + ipc_offset_y) * 10
                str = CStr(Math.Round(diameter, 0))
                str = pad_left_zeroes(str, 6)
                line = line + str

                line = line + x
                line = line + y

                line = pad_right(line, 79)

                alist.Add(line)
            Next
            MainForm.pb_status.PerformStep()
            Application.DoEvents()
        Next

        ' Sort the list
        quicksort_arrlist_alphanumeric(alist, 0, alist.Count() - 1, 1)
        'add all values in array list to string builder
        For ln As Integer = 0 To alist.Count() - 1
            tsb.AppendLine(alist(ln))
        Next

        alist.Clear()

        MainForm.pb_status.Value = 0
        Return tsb
    End Function
    ''' <summary>
    ''' Writes one record per pin of every package component: 327 for SMD pads and 317 for
    ''' through-hole pins. These records are also sorted before being appended.
    ''' </summary>
    Public Function ipc356_pins(tsb As System.Text.StringBuilder) As System.Text.StringBuilder
        Dim tlist As New ArrayList
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim holes As MGCPCB.Holes
        Dim hole As MGCPCB.Hole
        Dim net As MGCPCB.Net
        Dim line2(1) As Double
        Dim s As String
        Dim str As String
        Dim drill As String
        Dim line As String

        MainForm.lbl_status.Text = "Export IPCD356 Netlist in progress: Analyzing component pins . . . "
        MainForm.cmd_status_light.BackColor = Color.Red

        Application.DoEvents()

        comps = pcbdoc.Components(MGCPCB.EPcbSelectionType.epcbSelectAll, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage)
        MainForm.pb_status.Maximum = comps.Count
        MainForm.pb_status.Minimum = 0
        MainForm.pb_status.Step = 1

        For Each comp In comps
            pins = comp.Pins("*")
            For Each pin In pins
                net = pin.Net
                s = CStr(net.Name)
                ' Any net whose name contains "Net0" anywhere is written as N/C instead of its
                ' name.
                If InStr(s, "Net0") > 0 Then
                    'check to see if this is one of those combined components
                    If pin.IsSMD Then
                        line = "327N/C"
                    Else
                        line = "317N/C"
                    End If
                Else
                    If pin.IsSMD Then
                        line = "327" + net_dict(net.Name.ToString)
                    Else
                        line = "317" + net_dict(net.Name.ToString)
                    End If
                End If
                line = pad_right(line, 20)
                comp = pin.Component
                line = line & comp.RefDes
                line = pad_right(line, 26)
                line = line & "-" & pin.Name

                ' SMD pins have no drill field. They get A01 on the top side or the bottom layer
                ' number otherwise, starting at column 39. Through-hole pins get D, the drill, P
                ' and A00 from column 33.
                If pin.IsSMD Then
                    line = pad_right(line, 38)
                    '** get the top side of the surface mount pin
                    If pin.Side = MGCPCB.EPcbSide.epcbSideTop Then
                        line = line + "A01"
                    Else
                        If pcbdoc.LayerCount < 10 Then
                            line = line & "A0" & pcbdoc.LayerCount
                        Else
                            line = line & "A" & pcbdoc.LayerCount
                        End If
                    End If
                Else
                    line = pad_right(line, 32)
                    'find the drill size
                    holes = pin.Holes
                    For Each hole In holes
                        drill = CStr(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitMils))
                        drill = CStr(Math.Round(CDbl(drill) * 10, 0))
                        drill = pad_left(drill, 4)
                    Next

                    line = line & "D" & drill & "PA00"
                End If
                ' Pin coordinates use mils for both the sign and the magnitude, in tenths of a mil
                ' with six digits plus the panel offset.
                line = line & "X" & get_polarity(CStr(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitMils) + ipc_offset_x))
                str = CStr(Math.Round(Math.Abs(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitMils) + ipc_offset_x) * 10, 0))
                str = pad_left_zeroes(str, 6)
                line = line + str
                line = line & "Y" & get_polarity(CStr(pin.PositionY(MGCPCB.EPcbUnit.epcbUnitMils) + ipc_offset_y))
                str = CStr(Math.Round(Math.Abs(pin.PositionY(MGCPCB.EPcbUnit.epcbUnitMils) + ipc_offset_y) * 10, 0))
                str = pad_left_zeroes(str, 6)
                line = line + str
                line = line + "X"
                ' Pad size is the pin's extrema width and height in tenths of a mil, four digits.
                ' For example, 23.6 mil becomes "0236".
                str = CStr((pin.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitMils) - pin.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitMils)))
                str = CStr(Math.Round(CDbl(str) * 10, 0))
                str = pad_left_zeroes(str, 4)
                line = line + str
                line = line + "Y"
                str = CStr(pin.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitMils) - pin.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitMils))
                str = CStr(Math.Round(CDbl(str) * 10, 0))
                str = pad_left_zeroes(str, 4)
                line = line + str
                line = pad_right(line, 79)

                tlist.Add(line)

            Next
            MainForm.pb_status.PerformStep()
            Application.DoEvents()
        Next
        MainForm.pb_status.Value = 0
        '**** sort the list here
        Debug.Print("sorting tlist")
        quicksort_arrlist_alphanumeric(tlist, 0, tlist.Count - 1, 1)
        For ln As Integer = 0 To tlist.Count - 1
            tsb.AppendLine(CStr(tlist(ln)))
        Next

        Return tsb

    End Function
    ''' <summary>
    ''' For each net of the selected traces, processed once per net, this builds a mask of that
    ''' net's traces on the layer of the trace that first brought the net in. It grows the mask by 1
    ''' mil, removes the net's pads grown by 8 mil, and writes the result as soldermask graphics.
    ''' </summary>
    Public Sub clear_sm_on_trace()
        Dim net As MGCPCB.Net
        Dim traces As MGCPCB.Traces
        Dim trcs As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim trc As MGCPCB.Trace
        Dim pns As MGCPCB.Pins
        Dim pn As MGCPCB.Pin
        Dim pds As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim w As Double
        Dim tu As Integer
        Dim geom As MGCPCB.Geometry
        Dim pad_geoms As MGCPCB.Geometries
        Dim x4 As Integer
        Dim geoms As Object
        Dim sh As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim ul As MGCPCB.UserLayer
        Dim uls As MGCPCB.UserLayers
        Dim fa As MGCPCB.FabricationLayerGfx
        Dim layer As Integer
        Dim f_layer As Integer
        Dim net_list As New ArrayList

        MainForm.lbl_status.Text = "Adding SM clearance to traces . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()

        'set to mils
        tu = pcbdoc.CurrentUnit
        ' Units are switched to mils because the 8.0 and 1.0 oversize amounts below are given in
        ' the current unit. The original unit is restored at the end.
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        Try

            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")

            ' Mask engine resolution is set to 1 nm and it follows the document's unit, so point
            ' arrays pass between the two without conversion.
            mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit

        Catch ex As Exception
            mask_engine_load_failure()
            Exit Sub

        End Try

        'get the selected traces
        traces = pcbdoc.Traces(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
        If traces.Count = 0 Then
            MsgBox("You need to select at least 1 trace first.")
        Else
            net_list.Clear()
            For Each trace In traces
                layer = trace.Layer
                net = trace.Net
                '** handle each net only once
                If net_list.Contains(net.Name) Then
                Else
                    net_list.Add(net.Name)

                    'do a quick loop to clear the shapes from shps
                    msk = Nothing
                    msk = mskeng.Masks.Add()
                    shps = msk.Shapes
                    shps.Delete()

                    trcs = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 0)
                    For Each trc In trcs
                        ' Only traces on the same layer as the selected trace contribute to this
                        ' net's mask.
                        If trc.Layer = layer Then
                            'get the geometry, line width and points of the path and store into the shapes.
                            geom = trc.Geometry
                            geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                            w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                            x4 = UBound(geoms, 2) + 1
                            ' The path is stroked at the trace's own width with round ends, so the
                            ' mask covers the copper of the trace.
                            shps.AddByPath(x4, geoms, w, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        End If
                    Next

                    'get the pins from the net
                    tmsk = Nothing
                    tmsk = mskeng.Masks.Add()
                    tshps = tmsk.Shapes
                    tshps.Delete()

                    pns = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
                    For Each pn In pns
                        '** exclude any of the pins that are Automated Test Points
                        If InStr(pn.Component.RefDes, "ATP") = 1 Then
                        Else
                            ' Pins whose refdes starts with "ATP" are excluded, so their pads are
                            ' not cut out of the clearance.
                            pds = pn.Pads(0, False)

                            For Each pad In pds
                                If pad.Layer = layer Then
                                    pad_geoms = pad.Geometries
                                    For Each geom In pad_geoms
                                        geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                        x4 = UBound(geoms, 2) + 1
                                        tshps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                    Next
                                End If
                            Next
                        End If
                    Next

                    'oversize tshps to 8 mils
                    tmsk.Oversize(8.0, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    ' ORing the mask with itself merges the overlapping trace shapes before they
                    ' are grown.
                    msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)

                    'oversize msk to 1 mil
                    msk.Oversize(1.0, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    'boolean subtract the tmsk from msk
                    msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, tmsk)

                    'redraw the shapes onto the proper layer
                    uls = pcbdoc.UserLayers
                    For Each ul In uls
                        ' The ARX_HOT_NET_DATA user layer is cleared once for every net processed,
                        ' not once per run.
                        If ul.Name = "ARX_HOT_NET_DATA" Then

                            'clear the userlayer
                            clear_user_layer(ul.Name, pcbdoc)
                            Exit For
                        End If

                    Next

                    ' Layer 1 maps to soldermask side 1 and every other layer to the bottom side, 512.
                    If layer = 1 Then
                        f_layer = 1
                    Else
                        f_layer = 512
                    End If

                    For Each sh In msk.Shapes
                        geoms = sh.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        x4 = UBound(geoms, 2) + 1
                        ' Each resulting shape is placed as filled soldermask graphics with zero
                        ' line width.
                        fa = pcbdoc.PutFabricationLayerGfx(MGCPCB.EPcbFabricationType.epcbFabSoldermask, f_layer, 0.0, x4, geoms, True)
                    Next
                End If
            Next
        End If

        pcbdoc.CurrentUnit = tu
        MainForm.cmd_status_light.BackColor = Color.Green
        MainForm.lbl_status.Text = "Adding SM clearance to traces is complete."
        Application.DoEvents()

        'clean up everything
        mskeng = Nothing
        msk = Nothing
        tmsk = Nothing
        sh = Nothing
        shps = Nothing
        tshps = Nothing


    End Sub
    ''' <summary>
    ''' Variant of the soldermask clearance that starts from the selected nets and uses only traces
    ''' on the top or bottom layer.
    ''' </summary>
    Public Sub clear_sm_on_trace_new()

        MainForm.lbl_status.Text = "Adding SM clearance to traces . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()

        Dim nets As MGCPCB.Nets
        Dim traces As MGCPCB.Traces
        Dim trace As System.Object
        Dim net As MGCPCB.Net
        Dim tu As Integer, geoms As Object
        Dim os As Integer
        Dim x4 As Integer
        Dim geom As MGCPCB.Geometry
        Dim pns As MGCPCB.Pins
        Dim pn As MGCPCB.Pin
        Dim pds As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim w As Double
        Dim fa As MGCPCB.FabricationLayerGfx
        Dim f_layer As Integer
        Dim ul As MGCPCB.UserLayer
        Dim uls As MGCPCB.UserLayers
        Dim geoms2 As MGCPCB.Geometries
        Dim sh As MASKENGINEAUTOMATIONCONTROLLERLib.Shape

        tu = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        Try

            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")

            mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit

        Catch ex As Exception
            mask_engine_load_failure()
            Exit Sub

        End Try

        If mskeng Is Nothing Then
            Debug.Print(vbCrLf + "mskeng is nothing")
            Exit Sub
        End If

        ' Nets come from the current selection, so nothing happens unless a net or trace is
        ' selected.
        nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectSelected, False)
        If nets.Count = 0 Then
            MsgBox("You need to select at least 1 trace first.")
        Else

            For Each net In nets
                msk = Nothing
                msk = mskeng.Masks.Add()
                shps = msk.Shapes
                shps.Delete()

                traces = net.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)
                Debug.Print(vbCrLf + "there are " + traces.Count.ToString + " traces in net " + net.Name)


                For Each trace In traces
                    ' Inner-layer traces are skipped, so only outer-layer copper gets clearance.
                    If trace.Layer = 1 Or trace.Layer = pcbdoc.LayerCount Then
                    Else

                        Debug.Print("going to next trace")
                        Continue For

                    End If

                    'get the geometry, line width and points of the path and store into the shapes.

                    geom = trace.Geometry
                    geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)

                    x4 = UBound(geoms, 2) + 1

                    Debug.Print(x4.ToString + " points")
                    shps.AddByPath(x4, geoms, w, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    Debug.Print(shps.Count.ToString)

                Next

                Debug.Print("there are " + shps.Count.ToString + " shapes in shps")

                'get the pins from the net
                tmsk = Nothing
                tmsk = mskeng.Masks.Add()
                tshps = tmsk.Shapes
                tshps.Delete()

                pns = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
                For Each pn In pns
                    '** exclude any of the pins that are Automated Test Points
                    If InStr(pn.Component.RefDes, "ATP") = 1 Then
                    Else

                        pds = pn.Pads(0, False)

                        For Each pad In pds


                            If pad.Layer = os Then
                            Else
                                Continue For
                            End If

                            geoms2 = pad.Geometries

                            For Each geom In geoms2
                                geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                x4 = UBound(geoms, 2) + 1
                                tshps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                            Next
                            Debug.Print("tshps.count is " + tshps.Count.ToString)
                        Next

                    End If

                Next
                tmsk.Oversize(8.0, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                msk.Oversize(1.0, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, tmsk)

                uls = pcbdoc.UserLayers
                For Each ul In uls
                    If ul.Name = "ARX_HOT_NET_DATA" Then
                        'clear the userlayer
                        clear_user_layer(ul.Name, pcbdoc)
                        Exit For

                    End If

                Next

                If os = 1 Then
                    f_layer = 1
                Else
                    f_layer = 0
                End If

                For Each sh In msk.Shapes
                    geoms = sh.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    x4 = UBound(geoms, 2) + 1
                    fa = pcbdoc.PutFabricationLayerGfx(MGCPCB.EPcbFabricationType.epcbFabSoldermask, f_layer, 0.0, x4, geoms, True)
                Next

            Next
        End If

        pcbdoc.CurrentUnit = tu



        MainForm.cmd_status_light.BackColor = Color.Green
        MainForm.lbl_status.Text = "Adding SM clearance to traces is complete."
        Application.DoEvents()

        'clean up everything
        mskeng = Nothing
        msk = Nothing
        tmsk = Nothing
        sh = Nothing
        shps = Nothing
        tshps = Nothing


    End Sub

    ''' <summary>
    ''' DX flow only. For each variant this generates its view and runs the Fablink XE data export.
    ''' Success needs at least one variant whose Execute returns 1.
    ''' </summary>
    Public Sub output_pcb_variant_data()

        Dim msg As String
        Dim vmfe As MGCVARIANTGUI.VMFXEData
        Dim gui As MGCPCB.Gui
        Dim var_view_flag As Boolean = False

        If flow <> "DX" Then
            msg = "The current design does not appear to be in the DX/Expedition flow. " + vbCrLf + vbCrLf
            msg = msg + "Variant Manager Automation is not supported.  You will need to export the Variant information manually."
            MsgBox(msg)

            Exit Sub
        End If

        output_variants_complete = False
        MainForm.lbl_status.Text = "Output all Variants from PCB in progress . . . "
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()
        'get a list of the files that were open before the conversion.
        load_close_window_name_list()
        close_pcb_windows()
        gui = pcbapp.Gui
        gui.SuppressTrivialDialogs = True
        gui.ActiveMode = MGCPCB.EPcbMode.epcbModeRoute

        pcbdoc.Save()
        Call VM_Unload()
        If Not VM_load() Then
            msg = "Unable to load Variant Manager."
            MsgBox(msg)
        ElseIf vmdoc Is Nothing Then
            msg = "Unable to load Variant Manager."
            MsgBox(msg)
        Else

            Try
                vars = vmdoc.Variants
            Catch ex As Exception
                msg = "Unable to acquire variants."
                MsgBox(msg)
                MainForm.lbl_status.Text = "There was some error in generating the Fablink XE variant data."
                MainForm.cmd_status_light.BackColor = Color.Green
                Exit Sub
            End Try

            vars = vmdoc.Variants()

            For Each var In vars

                MainForm.lbl_status.Text = "Writing Variant data for the " + var.Name + " variant."

                vmapp.GenerateVariantView(var)
                vmfe = vmapp.FXEData
                vmfe.ClearList()
                vmfe.Add(var)
                ' A failed variant is reported and the loop continues with the next one.
                If vmfe.Execute <> 1 Then
                    msg = "There was some error in generating the Fablink XE variant data for variant " + var.Name
                    MsgBox(msg)
                Else
                    MainForm.lbl_status.Text = "Writing Variant data for the " + var.Name + " variant was successful."
                    var_view_flag = True
                End If

            Next
            gui.SuppressTrivialDialogs = False
            gui = Nothing

            Call VM_Unload()

            If var_view_flag Then
                close_window("Variant Manager")
                MainForm.lbl_status.Text = "Output PCB Variant data for Fablink is complete."
                MainForm.cmd_status_light.BackColor = Color.Green
                ' Set true only when at least one variant was written.
                output_variants_complete = True
            Else
                msg = "There was some error in generating the Fablink XE variant data. Verify all extra windows associated with Xpedition are closed and try again."
                MsgBox(msg)
            End If
            Exit Sub
        End If

        MainForm.lbl_status.Text = "There was some error in generating the Fablink XE variant data."
        MainForm.cmd_status_light.BackColor = Color.Green

    End Sub

    ''' <summary>
    ''' Returns a list of minX, minY, maxX and maxY in the current unit: the bounding box of the
    ''' board outline and every package placement outline.
    ''' </summary>
    Public Function get_comp_extents() As ArrayList
        'this function creates the pseudo outline of the board / pcb based upon the component extents

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim tlist As ArrayList = New ArrayList
        ' The function result refers to the same list that is filled at the end, so the values
        ' added below are returned.
        get_comp_extents = tlist
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim pc_outlines As MGCPCB.PlacementOutlines
        Dim pc_outline As MGCPCB.PlacementOutline
        Dim board_outline As MGCPCB.BoardOutline
        'get the board outline extrema

        Dim extrem As MGCPCB.Extrema
        board_outline = pcbdoc.BoardOutline
        extrem = board_outline.Extrema

        x1 = extrem.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y1 = extrem.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x2 = extrem.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y2 = extrem.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        comps = pcbdoc.Components(MGCPCB.EPcbSelectionType.epcbSelectAll, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage)


        For Each comp In comps
            pc_outlines = comp.PlacementOutlines
            For Each pc_outline In pc_outlines
                extrem = pc_outline.Extrema
                'this will expand the board outline so it will encompass all of the components
                If extrem.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) < x1 Then
                    x1 = extrem.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
                If extrem.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) < y1 Then
                    y1 = extrem.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
                If extrem.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) > x2 Then
                    x2 = extrem.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
                If extrem.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) > y2 Then
                    y2 = extrem.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
            Next
        Next
        If board_outline.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) < x1 Then
            x1 = board_outline.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If
        If board_outline.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) < y1 Then
            y1 = board_outline.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If
        If board_outline.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) > x2 Then
            x2 = board_outline.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If
        If board_outline.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) > y2 Then
            y2 = board_outline.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If

        tlist.Clear()
        tlist.Add(x1)
        tlist.Add(y1)
        tlist.Add(x2)
        tlist.Add(y2)
    End Function

    ''' <summary>
    ''' Returns the center of the pin's pad extrema on its outer layer (layer 1 for top, the bottom
    ''' layer otherwise), rounded to 0.1 in the current unit. For example, MinX 100 and MaxX 110.37
    ''' give 105.2. With several pads the last one wins, and with none the result is (0,0).
    ''' </summary>
    Public Function get_pin_loc(pin As MGCPCB.Pin) As Double()
        Dim layer As Integer
        Dim pin_loc(1) As Double
        Dim pads As MGCPCB.Pads
        Dim ex As MGCPCB.Extrema
        Dim pad As MGCPCB.Pad

        If pin.Side = MGCPCB.EPcbSide.epcbSideTop Then
            layer = 1
        Else
            layer = pcbdoc.LayerCount
        End If
        pads = pin.Pads(layer)

        ReDim pin_loc(1)
        For Each pad In pads
            ex = pad.Extrema
            pin_loc(0) = Math.Round((ex.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) + ex.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2, 1)
            pin_loc(1) = Math.Round((ex.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) + ex.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2, 1)
        Next

        Return pin_loc

    End Function

    ''' <summary>
    ''' Direction from point 1 to point 2 in degrees, counterclockwise from +X, in the range 0 to
    ''' under 360. Coincident points give 0. For example, from (0,0) to (-1,1) atan(1/1) is 45, so
    ''' the result is 135.
    ''' </summary>
    Public Function get_angle(x1 As Decimal, y1 As Decimal, x2 As Decimal, y2 As Decimal) As Decimal

        Dim angle As Decimal
        Dim y As Integer

        Dim xd = x2 - x1
        Dim yd = y2 - y1

        If xd = 0 And yd > 0 Then
            angle = 90

        ElseIf xd = 0 And yd < 0 Then
            angle = 270
        ElseIf xd > 0 And yd = 0 Then
            angle = 0
        ElseIf xd < 0 And yd = 0 Then
            angle = 180
        Else

            y = 0
            If xd > 0 And yd > 0 Then
                y = 1
            ElseIf xd < 0 And yd > 0 Then
                y = 2
            ElseIf xd < 0 And yd < 0 Then
                y = 3
            ElseIf xd > 0 And yd < 0 Then
                y = 4

            End If

            ' Each quadrant takes atan of a positive ratio and places it in the right half-plane.
            Select Case y
                Case 0

                Case 1
                    angle = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)


                Case 2
                    angle = 180 - Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI)

                Case 3
                    angle = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI)
                Case 4
                    angle = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI)
            End Select
        End If

        Return angle

    End Function

    ''' <summary>
    ''' Builds manufacturing and test fixture outlines from the board outline grown by 1 mil. Units
    ''' are set to mils first because the oversize amount is in the current unit.
    ''' </summary>
    Public Sub fit_mfg_outline_to_board()

        Dim board_outline As MGCPCB.BoardOutline
        Dim mfg_outline As MGCPCB.ManufacturingOutline
        Dim geoms As Object
        Dim x4 As Integer
        Dim geom As MGCPCB.Geometry
        Dim u As Integer
        Dim w As Double
        Dim layer As MGCPCB.UserLayer
        Dim layers As MGCPCB.UserLayers
        Dim alayer As Boolean
        Dim tfo As MGCPCB.TestFixtureOutline

        MainForm.lbl_status.Text = "Fitting Manufacturing and Test Fixture Outlines to Board Outline . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()


        u = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        Try

            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")

            mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit

        Catch ex As Exception
            mask_engine_load_failure()
            Exit Sub

        End Try

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        tmsk = mskeng.Masks.Add()
        tshps = tmsk.Shapes

        shps.Delete()

        board_outline = pcbdoc.BoardOutline
        geom = board_outline.Geometry
        geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x4 = UBound(geoms, 2) + 1

        If geom.IsClosed Then

            shps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        Else
            w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ' An open outline with zero width would give an empty path, so 1 mil is used instead.
            If w = 0.0 Then
                w = 1
            End If
            shps.AddByPath(x4, geoms, w, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        End If

        layers = pcbdoc.UserLayers

        alayer = False
        'build the needed layers
        For Each layer In layers
            If layer.Name = "ARX_HOT_NET_DATA" Then
                alayer = True

            End If

        Next

        ' ARX_HOT_NET_DATA is created if missing and then cleared.
        If Not alayer Then 'no such layer
            CreateUserLayer("ARX_HOT_NET_DATA", pcbdoc)
        End If

        For Each layer In layers
            If layer.Name = "ARX_HOT_NET_DATA" Then
                'clear the userlayer
                clear_user_layer(layer.Name, pcbdoc)

                Exit For

            End If

        Next

        Dim hrms As Integer
        For hrms = 0 To 10
            msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)

        Next

        shpsout.Delete()
        ' The merged board mask is copied into mskout, which is what gets grown and placed.
        shpsout.AddByMask(msk, True)
        mskout.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
        mskout.Oversize(1.0, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        For Each shp In mskout.Shapes
            geoms = shp.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            x4 = UBound(geoms, 2) + 1
            'skip it if it is not a closed shape with at least 3 points
            If x4 < 3 Then
                Continue For

            End If
            tshps.Delete()
            tshps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            tmsk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
            For Each ts As Object In tmsk.Shapes
                geoms = ts.pointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                x4 = UBound(geoms, 2) + 1
                Debug.Print("about to place the mfg outline with " + x4.ToString + " points.")

                ' Each remaining shape becomes both a manufacturing outline and a test fixture
                ' outline.
                mfg_outline = pcbdoc.PutManufacturingOutline(x4, geoms, MGCPCB.EPcbUnit.epcbUnitCurrent)
                tfo = pcbdoc.PutTestFixtureOutline(x4, geoms, MGCPCB.EPcbUnit.epcbUnitCurrent)

            Next

        Next


        mskeng = Nothing
        msk = Nothing
        mskout = Nothing
        tmsk = Nothing
        shps = Nothing
        shpsout = Nothing
        tshps = Nothing

        pcbdoc.CurrentUnit = u

        Debug.Print("fit mfg outline to board is done")
        MainForm.lbl_status.Text = "Fitting Manufacturing and Test Fixture Outlines to Board Outline is complete"
        MainForm.cmd_status_light.BackColor = Color.Green

    End Sub

    ''' <summary>
    ''' Like fit_mfg_outline_to_board, but the outline also covers every contour and every general
    ''' component's placement outline.
    ''' </summary>
    Public Sub fit_mfg_outline_to_all()
        Dim u As Integer

        MainForm.lbl_status.Text = "Fitting Manufacturing and Test Fixture Outlines to Everything . . ."
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()


        u = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils


        Dim board_outline As MGCPCB.BoardOutline
        Dim mfg_outline As MGCPCB.ManufacturingOutline
        Dim geoms As Object
        Dim x4 As Integer
        Dim geom As MGCPCB.Geometry
        Dim w As Double
        Dim tfo As MGCPCB.TestFixtureOutline
        Dim contours As MGCPCB.Contours
        Dim contour As MGCPCB.Contour
        Dim compns As MGCPCB.Components
        Dim compn As MGCPCB.Component
        Dim poutlines As MGCPCB.PlacementOutlines
        Dim poutline As MGCPCB.PlacementOutline
        Dim msk_cont As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps_cont As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        Try

            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")

            mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit

        Catch ex As Exception
            mask_engine_load_failure()
            Exit Sub

        End Try

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        tmsk = mskeng.Masks.Add()
        tshps = tmsk.Shapes

        msk_cont = mskeng.Masks.Add()
        shps_cont = msk_cont.Shapes


        shps.Delete()

        board_outline = pcbdoc.BoardOutline
        geom = board_outline.Geometry
        geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        x4 = UBound(geoms, 2) + 1

        If geom.IsClosed Then

            shps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        Else
            w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
            shps.AddByPath(x4, geoms, w, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        End If

        shps_cont.Delete()

        contours = pcbdoc.Contours(MGCPCB.EPcbSelectionType.epcbSelectAll)

        ' resize the board mask based upon the contour boundaries
        For Each contour In contours
            Debug.Print("found contour " & contour.UniqueId)

            geom = contour.Geometry
            geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x4 = UBound(geoms, 2) + 1
            If geom.IsClosed Then
                'closed contour
                tshps.Delete()
                tshps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                'grow the contour by half its line width and collect it in shps_cont
                w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent) / 2
                ' A closed contour drawn with a line of width w extends w/2 past its centerline.
                ' For example, a 10 mil line grows the shape by 5 mil.
                tmsk.Oversize(w, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                shps_cont.AddByMask(tmsk, True)
            Else

                w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                If w = 0.0 Then
                    w = 1
                End If

                shps.AddByPath(x4, geoms, w, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            End If

        Next

        ' Only general components contribute placement outlines here.
        compns = pcbdoc.Components(MGCPCB.EPcbSelectionType.epcbSelectAll, MGCPCB.EPcbComponentType.epcbCompGeneral, MGCPCB.EPcbCelltype.epcbCelltypePackage)

        For Each compn In compns
            poutlines = compn.PlacementOutlines
            For Each poutline In poutlines
                geom = poutline.Geometry
                geoms = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                x4 = UBound(geoms, 2) + 1

                If geom.IsClosed Then

                    shps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                Else
                    w = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    If w = 0.0 Then
                        w = 1
                    End If

                    shps.AddByPath(x4, geoms, w, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                End If
            Next
        Next

        Dim hrms As Integer
        For hrms = 0 To 10
            msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk)

        Next

        ' The grown closed contours are merged in after the board and component shapes have been
        ' combined.
        msk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk_cont)

        shpsout.Delete()
        shpsout.AddByMask(msk, True)
        mskout.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
        mskout.Oversize(1.0, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

        For Each shp In mskout.Shapes
            geoms = shp.PointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            x4 = UBound(geoms, 2) + 1
            'skip it if it is not a closed shape with at least 3 points
            If x4 < 3 Then
                Continue For

            End If
            tshps.Delete()
            tshps.AddByPointsArray(x4, geoms, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            tmsk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
            For Each ts As Object In tmsk.Shapes
                geoms = ts.pointsArray(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                x4 = UBound(geoms, 2) + 1
                Debug.Print("about to place the mfg outline with " + x4.ToString + " points.")

                mfg_outline = pcbdoc.PutManufacturingOutline(x4, geoms, MGCPCB.EPcbUnit.epcbUnitCurrent)
                tfo = pcbdoc.PutTestFixtureOutline(x4, geoms, MGCPCB.EPcbUnit.epcbUnitCurrent)

            Next
        Next


        mskeng = Nothing
        msk = Nothing
        mskout = Nothing
        tmsk = Nothing
        shps = Nothing
        shpsout = Nothing
        tshps = Nothing

        pcbdoc.CurrentUnit = u

        Debug.Print("fit mfg outline to everything is done")
        MainForm.lbl_status.Text = "Fitting Manufacturing and Test Fixture Outlines to Everything is complete"
        MainForm.cmd_status_light.BackColor = Color.Green

    End Sub

End Module
