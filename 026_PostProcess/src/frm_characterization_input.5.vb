Partial Public Class frm_characterization_input
    Inherits System.Windows.Forms.Form

#Region "Methods"
    Public Function add_pcb_drawing_to_characterization_pdf(ByVal pdf_file As String, ByVal fab_dwg_pdf As String) As Boolean

    End Function

    Public Sub get_min_clearance()
    End Sub

    ''' <summary>
    ''' Colours empty text and combo boxes that sit directly inside a GroupBox. Controls nested
    ''' deeper, or placed directly on the form, are not checked.
    ''' </summary>
    Public Sub highlight_empty_fields()
        Dim ctrl, ctrl2 As System.Windows.Forms.Control

        For Each ctrl In Me.Controls
            If (ctrl.GetType Is GetType(GroupBox)) Then
                For Each ctrl2 In ctrl.Controls
                    If (ctrl2.GetType Is GetType(TextBox)) Then
                        If ctrl2.Text = "" Then
                            ctrl2.BackColor = Color.IndianRed
                        Else
                            ctrl2.BackColor = Color.White
                        End If
                        ' A disabled text box always ends up white, even when it is empty, because
                        ' this runs after the empty check.
                        If ctrl2.Enabled = False Then ctrl2.BackColor = Color.White
                    End If

                    If (ctrl2.GetType Is GetType(ComboBox)) Then
                        If ctrl2.Text = "" Then
                            ctrl2.BackColor = Color.IndianRed
                        Else
                            ctrl2.BackColor = Color.White
                        End If
                    End If
                Next
            End If
        Next
        ' Special comments are optional, so this box is never left marked.
        txt_special_comments.BackColor = Color.White
        ' The all-layers copper box counts as filled once both the outer and inner values are set.
        If cbo_cu_thk_outer.Text <> "" And cbo_cu_thk_inner.Text <> "" Then
            cbo_cu_thk_all.BackColor = Color.White
        End If

    End Sub

    Public Function get_min_trace() As Double

        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component

        Dim traces As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim arcsegments As MGCPCB.ArcSegments
        Dim arcsegment As MGCPCB.ArcSegment

        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin

        Dim planeclasses As MGCPCB.PlaneClasses
        Dim planeclass As MGCPCB.PlaneClass

        Dim layerarray As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
        Dim layer As KeyValuePair(Of String, Integer) = New KeyValuePair(Of String, Integer)
        Dim surroundinglayers As New ArrayList

        '-------------------------------------
        Dim min_trace_size As Double
        Dim width As Double
        Dim i As Integer
        lbl_get_min_trace.Text = "Working"
        lbl_get_min_trace.Font = New Font(lbl_get_min_trace.Font, FontStyle.Italic)
        traces = pcbdoc.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll)
        pins = pcbdoc.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)

        planeclasses = pcbdoc.PlaneClasses

        Dim x As Integer = 0

        ' There is one progress step per trace, pin and plane class, so the bar reaches its
        ' maximum exactly when all three loops are done.
        pb_status.Maximum = traces.Count + pins.Count + planeclasses.Count
        pb_status.Step = 1
        pb_status.Minimum = 0

        ' 100 is the starting value, so any width at or above it is never recorded. If nothing
        ' narrower is found, the result is 0.1 after the conversion below.
        min_trace_size = 100

        For Each trace In traces

            width = trace.Geometry.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
            If (width) < min_trace_size Then
                min_trace_size = (width)
            End If
            x = x + 1
            add_dots(lbl_get_min_trace, x, 100, "Working")
            pb_status.PerformStep()
            ' Lets the label and progress bar repaint during a long loop on the UI thread.
            Application.DoEvents()

        Next

        For Each pin In pins

            For i = 1 To pcbdoc.LayerCount
                width = pin.TieLegWidth(i, MGCPCB.EPcbUnit.epcbUnitCurrent)
                ' A tie leg width of 0 means no tie leg on that layer, so it must not count as the
                ' narrowest trace.
                If (width) < min_trace_size And (width) > 0 Then
                    min_trace_size = (width)
                End If
            Next
            x = x + 1
            add_dots(lbl_get_min_trace, x, 100, "Working")
            pb_status.PerformStep()
            Application.DoEvents()

        Next

        For Each planeclass In planeclasses

            width = planeclass(MGCPCB.EPcbUnit.epcbUnitCurrent)
            If (width) < min_trace_size Then
                min_trace_size = (width)
            End If
            x = x + 1
            add_dots(lbl_get_min_trace, x, 1, "Working")
            pb_status.PerformStep()
            Application.DoEvents()

        Next

        pb_status.Value = 0
        ' Values above 1 are taken as mils and turned into inches, e.g. 4 becomes 0.004.
        If min_trace_size > 1 Then
            min_trace_size = min_trace_size * 0.001
        End If
        Return min_trace_size

    End Function

    Public Sub get_drill_data()

        Dim hole As MGCPCB.Hole
        Dim holes As MGCPCB.Holes
        Dim geometries As MGCPCB.Geometries
        Dim geometry As MGCPCB.Geometry
        Dim obj As Object
        Dim i As Integer
        Dim pl As MGCPCB.UserLayer
        Dim xmin, ymin, xmax, ymax As Double
        Dim non_pl_slot_size, pl_slot_size As Double
        Dim non_pl_slot_string, pl_slot_string As String
        Dim non_pl_slot, pl_slot, non_pl_hole, plated_hole As Integer
        Dim holecount As Integer
        Dim contours As MGCPCB.Contours
        Dim contour As MGCPCB.Contour
        Dim temp As Double

        Dim cur_unit As Integer
        cur_unit = pcbdoc.CurrentUnit
        ' All epcbUnitCurrent reads below are taken in mils. The caller's unit is saved first and
        ' put back at the end, so the document's unit setting is left as it was.
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils

        holes = pcbdoc.Holes("*")
        holecount = holes.Count
        non_pl_slot_string = ""
        pl_slot_string = ""
        non_pl_slot = 0
        pl_slot = 0
        non_pl_hole = 0
        plated_hole = 0
        pl = pcbdoc.UserLayers("a11")

        For Each hole In holes

            If hole.ShapeType = MGCPCB.EPcbShapeType.epcbShapeRound Then
                If hole.Plated = True Then
                    plated_hole = plated_hole + 1
                    ' The plated and non-plated lists hold sizes as text and are only added to
                    ' when new, so their counts give the number of distinct tools.
                    If pth_drill_sizes.Contains(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString) = False Then : pth_drill_sizes.Add(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString) : End If
                Else
                    non_pl_hole = non_pl_hole + 1
                    If npth_drill_sizes.Contains(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString) = False Then : npth_drill_sizes.Add(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent).ToString) : End If
                End If
                ' drill_sizes holds the raw numeric sizes, not text, and is what the smallest hole
                ' size is taken from.
                If drill_sizes.Contains(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)) = False Then : drill_sizes.Add(hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)) : End If
            Else
                If hole.Plated = False Then
                    non_pl_slot = non_pl_slot + 1
                    geometries = hole.Geometries
                    For Each geometry In geometries

                        temp = geometry.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent) / 2
                        obj = geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        xmin = hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ymin = hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        xmax = hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ymax = hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ' obj is a two-dimensional point array: row 0 holds x values, row 1 holds
                        ' y values, and each column is one point.
                        For i = 0 To UBound(obj, 2)
                            If obj(0, i) < xmin Then xmin = obj(0, i)
                            If obj(0, i) > xmax Then xmax = obj(0, i)
                            If obj(1, i) < ymin Then ymin = obj(1, i)
                            If obj(1, i) > ymax Then ymax = obj(1, i)
                        Next

                        ' The slot's bounding box starts at the hole position and takes in every
                        ' geometry point, then widens by half the line width on each side. For
                        ' example, points from x=0 to x=40 mils with a 20 mil line give 40+20=60
                        ' mils, shown as .06.
                        non_pl_slot_size = xmax + temp - (xmin - temp)
                        ' Values above 1 are taken as mils and turned into inches, e.g. 60 becomes
                        ' 0.06. Values of 1 or less are left as they are.
                        If non_pl_slot_size > 1 Then non_pl_slot_size = non_pl_slot_size * 0.001

                        ' The x extent above still used temp as half the line width, so it must be
                        ' computed before temp is overwritten here with the y extent.
                        temp = ymax + temp - (ymin - temp)
                        If temp > 1 Then temp = temp * 0.001
                        non_pl_slot_string = non_pl_slot_string & non_pl_slot_size & " X " & temp & "   "
                        ' Dropping the leading zero writes sizes as .06 rather than 0.06.
                        non_pl_slot_string = non_pl_slot_string.Replace("0.", ".")

                    Next
                Else
                    pl_slot = pl_slot + 1
                    geometries = hole.Geometries
                    For Each geometry In geometries
                        temp = geometry.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent) / 2
                        obj = geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        xmin = hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ymin = hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        xmax = hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ymax = hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

                        For i = 0 To UBound(obj, 2)
                            If obj(0, i) < xmin Then xmin = obj(0, i)
                            If obj(0, i) > xmax Then xmax = obj(0, i)
                            If obj(1, i) < ymin Then ymin = obj(1, i)
                            If obj(1, i) > ymax Then ymax = obj(1, i)
                        Next

                        pl_slot_size = xmax + temp - (xmin - temp)
                        If pl_slot_size > 1 Then pl_slot_size = pl_slot_size * 0.001

                        temp = ymax + temp - (ymin - temp)
                        If temp > 1 Then temp = temp * 0.001
                        pl_slot_string = pl_slot_string & pl_slot_size & " X " & temp & "   "
                        pl_slot_string = pl_slot_string.Replace("0.", ".")
                    Next
                End If
            End If
        Next

        contours = pcbdoc.Contours(MGCPCB.EPcbSelectionType.epcbSelectAll)

        ' Each routed contour counts as one slot, sized by its hole value and converted to inches
        ' when above 1.
        For Each contour In contours
            hole = contour.Hole
            If hole.Plated = True Then
                pl_slot = pl_slot + 1
                temp = hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)
                If temp > 1 Then temp = temp / 1000
                pl_slot_string = pl_slot_string & temp & " Plated Mill path   "
                pl_slot_string = pl_slot_string.Replace("0.", ".")
            Else
                non_pl_slot = non_pl_slot + 1
                temp = hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)
                If temp > 1 Then temp = temp / 1000
                non_pl_slot_string = non_pl_slot_string & temp & " Non-Plated Mill path  "
                non_pl_slot_string = non_pl_slot_string.Replace("0.", ".")
            End If
        Next

        'code is here to find the min drill size.....usually this would be either the 9-mil (0.009) or 10-mil (0.010) hole.....all depends on what the smallest THRU hole in the board
        'is FINISHED IN CLEAN OUT OPERATION
        min_drill_size = 10000
        ' min_drill_size is a String, so these comparisons and the product go through late-bound
        ' conversion. With no round holes it keeps the 10000 start value, which becomes 10 after
        ' the conversion below.
        For i = 0 To drill_sizes.Count - 1
            If drill_sizes(i) < min_drill_size Then
                min_drill_size = drill_sizes(i)
            End If
        Next
        If (min_drill_size > 1) Then
            min_drill_size = min_drill_size * 0.001
        End If

        min_drill_size = min_drill_size.Replace("0.", ".")

        txt_pth_qty.Text = plated_hole
        txt_pth_tool_qty.Text = pth_drill_sizes.Count
        txt_npth_qty.Text = non_pl_hole
        txt_npth_tool_qty.Text = npth_drill_sizes.Count
        txt_min_hole_size.Text = min_drill_size

        txt_pl_slot_qty.Text = pl_slot
        txt_pl_slot_sizes.Text = pl_slot_string
        ' A zero count shows N/A instead of an empty size string.
        If pl_slot = 0 Then
            txt_pl_slot_sizes.Text = "N/A"
        End If
        txt_np_slot_qty.Text = non_pl_slot
        txt_np_slot_sizes.Text = non_pl_slot_string
        If non_pl_slot = 0 Then
            txt_np_slot_sizes.Text = "N/A"
        End If

        ' This runs after the computed boxes are filled, so they lose the empty-field colour.
        highlight_empty_fields()

        pcbdoc.CurrentUnit = cur_unit
    End Sub

    ''' <summary>
    ''' Writes one line per listed control as its name, a tab and its value, with check boxes and
    ''' radio buttons saved as 1 or 0. It searches the form and one level inside each GroupBox.
    ''' </summary>
    Public Sub save_characterization_data()

        Dim ctrl, ctrl2 As System.Windows.Forms.Control
        Dim cb As System.Windows.Forms.CheckBox
        Dim rb As System.Windows.Forms.RadioButton
        Dim stype, stype2 As System.Type
        Dim sb As New System.Text.StringBuilder
        sb.Length = 0

        For Each ctrl In Me.Controls
            If control_names.Contains(ctrl.Name) Then
                stype = ctrl.GetType
                ' Types are matched by exact type name, so a subclass of these controls is not
                ' saved.
                Select Case stype.Name

                    Case "TextBox"
                        sb.AppendLine(ctrl.Name + vbTab + ctrl.Text.ToString)
                    Case "CheckBox"
                        cb = ctrl
                        If cb.Checked = True Then
                            sb.AppendLine(ctrl.Name + vbTab + CStr(1))
                        Else
                            sb.AppendLine(ctrl.Name + vbTab + CStr(0))
                        End If
                    Case "ComboBox"
                        sb.AppendLine(ctrl.Name + vbTab + ctrl.Text.ToString)
                    Case "RadioButton"
                        rb = ctrl
                        If rb.Checked = True Then
                            sb.AppendLine(ctrl.Name + vbTab + CStr(1))
                        Else
                            sb.AppendLine(ctrl.Name + vbTab + CStr(0))
                        End If
                End Select
            End If
            If ctrl.GetType.Name = "GroupBox" Then
                For Each ctrl2 In ctrl.Controls
                    If control_names.Contains(ctrl2.Name) Then
                        stype2 = ctrl2.GetType
                        Select Case stype2.Name

                            Case "TextBox"
                                sb.AppendLine(ctrl2.Name + vbTab + ctrl2.Text.ToString)
                            Case "CheckBox"
                                cb = ctrl2
                                If cb.Checked = True Then
                                    sb.AppendLine(ctrl2.Name + vbTab + CStr(1))
                                Else
                                    sb.AppendLine(ctrl2.Name + vbTab + CStr(0))
                                End If
                            Case "ComboBox"
                                sb.AppendLine(ctrl2.Name + vbTab + ctrl2.Text.ToString)
                            Case "RadioButton"
                                rb = ctrl2
                                If rb.Checked = True Then
                                    sb.AppendLine(ctrl2.Name + vbTab + CStr(1))
                                Else
                                    sb.AppendLine(ctrl2.Name + vbTab + CStr(0))
                                End If
                        End Select
                    End If
                Next
            End If
        Next

        save_file(sb.ToString, "", characterization_data_path)
    End Sub

    Public Function get_kwickfit_image() As Boolean

        'this code locates the kwickfit saved program in the Supporting Docs folder,
        'runs the kwickfit program that the loads the shear data into the saved in the Kwickfit DB
        ' and creates an image that can be inserted into the character pdf report
        'If no kwickfit file is located in the Supporting Docs folder then the function returns False
        '----------------------------------------------------------------
        'opening kwickfit is fairly easy but the search for the top window is sketchy.....at this time....the timer is used instead
        '----------------------------------------------------------------
        'this code picks up where the testing code left off and assumes that the pcb DB has been set up
        '----------------------------------------------------------------
        create_verify_directories()


        'this section of the procedure is set up for using the aoutautomation (UMCA) to set focues to the Kwickfit Screen
        'and aboud using the timer to let the program load before trying to snag the screen
        '--------------------------------------------------------------------------
        Dim parent_window As System.Windows.Automation.AutomationElement
        Dim child_window As System.Windows.Automation.AutomationElement
        '------------------------------------------------------------------------------
        'this section of the procedure gets the name of the KWICKFIT program
        Dim os_dir As New IO.DirectoryInfo(support_docs_path)
        Dim kwickfit, file_name As String
        Dim kft_file As IO.FileInfo
        Dim files() As IO.FileInfo
        files = os_dir.GetFiles("*.kft")
        Dim p As New Process
        Dim image As New Bitmap(780, 850)
        ' Any runtime error below jumps to l0, which reports the failure and returns False.
        On Error GoTo l0
        kwickfit = ""
        For Each kft_file In files
            file_name = kft_file.Name.ToString
            ' A result above 1 means the name has text before the extension. Only the first
            ' matching file is used.
            If InStr(UCase(file_name), ".KFT") > 1 Then
                kwickfit = file_name
                Exit For
            End If
        Next
        '------------------------------------------------------------------------------
        'the following code uses the name kwickfit to get the saved program file.....the code removes the use of the specific name
        'if kwickfit string is empty then there are no .kft files in the Support_Documents folder and the program ends.
        If kwickfit = "" Then
            MsgBox("No KwickFit files found in the Suport_Documents directory of the database." & vbCrLf & vbCrLf & "Exiting now.")
            Return False
        End If
        '------------------------------------------------------------------------------

        parent_window = System.Windows.Automation.AutomationElement.RootElement
        ' support_docs_path is joined without a separator, so it has to end with one.
        kwickfit = support_docs_path & kwickfit

        ' Starting a .kft document relies on the shell's file association to launch the program
        ' that opens it.
        p.StartInfo.FileName = kwickfit
        p.Start()

        ' Gives the program time to load and create its main window before its handle is read.
        System.Threading.Thread.Sleep(6000)

        child_window = System.Windows.Automation.AutomationElement.FromHandle(p.MainWindowHandle)

        ' Without a window this returns the Boolean default, False.
        If child_window Is Nothing Then Exit Function

        child_window.SetFocus()

        maximize_kwickfit_window()

        ' SendKeys goes to the foreground window, so focus is set again after maximizing in case
        ' it moved.
        child_window.SetFocus()


        SendKeys.SendWait("%{V}")  'open the view menu
        SendKeys.SendWait("{C}")   'copy the grid to the clipboard
        SendKeys.SendWait("{P}")  'print the grid to the clipboard

        ' The program is closed once the view has been copied to the clipboard.
        p.Kill()
        p.Close()
        p = Nothing
        Debug.Print("proc is done")

        Return True

l0:
        MsgBox("There was some error in getting the Kwickfit image or the Kwickfit Text Export file.")
        Return False

    End Function
#End Region
End Class
