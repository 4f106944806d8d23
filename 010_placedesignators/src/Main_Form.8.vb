' Builds and reads design data through the MGCPCB automation object model held in doc: it draws a
' closed outline around a text box on a user layer, fills paired checklists of
' reference-designator prefixes and net classes, and keeps the move, preserve and avoid lists in
' step with what the user checks. The move and preserve checklists are kept mutually exclusive by
' the two modify methods, so whichever runs last wins for a prefix checked on both sides. It also
' has test and report routines that sort component or test-point data, pick objects in a
' rectangle, and fill the font combo boxes from installed families and .fnt files under sdd_home.
Imports System.IO
Imports System.Text
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Left-hand checklist; an item checked here is a prefix the user wants moved, and it mirrors
    ''' chklst_preserve item for item after get_reflist_to_show.
    ''' </summary>
    Private WithEvents chklst_move As CheckedListBox
    ''' <summary>
    ''' Receives the name of every installed font family in list_fonts, with no filtering.
    ''' </summary>
    Public WithEvents lst_assy_fonts As ComboBox

    ''' <summary>
    ''' Traces the box in rct as a closed polyline, treating cx/cy as its centre and x/y as
    ''' half-widths; the handle is kept in rkt_gfx so delete_text_rekt can remove it later.
    ''' </summary>
    Public Sub draw_text_rekt()
        Dim lay As UserLayer
        Dim verts(2, 4) As Object

        ' The layer is created only when the lookup fails, then looked up again to get a usable
        ' handle.
        lay = doc.FindUserLayer("a11")
        If (lay Is Nothing) Then
            CreateUserLayer("a11", doc)
            lay = doc.FindUserLayer("a11")
        End If
        ' Worked example: cx=100, x=20, cy=50, y=5 gives corners from (80,45) to (120,55).
        Dim x1p, y1p, x2p, y2p As Double
        x1p = rct.cx - rct.x
        y1p = rct.cy - rct.y
        x2p = rct.cx + rct.x
        y2p = rct.cy + rct.y

        ' Rows of verts are X, Y and a third value fixed at 0; the five columns are the points,
        ' with the fifth repeating the first so the outline closes.
        verts(0, 0) = x1p 'upper left
        verts(1, 0) = y2p
        verts(2, 0) = 0
        verts(0, 1) = x2p 'upper right
        verts(1, 1) = y2p
        verts(2, 1) = 0
        verts(0, 2) = x2p 'lower right
        verts(1, 2) = y1p
        verts(2, 2) = 0
        verts(0, 3) = x1p 'lower left
        verts(1, 3) = y1p
        verts(2, 3) = 0
        verts(0, 4) = x1p 'back to upper left
        verts(1, 4) = y2p
        verts(2, 4) = 0


        ' The point count of 5 passed here must match the number of columns filled in verts.
        rkt_gfx = doc.PutUserLayerGfx(lay, 0, 5, verts, False)
        System.Threading.Thread.Sleep(5)
    End Sub

    ''' <summary>
    ''' Assumes draw_text_rekt has run first, because rkt_gfx is only set there.
    ''' </summary>
    Public Sub delete_text_rekt()
        rkt_gfx.Delete()
    End Sub

    ''' <summary>
    ''' Collects each package component's refdes and truncated X/Y position, saves the list
    ''' unsorted, sorts it on a column the user types in, then saves it again.
    ''' </summary>
    Public Sub test_sort()


        Dim comps As Components
        Dim tmpstr As String

        Dim arr(2) As String
        Dim tmpcomp As Component

        comps = doc.Components(EPcbSelectionType.epcbSelectAll, _
                               EPcbComponentType.epcbCompGeneral, _
                               EPcbCelltype.epcbCelltypePackage, "*")
        alist.Clear()
        For Each tmpcomp In comps
            ' InStr returning 1 means a prefix match, so "MTG3" is skipped while "SMTG1" (match at
            ' position 2) is kept.
            If InStr(1, tmpcomp.RefDes, "MTG") = 1 Then
                Continue For
            End If
            If InStr(1, tmpcomp.RefDes, "ESD") = 1 Then
                Continue For
            End If
            If InStr(1, tmpcomp.RefDes, "SP") = 1 Then
                Continue For
            End If
            ' A fresh array is needed on every pass because alist stores the reference; reusing
            ' one array would leave every entry showing the last component.
            ReDim arr(2)
            arr(0) = tmpcomp.RefDes
            ' Int rounds toward negative infinity, so -3.7 is stored as -4, and the numbers are
            ' held as strings in the String array.
            arr(1) = Int(tmpcomp.PositionX(EPcbUnit.epcbUnitCurrent))
            arr(2) = Int(tmpcomp.PositionY(EPcbUnit.epcbUnitCurrent))
            alist.Add(arr)
        Next

        ' The typed text is converted to Integer and later passed as the sort's second argument,
        ' so it picks which of the three columns drives the order.
        Dim response As Integer = InputBox("What index in the array do you want to sort on?")
        Dim sb As New StringBuilder
        sb.Length = 0
        Dim str As String
        Dim i As Integer
        For i = 0 To alist.Count - 1
            arr = alist.Item(i)
            str = arr(0) & vbTab & arr(1) & vbTab & arr(2) & vbCrLf
            sb.Append(str)
        Next
        str = sb.ToString
        save_file(str, "Save the UNsorted output file")
        quicksort_arrlist_of_arrays_numeric(alist, response, 0, alist.Count - 1, 0)
        sb.Length = 0

        For i = 0 To alist.Count - 1
            arr = alist.Item(i)
            str = arr(0) & vbTab & arr(1) & vbTab & arr(2) & vbCrLf
            sb.Append(str)
        Next
        str = sb.ToString
        save_file(str, "Save the sorted output file")
    End Sub
    Public Sub report_mode()
        Debug.Print("mode is " & mode)
    End Sub

    ''' <summary>
    ''' Creates the timer with a 100 ms interval and wires T1Tick to its Elapsed event.
    ''' </summary>
    Public Sub start_timer()
        t1 = New System.Timers.Timer
        t1.Interval = 100 'Milliseconds
        AddHandler t1.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf T1Tick)
    End Sub

    ''' <summary>
    ''' Fills both refdes checklists with the same unique prefixes in the same order, then lists
    ''' every net class for the avoidance checklist.
    ''' </summary>
    Public Sub get_reflist_to_show(ByVal comps As Components)

        reflist_to_preserve.Clear()
        reflist_to_move.Clear()
        chklst_move.Items.Clear()
        chklst_preserve.Items.Clear()
        Dim tmpcomp As Component
        Dim ref As String
        For Each tmpcomp In comps
            ' reflist_to_move is used here only as a scratch set to drop duplicate prefixes, and
            ' it is cleared again once the checklists are filled.
            ref = parse_refdes_text(tmpcomp.RefDes.ToString)
            If Not reflist_to_move.Contains(ref) Then reflist_to_move.Add(ref)
        Next
        ' Both checklists get identical items, which lets the modify methods find the matching
        ' entry on the other side by text.
        For Each ref In reflist_to_move
            chklst_move.Items.Add(ref)
            chklst_preserve.Items.Add(ref)
        Next
        reflist_to_move.Clear()
        'net class avoidance
        netclasses_to_avoid.Clear()
        Dim all_netclasses As MGCPCB.NetClasses
        all_netclasses = doc.NetClasses("*")
        Dim tmpnetclass As NetClass
        Me.chklist_net_classes.Items.Clear()
        For Each tmpnetclass In all_netclasses
            Me.chklist_net_classes.Items.Add(tmpnetclass.Name)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds reflist_to_move from scratch on each call; reflist_to_preserve is trimmed rather
    ''' than rebuilt.
    ''' </summary>
    Public Sub modify_reflist_to_show()
        'if something was checked in the left hand column, that means we DO want to move the refdesigs.
        'checked items are saved in the reflist_to_move, removed from the reflist_to_preserve,
        'and unchecked in the right hand column.
        Dim tmpvalue As Object
        reflist_to_move.Clear()
        Dim x As Integer
        Dim ref As String
        For Each tmpvalue In chklst_move.CheckedItems
            ref = tmpvalue.ToString
            reflist_to_move.Add(ref)
            If reflist_to_preserve.Contains(ref) Then
                reflist_to_preserve.Remove(ref)
            End If
            ' Every item whose text matches is unchecked, so the same prefix cannot stay checked
            ' on both sides.
            For x = 0 To chklst_preserve.Items.Count - 1
                If chklst_preserve.Items(x).ToString = ref Then
                    chklst_preserve.SetItemChecked(x, False)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Checks every item in the move list whose text equals ref exactly; if nothing matches,
    ''' nothing changes.
    ''' </summary>
    Public Sub check_ref_type_in_chklst_move(ByVal ref As String)
        Dim tmpvalue As Object
        Dim x As Integer
        For x = 0 To chklst_move.Items.Count - 1
            If chklst_move.Items(x).ToString = ref Then
                chklst_move.SetItemChecked(x, True)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirror of modify_reflist_to_show: reflist_to_preserve is rebuilt, while reflist_to_move is
    ''' only trimmed.
    ''' </summary>
    Public Sub modify_reflist_to_preserve()
        reflist_to_preserve.Clear()
        'next, if something is checked in the right list, do NOT move those refdesigs.
        Dim tmpvalue As Object
        Dim x As Integer
        Dim ref As String
        For Each tmpvalue In chklst_preserve.CheckedItems
            ref = tmpvalue.ToString
            reflist_to_preserve.Add(ref)
            If reflist_to_move.Contains(ref) Then
                reflist_to_move.Remove(tmpvalue.ToString)
            End If
            For x = 0 To chklst_move.Items.Count - 1
                If chklst_move.Items(x).ToString = ref Then
                    chklst_move.SetItemChecked(x, False)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' A new list replaces the old one instead of clearing it; avoid_nets ends True only if at
    ''' least one net class is checked.
    ''' </summary>
    Public Sub modify_netclasses_to_avoid()
        netclasses_to_avoid = New List(Of String)
        avoid_nets = False
        Dim tmpvalue As Object
        Dim tmpstr As String
        For Each tmpvalue In chklist_net_classes.CheckedItems
            tmpstr = tmpvalue.ToString
            netclasses_to_avoid.Add(tmpstr)
            avoid_nets = True
        Next
        Debug.Print("Avoid nets: " & avoid_nets)
    End Sub

    ''' <summary>
    ''' Writes one tab-separated row per connected test-point pin, sorted, to the debug output.
    ''' </summary>
    Public Sub report_tp_refdes_and_net_names()
        Dim comps As Components
        comps = doc.Components(EPcbSelectionType.epcbSelectAll, _
                                            EPcbComponentType.epcbCompTestPoint, _
                                            EPcbCelltype.epcbCelltypePackage, "*")
        Dim tmpcomp As Component
        Dim comp_pins As Pins
        Dim tmppin As Pin
        Dim tmpnet As Net
        Dim sb As New StringBuilder
        Dim values() As String
        Dim tplist As New ArrayList
        tplist.Clear()
        For Each tmpcomp In comps
            comp_pins = tmpcomp.Pins("*")
            For Each tmppin In comp_pins
                tmpnet = tmppin.Net
                ' Pins with no net give no row, so a test point with two connected pins gives two
                ' rows and an unconnected one gives none.
                If tmpnet Is Nothing Then Continue For
                ReDim values(1)
                values(0) = tmpcomp.RefDes
                values(1) = tmpnet.Name
                tplist.Add(values)
            Next
        Next
        quicksort_arrlist_of_arrays_alphanumeric(tplist, 0, 0, tplist.Count - 1, 1)
        sb.Length = 0
        For Each values In tplist
            sb.AppendLine(values(0) & vbTab & values(1))
        Next
        Debug.Print(sb.ToString)
        lbl_status.Text = "Done with report of TP RefDes and Net Names"

    End Sub

    ''' <summary>
    ''' Makes the TP_NETS layer, then walks all package components and reads the net of each pin on
    ''' those whose type is test point.
    ''' </summary>
    Public Sub put_tp_and_their_net_names_on_userlayer()
        'output for putting text over the test points of their attached net
        Dim comps As Components
        Dim tmpcomp As Component
        Dim comp_pins As Pins
        Dim tmppin As Pin
        Dim tmpnet As Net
        Dim sb As New StringBuilder
        Dim values() As String
        Dim tplist As New ArrayList
        Dim ulay As MGCPCB.UserLayer
        CreateUserLayer("TP_NETS", doc)
        ulay = doc.FindUserLayer("TP_NETS")
        tplist.Clear()
        comps = doc.Components(EPcbSelectionType.epcbSelectAll, _
                            EPcbComponentType.epcbCompAll, _
                            EPcbCelltype.epcbCelltypePackage, "*")
        For Each tmpcomp In comps
            If tmpcomp.Type = EPcbComponentType.epcbCompTestPoint Then
                comp_pins = tmpcomp.Pins("*")
                For Each tmppin In comp_pins
                    tmpnet = tmppin.Net
                Next
            Else

            End If
        Next

    End Sub

    Public Sub pick_test_bak()

    End Sub
    ''' <summary>
    ''' For each selected silkscreen text on either side, builds its bounding corners and reports
    ''' whether they fall inside the board outline.
    ''' </summary>
    Public Sub pick_test()


        Dim rect(3) As Double
        ' board_geom is refreshed from the board outline before any containment check runs.
        board_geom = doc.BoardOutline.Geometry
        Dim ftexts As FabricationLayerTexts
        Dim ftext As FabricationLayerText
        ftexts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabSilkscreen, _
                                           EPcbSelectionType.epcbSelectSelected, _
                                           EPcbSide.epcbSideTopOrBottom, True)
        Dim tmprct As txt_rect
        For Each ftext In ftexts
            tmprct = get_rekt(ftext)
            ' The corners go into shared fields, so after the loop they hold the corners of the
            ' last text checked.
            rctx1 = tmprct.cx - tmprct.x
            rcty1 = tmprct.cy - tmprct.y
            rctx2 = tmprct.cx + tmprct.x
            rcty2 = tmprct.cy + tmprct.y
            If Not is_rect_inside_board(rctx1, rcty1, rctx2, rcty2) Then
                Debug.Print("Text is outside the board outline")
            Else
                Debug.Print("Text is inside the board outline")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Picks objects in a fixed rectangle and shows a message listing them, including the
    ''' soldermask pads on any pin or via found.
    ''' </summary>
    Public Sub pick_test_bak2()
        Dim rect(3) As Object
        rect(0) = 6200
        rect(1) = -165
        rect(2) = 6300
        rect(3) = -130

        Dim conductor_pick = doc.Pick(rect(0), rect(1), rect(2), rect(3), _
                                                    EPcbObjectClassType.epcbObjectClassConductorLayerGfx, Nothing, True, True)
        Dim ftexts As Object
        Dim shapesoldermask = doc.Pick(rect(0), rect(1), rect(2), rect(3), _
                                                    5, Nothing, True, True)
        ftexts = doc.Pick(rect(0), rect(1), rect(2), rect(3), _
                                              EPcbObjectClassType.epcbObjectClassFabricationLayerText, Nothing, True, True)
        Dim item As Object
        Dim s As Object = ""
        s = s & vbCrLf

        s = s & "there are " & shapesoldermask.Count & " soldermask items" & vbCrLf
        Dim pinobj As Pin
        Dim fabpads As FabricationPads
        Dim fabpad As FabricationPad
        Dim viaobj As Via
        For Each item In shapesoldermask
            s = s & item.objectclass & vbTab & item.type & vbTab & item.name & vbCrLf
            ' An objectclass of 1 with a type of 1 is handled as a pin, and with a type of 2 as a
            ' via, before its fabrication pads are read.
            If item.objectclass = 1 And _
                 item.type = 1 Then
                pinobj = item
                fabpads = pinobj.FabricationPads
                For Each fabpad In fabpads
                    If fabpad.Type = EPcbFabricationPadType.epcbFabPadSoldermask Then
                        s = s & "soldermask pad on pin " & item.name & " at " & pinobj.PositionX(EPcbUnit.epcbUnitCurrent) & "," & pinobj.PositionY(EPcbUnit.epcbUnitCurrent) & vbCrLf
                    End If
                Next
            End If
            If item.objectclass = 1 And _
                 item.type = 2 Then
                viaobj = item
                fabpads = viaobj.FabricationPads
                For Each fabpad In fabpads
                    If fabpad.Type = EPcbFabricationPadType.epcbFabPadSoldermask Then
                        s = s & "soldermask pad on via " & item.name & " at " & viaobj.PositionX(EPcbUnit.epcbUnitCurrent) & "," & viaobj.PositionY(EPcbUnit.epcbUnitCurrent) & vbCrLf
                    End If
                Next
            End If

            If item.objectclass = 4 And _
                 item.type = 2 Then
                s = s & "found some silkscreen" & vbCrLf
            End If

        Next
        s = s & vbCrLf
        s = s & "there are " & ftexts.Count & " text items" & vbCrLf

        For Each item In ftexts
            s = s & item.objectclass
            s = s & vbTab
            s = s & item.type
            s = s & vbTab
            s = s & item.name
            s = s & vbCrLf
        Next
        MsgBox(s)

    End Sub


    ''' <summary>
    ''' Fills the assembly list with every font family and the silkscreen list with matching
    ''' families plus the .fnt files from the configuration directory.
    ''' </summary>
    Public Sub list_fonts()


        Dim FontsCollection As New System.Drawing.Text.InstalledFontCollection()
        Dim FontFamilies As FontFamily() = FontsCollection.Families
        Dim family As FontFamily
        Dim sdd_dir As String
        For Each family In FontFamilies
            lst_assy_fonts.Items.Add(family.Name)
            ' A non-zero InStr counts as True; a family name that holds both substrings is added
            ' to the silk list twice.
            If InStr(family.Name, "VeriBest") Then
                lst_silk_fonts.Items.Add(family.Name)
            End If
            If InStr(family.Name, "Mentor") Then
                lst_silk_fonts.Items.Add(family.Name)
            End If
        Next
        Try
            sdd_dir = sdd_home & "standard\config\pcb\"

            Dim di As New IO.DirectoryInfo(sdd_dir)
            Dim fi As IO.FileInfo
            Dim fntname As String
            For Each fi In di.GetFiles("*.fnt")
                ' Replace strips every ".fnt" in the name, not just the extension.
                fntname = fi.Name.Replace(".fnt", "")
                lst_silk_fonts.Items.Add(fntname)
            Next
        Catch ex As Exception
            Dim msg As String
            msg = "There is a problem with the registry value of mglaunch.exe.  Most likely Xpedition was installed, and the path was set correctly, "
            msg = msg & "then some other Siemens product, like Hyperlynx, was installed and the path was set incorrectly. " & vbCrLf & vbCrLf
            msg = msg & "The path to mglaunch.exe needs to be set to where it is under the Xpedition install tree.  For example, this is a common location:" & vbCrLf & vbCrLf
            msg = msg & "C:\MentorGraphics\EEVX.2.14\SDD_HOME\common\win64\bin\mglaunch.exe" & vbCrLf & vbCrLf
            msg = msg & "To fix it, follow these steps:" & vbCrLf & vbCrLf
            msg = msg & "Open your registry editor.  Expand the following path:" & vbCrLf & vbCrLf
            msg = msg & "Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe" & vbCrLf & vbCrLf
            msg = msg & "Change the value of the entry to the actual path to mglaunch.exe under the Xpedition PCB install tree. For example:" & vbCrLf & vbCrLf
            msg = msg & "C:\MentorGraphics\EEVX.2.14\SDD_HOME\common\win64\bin\mglaunch.exe" & vbCrLf & vbCrLf
            msg = msg & "Then restart your computer. That should fix the problem." & vbCrLf & vbCrLf
            msg = msg & "This application will abort now so you can fix this issue. "
            MessageBox.Show(Me, msg, "mglaunch.exe path error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        End Try


    End Sub
End Class
