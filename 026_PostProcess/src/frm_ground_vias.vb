Public Class frm_ground_vias
    Public netname As String
    Public vianame As String
    Public net As MGCPCB.Net
    Public pstack As MGCPCB.Padstack
    Public drc As Boolean
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The inputs stay disabled until load_data has filled the lists, so GO cannot run against
    ''' empty combos.
    ''' </summary>
    Public Sub Frm_ground_viasLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '--------------------------------------------------------------------------------
        'set up form then call load_data
        '--------------------------------------------------------------------------------
        cbo_select_gnd_net.Enabled = False
        lbl_select_ground_net.Enabled = False
        cbo_select_via.Enabled = False
        lbl_select_via.Enabled = False
        cmd_go.Enabled = False
        lbl_via_spacing.Enabled = False
        txt_spacing_x.Enabled = False
        txt_spacing_y.Enabled = False
        lbl_x_X_y.Enabled = False
        ' Setting Checked fires Chk_drcCheckedChanged, which sets drc to True. DRC is therefore on
        ' by default.
        chk_drc.Checked = True
        load_data()
    End Sub
    Public Sub create_label_images()
        '-----------------------------------------------------------------
        'this process looks for the Configure_Fields_Form_name 
        ' folder and if it exists, not only checks the field_exceptions
        'list but does a screen print of each form and labels for which
        'images do not exist.
        '-----------------------------------------------------------------
SKIP_STEPS:
        Dim control As Control
        Dim nextcontrol As Control
        Dim Continue_this_Loop As Boolean
        Dim FirstTime As Boolean
        Continue_this_Loop = True
        FirstTime = True
        For Each control In Me.Controls
            do_all_images(control)
        Next
        Continue_this_Loop = FirstTime
        FirstTime = True
    End Sub
    ''' <summary>
    ''' Recurses through child controls. Only controls whose type is exactly Label are imaged; any
    ''' other type, including Label subclasses, is searched for children instead.
    ''' </summary>
    Public Sub do_all_images(ByVal ctrl As Control)
        '--------------------------------------------------------------------
        'this process calls itself recursively to locate all the labels in
        'a form.  Then I check to see if that label has an image, and if it
        'does not, it creates the image and stores it in the 
        'Configure_Field_names folder.
        '--------------------------------------------------------------------
        '------------------------------------------------------------------
        'initialize variables
        '-----------------------------------------------------------------
        Dim Continue_this_Loop As Boolean
        Dim tab_page As TabPage
        Dim Tab_control As TabControl
        Dim label As Label
        Dim hidden_label As Label
        Dim parent As Control
        Dim tmp_str As String = System.IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)
        ' Replace removes every occurrence of ".exe", and it is case sensitive.
        Dim exe_name As String = tmp_str.Replace(".exe", "")
        Dim image_path As String
        Dim bmp As Bitmap
        Dim top_form As Form
        Dim formname As String
        Dim width As Integer
        Dim the_height As Integer
        Dim l As Integer
        Dim t As Integer
        Dim w As Integer
        Dim h As Integer
        Dim g As Graphics
        Dim pen As Pen
        Dim window_thickness As Integer
        Dim window_border As Integer
        Dim in_tab As Boolean = False
        '------------------------------------------------------------------------------
        'Built the path for the image name
        '------------------------------------------------------------------------------
        image_path = automation_config_path + "Configure_Field_Names_images\" + exe_name
        '-----------------------------------------------------------------------------
        'get the parent form -- we will use that to form the image name
        'get the rectangle for the window and client
        'by subtrating we can fine out the width of the border on each side
        'and the height of the titlebar
        '-----------------------------------------------------------------------------
        top_form = ctrl.FindForm
        ' The path becomes automation_config_path + "Configure_Field_Names_images\" + exe + "_" +
        ' form + "_" + label + ".png". For example: ...\tool_frm_ground_vias_lbl_status.png.
        image_path = image_path + "_" + top_form.Name + "_"
        top_form.Invalidate()
        top_form.Refresh()
        ' The frame width on each side, and the title bar height on the next line, are worked out
        ' from the difference between window size and client size. A width of 461 with a client
        ' width of 445 gives 8. A height of 250 with a client height of 211 gives 250 - 211 - 16 =
        ' 23.
        window_border = (top_form.Width - top_form.ClientSize.Width) / 2
        window_thickness = (top_form.Height - top_form.ClientSize.Height - (2 * window_border))
        pen = New Pen(Color.Red)
        pen.Width = 4

        If ctrl.GetType = GetType(Global.System.Windows.Forms.Label) Then
            label = ctrl
            ' Labels on the exclusion list get no image.
            If field_label_exclusion_list.Contains(label.Name) Then
                GoTo skip_processing
            End If
            parent = label.Parent
            '--------------------------------------------------------------------
            'if this label is on a tabpage, jump to that
            'tab - at the end of the process, you'll want to
            'come back and stay here
            '--------------------------------------------------------------------
            If parent.GetType = GetType(Global.System.Windows.Forms.TabPage) Then
                in_tab = True
                tab_page = parent
                Tab_control = parent.Parent
                ' The tab holding the label is selected so the label is on screen when it is
                ' copied.
                Tab_control.SelectedTab = tab_page
                tab_page.Refresh()
                tab_page.Invalidate()
                Tab_control.Refresh()
                Tab_control.Invalidate()
            End If
            '-------------------------------------------------------------------
            'get the left, top, width and  height of the box we will use to 
            'create the image from
            '-------------------------------------------------------------------
            l = label.Location.X - 4
            t = label.Location.Y - 4
            w = label.Width + 8
            h = label.Height + 8
            '-------------------------------------------------------------------
            'add the label name and the form name to the image path
            'and then get the file name add it to the image path
            '-------------------------------------------------------------------
            bmp = New Bitmap(w, h)
            g = Graphics.FromImage(bmp)
            formname = label.FindForm.Name
            image_path = image_path + label.Name + ".png"


            parent.Refresh()
            parent.Invalidate()
            label.Refresh()
            label.Invalidate()
SKIP_IMAGE_CREATION:
            '-----------------------------------------------------------------
            'copy the image from the screen and draw a rectangle around 
            'it so you can easily what what the selection area looks like
            'when you user customizes field names
            '-----------------------------------------------------------------
            g.CopyFromScreen(label.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(w, h))
            g.DrawRectangle(pen, New Rectangle(0, 0, w, h))
            g.Dispose()

            '----------------------------------------------------------------
            'establish a label, place it on top of the label you just got an
            'image of and then take a screen shot of the  label you just created
            'and save it under the image path
            '----------------------------------------------------------------
            hidden_label = New Label
            hidden_label.Name = "lbl2"
            hidden_label.Location = New Point(l, t)
            hidden_label.Width = w
            hidden_label.Height = h
            parent.Controls.Add(hidden_label)
            If in_tab Then
                tab_page.Refresh()
                tab_page.Invalidate()
                Tab_control.Refresh()
                Tab_control.Invalidate()
            End If
            hidden_label.BackColor = parent.BackColor
            hidden_label.BackgroundImage = bmp
            hidden_label.BringToFront()
            hidden_label.Refresh()
            hidden_label.Invalidate()
            ' An older image for the same label is replaced.
            If System.IO.File.Exists(image_path) Then
                System.IO.File.Delete(image_path)
            End If
            Debug.Print("image_path is " + image_path)
            Using shot As Bitmap = TakeScreenShot(hidden_label, top_form, window_thickness, window_border)
                shot.Save(image_path, Imaging.ImageFormat.Png)
            End Using
            hidden_label.Dispose()
            hidden_label = Nothing
            bmp.Dispose()
            label.Refresh()
            label.Invalidate()
            If in_tab Then
                tab_page.Refresh()
                tab_page.Invalidate()
                Tab_control.Refresh()
                Tab_control.Invalidate()
            End If

            parent.Invalidate()
            label.FindForm.Invalidate()

        Else
            For Each child_control As Control In ctrl.Controls
                do_all_images(child_control)
            Next
        End If
        pen.Dispose()

        Exit Sub
skip_processing:
        Continue_this_Loop = True
        pen.Dispose()
        Exit Sub
    End Sub
    Public Sub load_data()
        '---------------------------------------------------------------------------
        'this process reads the project, pulls out all the nets and vias
        'and loads the ground net and via comboboxes
        '---------------------------------------------------------------------------
        Const PROC_ERR_MSG As String = ".frm_ground_vias.load_data"
        Try
            '-----------------------------------------------------------------------------
            'initialize variables
            '---------------------------------------------------------------------------
            Dim nets As MGCPCB.Nets
            Dim net As MGCPCB.Net
            Dim via_list As New ArrayList
            Dim net_list As New ArrayList
            Dim vias As MGCPCB.Vias
            Dim via As MGCPCB.Via
            Dim padstack As MGCPCB.Padstack
            Dim iii As Integer
            '---------------------------------------------------------------------------
            'check to see if you can lock the server
            '---------------------------------------------------------------------------
            If pcbapp.LockServer(False) Then
                '-------------------------------------------------------------------------
                lbl_status.Text = "Getting NET information . . . "
                Application.DoEvents()
                nets = pcbdoc.Nets(MGCPCB.EPcbSelectionType.epcbSelectAll, False, "*")
                ' The progress bar counts one step per net. It is reset to zero after each pass.
                pb_status.Maximum = nets.Count
                pb_status.Minimum = 0
                pb_status.Step = 1
                '---------------------------------------------------------------------------
                'fill NET list
                '---------------------------------------------------------------------------
                For Each net In nets
                    ' Net names are kept unique in the order they were first seen.
                    If net_list.Contains(net.Name) = False Then
                        net_list.Add(net.Name)
                    End If
                    pb_status.PerformStep()
                    Application.DoEvents()

                Next
                pb_status.Value = 0
                '---------------------------------------------------------------------------
                'load NET list
                '---------------------------------------------------------------------------
                cbo_select_gnd_net.Items.Clear()
                For iii = 0 To net_list.Count - 1
                    cbo_select_gnd_net.Items.Add(net_list.Item(iii))
                Next
                lbl_status.Text = "Getting VIA information . . . "
                Application.DoEvents()
                '---------------------------------------------------------------------------
                'get vias
                '---------------------------------------------------------------------------
                vias = pcbdoc.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
                ' Minimum and Step carry over from the net pass, so only Maximum is reset here.
                pb_status.Maximum = vias.Count
                '---------------------------------------------------------------------------
                'get via padstack names and fill VIA list
                '---------------------------------------------------------------------------
                For Each via In vias
                    padstack = via.OriginalPadstack
                    If via_list.Contains(padstack.Name) = False Then
                        via_list.Add(padstack.Name)
                    End If
                    pb_status.PerformStep()
                    Application.DoEvents()
                Next
                pb_status.Value = 0

                cbo_select_via.Items.Clear()
                For iii = 0 To via_list.Count - 1
                    cbo_select_via.Items.Add(via_list.Item(iii))
                Next
                '---------------------------------------------------------------------------
                'unlock server
                '---------------------------------------------------------------------------
                pcbapp.UnlockServer(True)
            Else
                Exit Sub
            End If
            '-------------------------------------------------------------------------------
            'set form to user accessible value
            '-------------------------------------------------------------------------------
            cbo_select_gnd_net.Enabled = True
            lbl_select_ground_net.Enabled = True
            cbo_select_via.Enabled = True
            lbl_select_via.Enabled = True
            cmd_go.Enabled = True
            lbl_via_spacing.Enabled = True
            txt_spacing_x.Enabled = True
            ' The spacing defaults to 100 x 100 mils.
            txt_spacing_x.Text = "100"
            txt_spacing_y.Enabled = True
            txt_spacing_y.Text = "100"
            lbl_x_X_y.Enabled = True
            lbl_status.Text = "Set Ground Net, via, and spacing, then press the GO button to continue."
            Exit Sub
        Catch ex As Exception
            MsgBox(PROC_ERR_MSG + " - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Places a staggered grid of the chosen via padstack on the chosen net, covering the route
    ''' border extrema.
    ''' </summary>
    Public Sub go()
        '-------------------------------------------------------------------------------------
        'this is the main processing routine for this form
        '-------------------------------------------------------------------------------------
        Debug.Print("In go")
        Const PROC_ERR_MSG As String = ".frm_ground_vias.go"
        '-------------------------------------------------------------------------------------
        'initialize variables
        '-------------------------------------------------------------------------------------
        Dim the_unit As Integer = pcbdoc.CurrentUnit
        ' The spacing text and the ±5 pick window are in mils, so the document unit is switched to
        ' mils here. The unit is put back at the end.
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Dim routeBorder As MGCPCB.RouteBorder = Nothing
        routeBorder = pcbdoc.RouteBorder
        Dim Extrema As MGCPCB.Extrema = routeBorder.Extrema
        Dim array_count As Integer
        Dim i As Integer
        Dim x As Double = Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim y As Double = Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim physicalNet As MGCPCB.PhysicalNet
        Dim via As MGCPCB.Via
        Dim vias As MGCPCB.Vias
        Dim the_padstacks As MGCPCB.Padstacks
        Dim padstack As MGCPCB.Padstack
        Dim integer_object As Integer
        Dim the_selected_objects As MGCPCB.Objects
        Dim obj As Object
        Dim results As String
        '------------------------------------------------------------------------------------
        'make sure they selected a net and a via
        '------------------------------------------------------------------------------------
        If cbo_select_gnd_net.Text = "" Then
            MsgBox("No net selected.  Please select a net then start over.")
            Exit Sub
        End If
        If cbo_select_via.Text = "" Then
            MsgBox("No via selected.  Please select a via then start over.")
            Exit Sub
        End If
        '----------------------------------------------------------------------------------
        'find the via padstack object - will need for PutVia statement
        '----------------------------------------------------------------------------------
        the_padstacks = pcbdoc.Padstacks("*")
        For Each padstack In the_padstacks
            Debug.Print(padstack.Name)
            If padstack.Name = cbo_select_via.Text Then
                Debug.Print("found the right via padstack")
                Exit For
            End If
        Next
        ' After a For Each with no match, padstack still holds the last padstack visited, so a
        ' name check is needed. If Padstacks is empty it stays Nothing.
        If padstack IsNot Nothing AndAlso padstack.Name <> cbo_select_via.Text Then
            padstack = Nothing
        End If
        ' net is set only by the ground net combo's SelectedIndexChanged. A name typed into the
        ' combo without choosing it from the list leaves net unset.
        If net Is Nothing Then
            MsgBox("Exiting. No net selected")
            Exit Sub
        End If
        If padstack Is Nothing Then
            MsgBox("Exiting. No Padstack selected.")
            Exit Sub
        End If
        '------------------------------------------------------------------------------------
        'get the number of vias in each column
        '------------------------------------------------------------------------------------
        array_count = Int((Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / (txt_spacing_y.Text))
        '-------------------------------------------------------------------------------------
        'outer loop -bump by txt_spacing_x and continue to do the inner loop for each x loc
        '-------------------------------------------------------------------------------------
        Dim tmp As Integer = 0
        Debug.Print("about to start the main x loop")
        ' Spacing must be a positive number of mils, because x only moves by txt_spacing_x each
        ' column. Columns run left to right from the x where the route border extrema start, until
        ' x reaches MaxX.
        While x < Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            'start one spacing (or half a spacing on alternate columns)
            'below the bottom border of the circuit board
            '----------------------------------------------------------------------------- 
            If tmp = 0 Then
                y = Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - txt_spacing_y.Text
                tmp = 1
            Else
                y = Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - (txt_spacing_y.Text / 2)
                tmp = 0
            End If
            '-------------------------------------------------------------------------------
            'inner loop, bump y by txt_spacing_y for each via in the column
            '-------------------------------------------------------------------------------
            For i = 1 To array_count
                ' VB converts the spacing text to Double and adds it as a number. y is advanced
                ' before placing, so the first via sits one step above the starting y.
                y = y + txt_spacing_y.Text
                ' Each via is placed in its own transaction, so one failed placement does not undo
                ' earlier ones.
                Try
                    ' drc follows chk_drc and decides whether the transaction checks design rules.
                    If drc Then
                        pcbdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC)
                    Else
                        pcbdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone)
                    End If
                    ' A via is placed only where a fabrication-layer graphic named Soldermask on
                    ' side 1 falls inside a 10 x 10 mil window around the point.
                    If chk_sm_only.Checked Then
                        x1 = x - 5
                        y1 = y - 5
                        x2 = x + 5
                        y2 = y + 5
                        the_selected_objects = Nothing
                        the_selected_objects = pcbdoc.Pick(x1, y1, x2, y2, MGCPCB.EPcbObjectClassType.epcbObjectClassFabricationLayerGfx, Nothing, False, True, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        For Each obj In the_selected_objects
                            If obj.Name = "Soldermask" And obj.side = 1 Then
                                results = "Soldermask"
                                via = pcbdoc.PutVia(x, y, padstack, net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                            End If
                        Next
                    Else
                        via = pcbdoc.PutVia(x, y, padstack, net, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        results = "No Soldermask"
                    End If
                    pcbdoc.TransactionEnd(True)
                Catch ex As Exception
                    results = "Failed to place Via"
                    Continue For
                End Try
                Debug.Print("res: " + results)

            Next
            x = x + txt_spacing_x.Text
        End While
        '-----------------------------------------------------------------------------------
        'set the units back to what they were at the start of the process
        '-----------------------------------------------------------------------------------
        pcbdoc.CurrentUnit = the_unit
        Exit Sub
PROC_EXIT:
    End Sub

    Public Sub Btn_closeClick(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Public Sub Cmd_goClick(sender As Object, e As EventArgs) Handles cmd_go.Click
        go()
    End Sub

    Public Sub Cbo_select_gnd_netSelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_select_gnd_net.SelectedIndexChanged
        ' The net object is resolved once, on selection, and go uses it later.
        Me.netname = cbo_select_gnd_net.Text
        Debug.Print("netname is " + Me.netname)
        '----------------------------------------------------------------------
        'get the net by its name
        '----------------------------------------------------------------------
        Me.net = pcbdoc.FindNet(netname)
    End Sub

    Public Sub Cbo_select_viaSelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_select_via.SelectedIndexChanged
        ' go reads cbo_select_via.Text directly, not vianame.
        Me.vianame = cbo_select_via.Text
        Debug.Print("vianame is " + Me.vianame)
    End Sub

    Public Sub Cmd_loadClick(sender As Object, e As EventArgs) Handles cmd_load.Click
        load_data()
    End Sub

    Public Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs) Handles lbl_get_label_images.Click
        create_label_images()
    End Sub

    Private Sub lbl_via_spacing_Click(sender As Object, e As EventArgs) Handles lbl_via_spacing.Click

    End Sub

    ''' <summary>
    ''' Keeps drc in step with the checkbox for use in go.
    ''' </summary>
    Public Sub Chk_drcCheckedChanged(sender As Object, e As EventArgs) Handles chk_drc.CheckedChanged
        If chk_drc.Checked Then
            drc = True
        Else
            drc = False
        End If
    End Sub
End Class
