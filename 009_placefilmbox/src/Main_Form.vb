' Reads a tab-separated setup file and a design-information file, then places a film box drawing
' cell under the board or panel outline of the open PCB document and fills it with text. On load
' the form connects to the design session and runs setup, which reads setup values, converts
' lengths into the document's current unit and calls read_design_info. It then runs verify_cells,
' which confirms the cell exists and can swap in a fallback name. The place button runs go, which
' deletes earlier film boxes, places and deletes a temporary copy to measure the cell, then places
' the final cell with text. All these steps share module-level state (doc, film_box_cellname,
' film_box_text_items, design_info_data and the measured extents), so setup has to run before any
' placement.
Imports MGCPCB


Public Class Main_Form

    ''' <summary>
    ''' proceed is set True first and tested right after MGCPCB_Connect, so here only that call can
    ''' turn it off and stop the application.
    ''' </summary>
    Public Sub Main_FormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        proceed = True
        MGCPCB_Connect()
        If Not proceed Then
            Dim msg As String = "No Xpedition session could be found.  " _
                & "You need to have one open to use this application."
            ' End shuts down the whole application, not just this form, so nothing later in the
            ' load handler runs.
            MessageBox.Show(Me, msg, "No Xpedition Session Open", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If
        ' setup reads doc.CurrentUnit, so it must follow the connection. verify_cells then checks
        ' the film_box_cellname value that setup just read.
        setup()
        If Not verify_cells() Then
            End
        End If


    End Sub

    ''' <summary>
    ''' Each setup line is matched by substring against a key. When the line also holds a tab, the
    ''' second tab field is the value. Lengths are converted from film_box_data_units into the
    ''' document unit when their line is read, so the film_box_data_units line must come before the
    ''' size, gap and text item lines. For example, with data units 2 (mils) and document unit 4
    ''' (mm), a text size of 50 becomes 1.27.
    ''' </summary>
    Public Sub setup()
        ' Every converted length is in this unit, and later placement passes epcbUnitCurrent, so
        ' the two agree only while the document unit stays the same between setup and placement.
        Dim doc_unit As Integer = doc.CurrentUnit
        Dim idx, item_count As Integer
        Dim ff_data() As String
        Dim msg As String
        ' The setup file is expected in the folder the executable starts from.
        setup_path = System.Windows.Forms.Application.StartupPath & "\setup.txt"
        Dim a_list As ArrayList
        If IO.File.Exists(setup_path) Then
            a_list = read_file(setup_path)
        Else
            msg = "The setup file is missing. It's supposed to be at this path: " & vbCrLf & vbCrLf
            msg = msg & setup_path
            msg = msg & "Make sure the setup file is in place then try again. "
            MessageBox.Show(Me, msg, "Missing Setup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Returning here skips the parsing and read_design_info; form load still goes on to
            ' call verify_cells.
            Exit Sub

        End If
        Debug.Print("There are " & a_list.Count & " lines in the setup file.")

        For idx = 0 To a_list.Count - 1
            ' If a key appears on several lines, the later line overwrites the earlier value.
            ' Fields after the second tab field are ignored.
            If InStr(a_list.Item(idx), "film_box_cellname") > 0 Then
                If InStr(a_list.Item(idx), vbTab) > 0 Then
                    ff_data = Split(a_list.Item(idx), vbTab)
                    film_box_cellname = ff_data(1)
                End If


            End If

            If InStr(a_list.Item(idx), "film_box_data_units") > 0 Then
                If InStr(a_list.Item(idx), vbTab) > 0 Then
                    ff_data = Split(a_list.Item(idx), vbTab)
                    film_box_data_units = ff_data(1)
                End If


            End If

            If InStr(a_list.Item(idx), "film_box_text_size") > 0 Then
                If InStr(a_list.Item(idx), vbTab) > 0 Then
                    ff_data = Split(a_list.Item(idx), vbTab)
                    ' convert_units gives 0 for unit codes outside 2 to 5, so an unknown data unit
                    ' yields a zero text size.
                    film_box_text_size = convert_units(ff_data(1), film_box_data_units, doc_unit)
                End If


            End If

            If InStr(a_list.Item(idx), "film_box_text_font") > 0 Then
                If InStr(a_list.Item(idx), vbTab) > 0 Then
                    ff_data = Split(a_list.Item(idx), vbTab)
                    film_box_text_font = ff_data(1)
                End If


            End If

            If InStr(a_list.Item(idx), "film_box_gap") > 0 Then
                If InStr(a_list.Item(idx), vbTab) > 0 Then
                    ff_data = Split(a_list.Item(idx), vbTab)
                    film_box_gap = convert_units(ff_data(1), film_box_data_units, doc_unit)
                End If


            End If

            ' Each tabbed line between the markers is name, x, y, f. x and y are offsets from the
            ' film box's left and top edge, and f scales film_box_text_size. If a name repeats,
            ' the first entry is kept. The closing marker must be present, since the inner loop
            ' only stops there. Once it ends, idx sits on the closing line and the outer For steps
            ' past it.
            If InStr(a_list.Item(idx), "<film_box_text_items>") > 0 Then
                idx += 1
                Do Until InStr(a_list.Item(idx), "</film_box_text_items>") > 0
                    If InStr(a_list.Item(idx), vbTab) > 0 Then
                        ff_data = Split(a_list.Item(idx), vbTab)
                        Dim a_text_item As New text_item
                        a_text_item.name = ff_data(0)
                        a_text_item.x = convert_units(ff_data(1), film_box_data_units, doc_unit)
                        a_text_item.y = convert_units(ff_data(2), film_box_data_units, doc_unit)
                        ' f is later multiplied by film_box_text_size to give each text item its
                        ' own size.
                        a_text_item.f = ff_data(3)
                        If Not film_box_text_items.ContainsKey(ff_data(0)) Then
                            film_box_text_items.Add(a_text_item.name, a_text_item)
                        End If
                    End If
                    idx += 1
                Loop
            End If


        Next

        For Each kvp As KeyValuePair(Of String, text_item) In film_box_text_items
            Dim a_name As String = kvp.Key
            Dim a_item As text_item = kvp.Value
            Debug.Print(a_name & vbTab & "X: " & a_item.x & vbTab & "Y: " & a_item.y & vbTab & "F: " & a_item.f)
        Next

        ' Design info is read only after the setup values, and only when the setup file exists.
        read_design_info()

        'test for correct read of setup file
        Debug.Print(vbCrLf & "Test for correct read of setup file.")
        Debug.Print("film_box_cellname: " & film_box_cellname)

    End Sub


    ''' <summary>
    ''' Looks for Design_Info.txt in the Config folder under doc.Path first. Failing that, it looks
    ''' in a Support_Documents folder next to the Work folder. The file's non-variant block is
    ''' loaded as key/value pairs into design_info_data, and the variant table supplies assy_pn and
    ''' assy_rev.
    ''' </summary>
    Public Sub read_design_info()
        'get path to design info file and read it and load values into dictionary.

        Dim idx As Integer
        Dim key As String
        Dim val As String
        Dim temp_list As ArrayList
        Dim ff_data() As String
        Dim a_KVP As KeyValuePair(Of String, String)
        Dim a_sb As New Text.StringBuilder
        Dim dir_path As String = doc.Path
        'dir_path is the Work folder of the design:     ...\prjname\PCB\Work\
        ' where prjname is placeholder for the actual project name
        Debug.Print("dir_path: " & dir_path)
        ' first, check the Config folder in the Work folder
        idx = InStrRev(dir_path, "\")
        Debug.Print("idx: " & idx)

        'change dir_path to the parent folder of the Work folder.
        'in the above dir_path example, the path of that
        ' folder is this:        ...\prjname\PCB\
        idx = InStrRev(dir_path, "\", idx - 1)
        ' Substring keeps the backslash because InStrRev is 1-based. Tracing "A\B\": the first
        ' search gives 4, the second (from 3) gives 2, and Substring(0, 2) gives "A\". So
        ' "...\PCB\Work\" becomes "...\PCB\", ready for "Support_Documents\" to be appended.
        dir_path = dir_path.Substring(0, idx)
        Debug.Print("dir_path: " & dir_path)

        ' The Config path is built from doc.Path itself, the Work folder, not from the trimmed
        ' parent path.
        design_info_path = doc.Path & "Config\Design_Info.txt"


        If Not IO.File.Exists(design_info_path) Then
            ' look in the Support_Documents Folder instead
            dir_path &= "Support_Documents\"
            ' find_design_info_file returns Nothing when it finds no match or more than one.
            ' File.Exists then returns False and the not-found message below is shown.
            design_info_path = find_design_info_file(dir_path)
        End If

        ' The dictionary is replaced on every call, so earlier data is dropped even when the file
        ' turns out to be missing.
        design_info_data = New Dictionary(Of String, String)
        If IO.File.Exists(design_info_path) Then
            temp_list = read_file(design_info_path)
        Else
            a_sb.AppendLine("Design Info file not found.")
            a_sb.AppendLine("")
            a_sb.AppendLine("Path:")
            a_sb.AppendLine("")
            a_sb.AppendLine(design_info_path)
            MessageBox.Show(Me, a_sb.ToString, "Design Info file not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The builder is emptied here so it can be reused for the debug listing.
        a_sb.Length = 0
        For idx = 0 To temp_list.Count - 1
            ' The markers must start at the first column, because InStr must return 1. Inside the
            ' block each tabbed line is key, tab, value, and the closing marker must exist or the
            ' scan runs past the list.
            If InStr(temp_list.Item(idx), "<non-variant data>") = 1 Then
                idx += 1
                Do Until InStr(temp_list.Item(idx), "</non-variant data>") = 1
                    If InStr(temp_list.Item(idx), vbTab) > 0 Then

                        ff_data = Split(temp_list.Item(idx), vbTab)
                        key = ff_data(0)
                        val = ff_data(1)
                        If Not design_info_data.ContainsKey(key) Then
                            design_info_data.Add(key, val)
                        Else
                            design_info_data(key) = val ' <-- in the case of duplicate keys, the last one wins.
                        End If

                    End If
                    idx += 1
                Loop

            End If

            ' Only the line right after this marker is examined. If it has a tab, its first two
            ' fields become assy_pn and assy_rev, replacing any same-named keys from the
            ' non-variant block. Exit Do leaves after that one line whether it matched or not, so
            ' the closing marker is never looked for.
            If InStr(temp_list.Item(idx), "<Variant_datatable>") = 1 Then
                ' first line contains headers; second line is data.
                idx += 1
                Do Until InStr(temp_list.Item(idx), "</Variant_datatable>") = 1
                    If InStr(temp_list.Item(idx), vbTab) > 0 Then
                        ff_data = Split(temp_list.Item(idx), vbTab)
                        design_info_data("assy_pn") = ff_data(0)
                        design_info_data("assy_rev") = ff_data(1)
                    End If
                    Exit Do
                Loop
            End If
        Next


        a_sb.AppendLine(vbCrLf & vbCrLf & "Design Info data:")
        For Each a_KVP In design_info_data
            a_sb.AppendLine(a_KVP.Key _
                           & vbTab & a_KVP.Value)
        Next
        Debug.Print(a_sb.ToString)

    End Sub


    ''' <summary>
    ''' Returns the full path only when exactly one file in the folder has a name containing
    ''' "Design_Info.txt" without being exactly that name. For example, "ABC_Design_Info.txt"
    ''' matches but "Design_Info.txt" is skipped. An empty path, a missing folder, zero matches or
    ''' several matches all end the function without a Return, so it yields Nothing.
    ''' </summary>
    Public Function find_design_info_file(ByVal support_docs_path As String) As String

        If support_docs_path = "" Then
            Exit Function
        End If

        If Not IO.Directory.Exists(support_docs_path) Then
            Exit Function
        End If

        Dim a_dirInfo = New System.IO.DirectoryInfo(support_docs_path)
        Dim b_fileInfo As IO.FileInfo() = a_dirInfo.GetFiles
        Dim a_fileInfo As IO.FileInfo
        Dim a_list As New ArrayList
        Dim msg As String
        a_list.Clear()


        For Each a_fileInfo In b_fileInfo
            ' InStr returns the match position, and any nonzero position counts as True here.
            If InStr(a_fileInfo.Name, "Design_Info.txt") Then
                If Not a_fileInfo.Name = "Design_Info.txt" Then
                    a_list.Add(a_fileInfo.FullName)
                End If
            End If

        Next
        If a_list.Count > 1 Then
            msg = "There is more than one ...Design_Info.txt file in the Support_Documents folder."
            msg &= vbCrLf & vbCrLf
            msg &= "Please delete whichever one is not needed."
            MsgBox(msg)
            Exit Function
        ElseIf a_list.Count = 0 Then
            msg = "There is no Design Info file in this database." & vbCrLf & vbCrLf
            msg &= "The Design Info file is normally stored in the Support_Documents folder in the design. "
            msg &= vbCrLf & vbCrLf
            msg &= "You can use the Design Info tool in DxDesigner, Expedition, or Fablink to create the file. "
            msg &= "Fill out the form and hit the Save button, and the file will be created." & vbCrLf & vbCrLf
            msg &= "(Note that you must have at least one of the design tools open and run the Design Info tool from within it for the file to be stored in the correct location in the database.)" & vbCrLf & vbCrLf
            msg &= "Then restart the Post Process tool and it should work fine."
            MsgBox(msg)
            Exit Function
        End If

        ' Both other counts have already exited, so the list holds exactly one path at this point.
        Return a_list(0) ' <-- there will typically only be one.



    End Function


    ''' <summary>
    ''' Order matters. Old instances are removed first, then get_filmbox_extents fills cell_x,
    ''' cell_y, minus_x and plus_y, which place_film_box uses to position the new cell.
    ''' </summary>
    Public Sub go()
        delete_existing_filmbox()
        get_filmbox_extents()
        place_film_box()
    End Sub


    ''' <summary>
    ''' Loads every cell name in the design into design_cells. If film_box_cellname is absent, it
    ''' switches the module variable to "FILMBOX2" and checks again. For example, if the setup names
    ''' a cell that is absent but FILMBOX2 exists, it returns True and all later placement uses
    ''' FILMBOX2.
    ''' </summary>
    Public Function verify_cells() As Boolean

        Dim idx, max_idx As Integer
        Dim a_list() As Object
        verify_cells = True
        Dim msg As String
        ' CellNames returns an Object array, so each entry is converted with CStr before it is
        ' stored.
        a_list = doc.CellNames(EPcbCelltype.epcbCelltypeAll, _
                    EPcbPackageGroup.epcbPackageGroupAll, "*", False)
        design_cells.Clear()
        max_idx = UBound(a_list)
        For idx = 0 To max_idx
            design_cells.Add(CStr(a_list(idx)))
        Next
        If Not design_cells.Contains(film_box_cellname) Then
            verify_cells = False
        End If

        If Not verify_cells Then
            film_box_cellname = "FILMBOX2"
        End If

        ' Reset before the second check, so the result reflects only the name now held in
        ' film_box_cellname.
        verify_cells = True
        If Not design_cells.Contains(film_box_cellname) Then
            verify_cells = False
        End If

        If verify_cells Then
            Exit Function
        End If

        'if the film box cell named in the setup file isn't in the design, the above code sets the module variable film_box_cellname to "FILMBOX2".
        ' If that cell is missing too, warn the user to add the film box cell to the design using Library Services before continuing.

        msg = "The film box cell, " & film_box_cellname & " needs to be added to this design using Library Services before you can use this application: " _
            & vbCrLf & vbCrLf & msg

        msg &= vbCrLf & "Aborting now."
        ' After this warning the function returns False, and form load then calls End.
        MessageBox.Show(Me, msg, "Missing cell!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        verify_cells = False
        Exit Function


    End Function


    ''' <summary>
    ''' Reconnects if doc is Nothing, then deletes every general drawing-type component whose cell
    ''' name equals film_box_cellname.
    ''' </summary>
    Public Sub delete_existing_filmbox()

        Dim a_comp As Component
        If doc Is Nothing Then
            MGCPCB_Connect()
        End If

        ' delete existing filmbox in case of same name from previous run.
        For Each a_comp In doc.Components(EPcbSelectionType.epcbSelectAll, _
            EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypeDrawing, "*")
            If a_comp.CellName = film_box_cellname Then
                a_comp.Delete()
            End If
        Next
    End Sub


    ''' <summary>
    ''' Places a temporary copy at 0,0 with no rotation, so its extrema measure the cell's reach
    ''' from its own origin. For example, MinX -2, MaxX 3, MinY -1 and MaxY 1 give minus_x 2, plus_x
    ''' 3, minus_y 1, plus_y 1, cell_x 5 and cell_y 2. The copy is deleted afterwards.
    ''' </summary>
    Public Sub get_filmbox_extents()
        Dim a_comp As Component
        Dim a_ext As Extrema
        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                a_comp = doc.PutComponent(film_box_cellname, False, 0, 0, 0, "", "", 1, _
                        False, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' The transaction is rolled back and a_comp stays Nothing, so the method returns below
            ' without changing the stored extents.
            doc.TransactionEnd(False)
        End Try

        If a_comp Is Nothing Then
            Exit Sub
        End If

        a_ext = a_comp.Extrema
        Dim min_x As Double = a_ext.MinX(EPcbUnit.epcbUnitCurrent)
        Dim min_y As Double = a_ext.MinY(EPcbUnit.epcbUnitCurrent)
        Dim max_x As Double = a_ext.MaxX(EPcbUnit.epcbUnitCurrent)
        Dim max_y As Double = a_ext.MaxY(EPcbUnit.epcbUnitCurrent)

        minus_x = Math.Abs(min_x)
        minus_y = Math.Abs(min_y)
        plus_x = Math.Abs(max_x)
        plus_y = Math.Abs(max_y)
        cell_x = Math.Abs(max_x - min_x)
        cell_y = Math.Abs(max_y - min_y)
        a_comp.Delete()

    End Sub


    ''' <summary>
    ''' Notes whether any top-side or bottom-side package is SMD, which decides the solder paste
    ''' labels. It then centres the film box horizontally under the board or panel outline,
    ''' film_box_gap below its lowest edge, and adds design info text, conductor layer labels and
    ''' fabrication layer labels attached to the placed cell.
    ''' </summary>
    Public Sub place_film_box()
        Dim a_bo As BoardOutline
        Dim a_po As PanelOutline
        Dim min_x, min_y, max_x, max_y, bo_x, bo_y As Double
        Dim bo_ext As Extrema
        Dim a_comp As Component
        Dim film_box_copper_top As Boolean = False
        Dim film_box_copper_bot As Boolean = False
        Dim a_layerGFX As UserLayerGfx
        Dim a_layerText As UserLayerText
        Dim a_cLayerText As ConductorLayerText
        Dim a_fabricationLayerText As FabricationLayerText
        Dim a_layerObjects As LayerObjects
        Dim a_layerObject As LayerObject
        Dim a_layerGFX_list As UserLayerGfxs
        Dim curr_val As Object
        Dim idx As Integer
        Dim a_layer As UserLayer
        Dim a_text_item As text_item
        Dim a_text, item_name As String
        Dim a_comps As Components = doc.Components(EPcbSelectionType.epcbSelectAll,
            EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, "*")

        ' Each scan stops at the first SMD part found on its side.
        For Each a_comp In a_comps
            If a_comp.Side = EPcbSide.epcbSideTop Then
                If a_comp.IsSMD Then
                    film_box_copper_top = True
                    Exit For
                End If
            End If
        Next

        For Each a_comp In a_comps
            If a_comp.Side = EPcbSide.epcbSideBottom Then
                If a_comp.IsSMD Then
                    film_box_copper_bot = True
                    Exit For
                End If
            End If
        Next


        '---------------------------- get board or panel dimensions --------------------'

        Select Case app_mode
            ' app_mode 0 measures the board outline and 1 measures the panel outline; no other
            ' values are handled.
            Case 0
                a_bo = doc.BoardOutline
                bo_ext = a_bo.Extrema
            Case 1
                a_po = doc.PanelOutline
                bo_ext = a_po.Extrema
        End Select



        'determine where to place the film box
        bo_x = (bo_ext.MaxX(EPcbUnit.epcbUnitCurrent) + bo_ext.MinX(EPcbUnit.epcbUnitCurrent)) / 2

        bo_y = bo_ext.MinY(EPcbUnit.epcbUnitCurrent) - film_box_gap - cell_y / 2

        ' min_x and min_y are the film box's left and top edges. max_x and max_y are its placement
        ' origin: the left edge plus |MinX|, and the top edge minus |MaxY|. For example, an
        ' outline X 0..100 with MinY 0, gap 5, cell_x 40, minus_x 2 and plus_y 1 gives min_x 30,
        ' min_y -5 and an origin of (32, -6).
        min_x = bo_x - cell_x / 2
        min_y = bo_ext.MinY(EPcbUnit.epcbUnitCurrent) - film_box_gap
        max_x = min_x + minus_x
        max_y = min_y - plus_y
        'draw
        Try
            ' The cell is placed in its own transaction. If that transaction cannot start, nothing
            ' is placed and the method returns.
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                'draw film box by placing the template cell..
                a_comp = doc.PutComponent(film_box_cellname, False, max_x, max_y, 0, "", "", 1, _
                        False, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)

                doc.TransactionEnd(True)
            Else
                Exit Sub
            End If

        Catch ex As Exception
            ' Any failure rolls back the placement and returns before any text is added.
            doc.TransactionEnd(False)
            Exit Sub
        End Try

        ' The user layer of the cell's first user-layer graphic becomes the layer for design info
        ' text; if the cell has none, a_layer stays Nothing.
        a_layerGFX_list = a_comp.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")
        For Each a_layerGFX In a_layerGFX_list
            a_layer = a_layerGFX.UserLayer
            Exit For
        Next

        ' Only text items whose name is also a design info key are drawn, showing that key's
        ' value. For example, item "assy_pn" with x 0.5, y -0.2 and f 2, at text size 0.1, goes at
        ' (min_x + 0.5, min_y - 0.2) with size 0.2. Text is left-justified, vertically centred and
        ' attached to a_comp.
        For Each kvp As KeyValuePair(Of String, text_item) In film_box_text_items
            item_name = kvp.Key
            If design_info_data.ContainsKey(item_name) Then
                a_text_item = kvp.Value
                a_text = design_info_data(item_name)

                a_layerText = doc.PutUserLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, a_layer, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)
            End If
        Next

        ' The "layer_text" item sets one position for every layer label. Without it the method
        ' returns here and no conductor or fabrication labels are added. Each conductor layer 1 to
        ' LayerCount gets "LAYER n" at that same spot on its own layer.
        If film_box_text_items.ContainsKey("layer_text") Then
            a_text_item = film_box_text_items("layer_text")
            For idx = 1 To doc.LayerCount
                a_text = "LAYER " & idx
                a_cLayerText = doc.PutConductorLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)

            Next
        Else
            Exit Sub
        End If


        ' idx is reused to hold the fabrication type value passed to PutFabricationLayerText.
        idx = EPcbFabricationType.epcbFabSilkscreen
        a_text = "SILKSCREEN TOP"
        ' The silkscreen labels for both sides are always added, at the same "layer_text" position
        ' used for the layer labels.
        a_fabricationLayerText = doc.PutFabricationLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, EPcbSide.epcbSideTop, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)

        a_text = "SILKSCREEN BOTTOM"
        a_fabricationLayerText = doc.PutFabricationLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, EPcbSide.epcbSideBottom, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)


        ' The solder mask labels for both sides are also always added.
        idx = EPcbFabricationType.epcbFabSoldermask
        a_text = "SOLDER MASK TOP"
        a_fabricationLayerText = doc.PutFabricationLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, EPcbSide.epcbSideTop, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)

        a_text = "SOLDER MASK BOTTOM"
        a_fabricationLayerText = doc.PutFabricationLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, EPcbSide.epcbSideBottom, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)

        ' A solder paste label is added only for a side where the earlier scan found an SMD part.
        idx = EPcbFabricationType.epcbFabSolderpaste
        If film_box_copper_top Then
            a_text = "SOLDER PASTE TOP"
            a_fabricationLayerText = doc.PutFabricationLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, EPcbSide.epcbSideTop, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)
        End If

        If film_box_copper_bot Then
            a_text = "SOLDER PASTE BOTTOM"
            a_fabricationLayerText = doc.PutFabricationLayerText(a_text, min_x + a_text_item.x,
                     min_y + a_text_item.y, idx, EPcbSide.epcbSideBottom, film_box_text_size * a_text_item.f,
                     0, 0, film_box_text_font, 0, EPcbHorizontalJustification.epcbJustifyLeft,
                     EPcbVerticalJustification.epcbJustifyVCenter, a_comp, EPcbUnit.epcbUnitCurrent,
                     EPcbAngleUnit.epcbAngleUnitDegrees)
        End If


    End Sub


    ''' <summary>
    ''' The factors are ratios of unit sizes; for example, 1.27 mm to mils is 1.27 ×
    ''' 39.3700787401575 = 50. When either code is outside 2 to 5, no Return runs and the function
    ''' yields its default of 0.
    ''' </summary>
    Public Function convert_units(val As Double, external_unit As Integer, board_unit As Integer) As Double
        'converts a value read from the setup file (external_unit) to the board's units (board_unit).
        ' unit values:
        ' 2 = mils
        ' 3 = inch
        ' 4 = millimeters
        ' 5 = microns
        ' any other combination returns 0.

        Select Case external_unit

            Case 2
                'current external unit is mils
                Select Case board_unit
                    Case 2
                        Return val
                    Case 3
                        Return val * 0.001
                    Case 4
                        Return val * 0.0254
                    Case 5
                        Return val * 25.4
                End Select
            Case 3
                'current external unit is inch
                Select Case board_unit
                    Case 2
                        Return val * 1000
                    Case 3
                        Return val
                    Case 4
                        Return val * 25.4
                    Case 5
                        Return val * 25400
                End Select
            Case 4
                'current external unit is millimeters
                Select Case board_unit
                    Case 2
                        Return val * 39.3700787401575
                    Case 3
                        Return val * 0.0393700787401575
                    Case 4
                        Return val
                    Case 5
                        Return val * 1000
                End Select
            Case 5
                'current external unit is microns
                Select Case board_unit
                    Case 2
                        Return val * 0.0393700787401575
                    Case 3
                        Return val * 3.93700787401575E-05
                    Case 4
                        Return val * 0.001
                    Case 5
                        Return val
                End Select

        End Select

    End Function

    Private Sub txt_timeout_TextChanged(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' Each click runs the whole sequence, so earlier film box instances are deleted before a new
    ''' one is placed.
    ''' </summary>
    Private Sub cmd_place_film_box_Click(sender As Object, e As EventArgs) Handles cmd_place_film_box.Click
        go()
    End Sub
End Class
