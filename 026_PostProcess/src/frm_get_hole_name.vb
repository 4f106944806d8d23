Imports MGCPCB

Public Class frm_get_hole_name
	Public Sub New()
		Me.InitializeComponent()
	End Sub

	Public Sub Frm_get_hole_nameLoad(sender As Object, e As EventArgs)
		Call load_combo_box()
	End Sub

	Public Sub create_label_images()

		'take a snapshot of every label
		For Each c As Control In Me.Controls
			do_all_images(c)
		Next

	End Sub
	''' <summary>
	''' Walks ctrl recursively and saves each label not on field_label_exclusion_list as a PNG named
	''' process_form_label.png, showing the label with a 4-pixel margin and a red frame.
	''' </summary>
	Public Sub do_all_images(ByVal ctrl As Control)

		Dim g As Graphics

		Dim x As Integer
		Dim y As Integer
		Dim w As Integer
		Dim h As Integer
		Dim ctrl_frm As String
		Dim mybitmap As Bitmap
		Dim path As String
		Dim PROCESS_NAME As String
		Dim ctrl_parent As Control
		Dim lbl As Label
		Dim pen1 As Pen

		Dim lbl2 As Label
		Dim parent_form_of_the_control As Form
		Dim LH As Integer
		Dim LW As Integer
		Dim using_tabpage As Boolean = False
		Dim parent_tab As TabControl = Nothing   ' This is the Tab container that holds my control
		Dim parent_tabpage As TabPage = Nothing  ' This differs from the usual parent because the parent of a TabPage  return value of TabPageCollection

		PROCESS_NAME = System.IO.Path.GetFileName(Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
		PROCESS_NAME = PROCESS_NAME.Replace(".exe", "")
		path = automation_config_path & "Configure_Field_Names_images\" & PROCESS_NAME

		parent_form_of_the_control = ctrl.FindForm()
		path = path & "_" & parent_form_of_the_control.Name & "_"
		parent_form_of_the_control.Invalidate()
		parent_form_of_the_control.Refresh()

		' LW is the border width per side and LH the title bar height, e.g. a 378x146 form with a
		' 362x107 client area gives LW = 8 and LH = 146 - 107 - 16 = 23.
		LW = (parent_form_of_the_control.Width - parent_form_of_the_control.ClientSize.Width) / 2
		LH = parent_form_of_the_control.Height - parent_form_of_the_control.ClientSize.Height - 2 * LW

		pen1 = New Pen(System.Drawing.Color.Red)
		pen1.Width = 4.0F

		' Exact type match, so a class derived from Label is not captured and only its children
		' are visited.
		If ctrl.GetType() Is GetType(Label) Then

			lbl = ctrl

			If field_label_exclusion_list.Contains(lbl.Name) Then
				pen1.Dispose()
				Return
			End If

			ctrl_parent = lbl.Parent

			' A label on a TabPage is painted only while its page is selected, so the page is
			' selected before the screen is copied.
			If ctrl_parent.GetType() Is GetType(TabPage) Then

				using_tabpage = True
				parent_tabpage = ctrl_parent
				parent_tab = ctrl_parent.Parent
				parent_tab.SelectedTab = parent_tabpage

				parent_tabpage.Refresh()
				parent_tabpage.Invalidate()
				parent_tab.Refresh()
				parent_tab.Invalidate()
			End If

			' Capture area has a 4-pixel margin on every side, e.g. a 100x20 label gives a 108x28
			' bitmap.
			x = lbl.Location.X - 4
			y = lbl.Location.Y - 4
			w = lbl.Width + 8
			h = lbl.Height + 8
			mybitmap = New Bitmap(w, h)
			g = Graphics.FromImage(mybitmap)

			ctrl_frm = lbl.FindForm.Name

			path = path & lbl.Name & ".png"
			ctrl_parent.Refresh()
			ctrl_parent.Invalidate()
			lbl.Refresh()
			lbl.Invalidate()

			' CopyFromScreen reads the pixels shown on screen, so the label must be visible and
			' uncovered at this point.
			g.CopyFromScreen(lbl.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(w, h))
			g.DrawRectangle(pen1, New Rectangle(0, 0, w, h))
			g.Dispose()

			lbl2 = New Label
			lbl2.Name = "lbl2"
			lbl2.Location = New Point(x, y)
			lbl2.Width = w
			lbl2.Height = h

			' lbl2 lies over the label in the same parent and holds the framed bitmap; it is
			' passed to TakeScreenShot and disposed once the image is saved.
			ctrl_parent.Controls.Add(lbl2)

			If using_tabpage Then
				parent_tabpage.Refresh()
				parent_tabpage.Invalidate()
				parent_tab.Refresh()
				parent_tab.Invalidate()
			End If

			lbl2.BackColor = ctrl_parent.BackColor
			lbl2.BackgroundImage = mybitmap

			lbl2.BringToFront()
			lbl2.Refresh()
			lbl2.Invalidate()

			' Delete first so the save replaces any earlier image of this label.
			If System.IO.File.Exists(path) Then
				System.IO.File.Delete(path)
			End If
			Debug.Print("image_path is " + path)
			Using shot As Bitmap = TakeScreenShot(lbl2, parent_form_of_the_control, LH, LW)
				shot.Save(path, System.Drawing.Imaging.ImageFormat.Png)
			End Using

			lbl2.Dispose()
			lbl2 = Nothing
			mybitmap.Dispose()

			lbl.Refresh()
			lbl.Invalidate()

			If using_tabpage Then
				parent_tabpage.Refresh()
				parent_tabpage.Invalidate()
				parent_tab.Refresh()
				parent_tab.Invalidate()
			End If

			ctrl_parent.Invalidate()
			lbl.FindForm.Invalidate()

		Else
			For Each c As Control In ctrl.Controls
				Call do_all_images(c)
			Next
		End If
		pen1.Dispose()

	End Sub
	Public Sub load_combo_box()

		' This sub sets the hole names to be displayed in the combo box


		Dim i As Integer
		Dim arrlist_holes As New ArrayList
		Dim temp_hole_name() As Object

		temp_hole_name = pcbdoc.HoleNames("*", True)

		arrlist_holes.Clear()

		For i = 0 To UBound(temp_hole_name)
			' InStr returning 1 means the name starts with Rnd or Contour; other hole names are
			' left out.
			If InStr(1, temp_hole_name(i), "Rnd") = 1 Or InStr(1, temp_hole_name(i), "Contour") = 1 Then
				arrlist_holes.Add(temp_hole_name(i))
			End If

		Next i

		Call quicksort_arrlist_alphanumeric(arrlist_holes, 0, arrlist_holes.Count - 1, 1)

		cbo_holes.Items.Clear()

		For i = 0 To arrlist_holes.Count - 1
			cbo_holes.Items.Add(arrlist_holes(i))
		Next i

	End Sub
	Public Sub Cmd_okClick(sender As Object, e As EventArgs)

		Dim my_hole As Hole
		Dim errmsg As String 'holds the error message
		Dim x As Object
		Dim orig_height_units As Integer
		Dim my_thread_1 As Threading.Thread

		'save original units
		orig_height_units = pcbdoc.CurrentUnit

		'set units to mils
		pcbdoc.CurrentUnit = EPcbUnit.epcbUnitMils

		' An empty selection leaves with the original units restored.
		If cbo_holes.Text = "" Then
			errmsg = "You have not selected a hole. "
			errmsg = errmsg & vbNewLine & vbNewLine
			errmsg = errmsg & "Please do so."
			MsgBox(errmsg)
			pcbdoc.CurrentUnit = orig_height_units
			Exit Sub
		End If

		hole_name = cbo_holes.Text

		' Units are in mils at this point, so hole_size is read in mils.
		my_hole = pcbdoc.PutHole(cbo_holes.Text)

		x = my_hole.Diameter(EPcbUnit.epcbUnitCurrent)

		hole_size = x

		Debug.Print("you have selected " + hole_size.ToString + " for this contour.")

		my_thread_1 = Nothing
		' hole_name and hole_size are set before the contours are added on this form's thread,
		' where MainForm is the form the user sees.
		add_edge_contours()

		'change back units to original
		pcbdoc.CurrentUnit = orig_height_units

		'change back units to original
		pcbdoc.CurrentUnit = orig_height_units

		Me.Close()

	End Sub

	Public Sub Lbl_get_label_imagesClick(sender As Object, e As EventArgs)
		Call create_label_images()
	End Sub
End Class
