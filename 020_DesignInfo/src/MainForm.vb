Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Public WithEvents lbl_pcb_material As System.Windows.Forms.Label

	Public WithEvents lbl_pcb_material_rev As System.Windows.Forms.Label

	Public WithEvents lbl_pcb_dir_rev As System.Windows.Forms.Label

	Public WithEvents lbl_design_dir_rev As System.Windows.Forms.Label

	Public WithEvents lbl_assy_material_rev As System.Windows.Forms.Label

	Public WithEvents lbl_smt_material_rev As System.Windows.Forms.Label

	Public WithEvents lbl_assy_dir_rev As System.Windows.Forms.Label

	Public WithEvents lbl_sch_dir_rev As System.Windows.Forms.Label

	Public WithEvents lbl_engineer As System.Windows.Forms.Label

	Public WithEvents lbl_coordinator As System.Windows.Forms.Label

	Public WithEvents lbl_program_manager As System.Windows.Forms.Label
	Private WithEvents lbl_project_num As System.Windows.Forms.Label
	Private WithEvents lbl_change_num As System.Windows.Forms.Label
	Private WithEvents lbl_network_num As System.Windows.Forms.Label
	Private WithEvents lbl_activity As System.Windows.Forms.Label
	Private WithEvents lbl_description As System.Windows.Forms.Label
	Public WithEvents lbl_smt_material As System.Windows.Forms.Label

	Public WithEvents lbl_assy_dir As System.Windows.Forms.Label

	Public WithEvents lbl_sch_dir As System.Windows.Forms.Label

	Public WithEvents lbl_pcb_designer As System.Windows.Forms.Label

	Public WithEvents lbl_design_dir As System.Windows.Forms.Label

	Public WithEvents lbl_assy_material As System.Windows.Forms.Label

	Public WithEvents lbl_pcb_dir As System.Windows.Forms.Label

	Private WithEvents btn_close As System.Windows.Forms.Button

	Public WithEvents lbl_assy_cross_reference_code As System.Windows.Forms.Label

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Sub MainFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' standalone_file and new_file start True before the connect and read steps, and the
		' status branch below reads standalone_file only after all of them have run.
		standalone_file = True
		new_file = True
		get_ver()
		get_mglaunch()
		DX_Connect()
		MGCPCB_Connect()
		MGC_DE_Connect()
		MGC_Fab_Connect()
		setup_paths()
		find_design_info_file()

		read_design_info_file()

		If Not standalone_file Then
			lbl_status.Text = "Connected to a design"
		Else
			lbl_status.Text = "Open an existing file or start entering information."
			' With no design connected, the scheme copy and net color buttons and their labels are
			' hidden.
			cmd_copy_schemes.Visible = False
			lbl_copy_schemes.Visible = False
			cmd_net_colors.Visible = False
			lbl_net_colors.Visible = False
		End If
		read_de_prop_names()

		copy_from = False
		fix_VmgrLdataGrid_file()
	End Sub

	Public Sub setup_field_labels_and_exclusion_list()
		Dim temp_exclusion_list As New ArrayList
		Dim temp_include_list(1) As String
		Dim templine(2) As String
		Dim i As Integer
		Dim automation_config_reg_key As RegistryKey

		' The key is opened writable. If it is missing, the user is warned and the label paths and
		' exclusion list keep whatever values they already had.
		automation_config_reg_key = Registry.CurrentUser.OpenSubKey("SOFTWARE\ECAD_Automation\Automation_Setup", True)
		If automation_config_reg_key Is Nothing Then
			MessageBox.Show(Me, "Please set the Configuration data locations.", "Invalid Config Locations", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		Else
			Dim reg_entries() As String
			reg_entries = automation_config_reg_key.GetValueNames
			' The two paths are set only when an "automation_config_path" value exists under the
			' key; otherwise they are left unchanged.
			For i = 0 To UBound(reg_entries)
				If reg_entries(i) = "automation_config_path" Then
					automation_config_path = automation_config_reg_key.GetValue("automation_config_path")
					Debug.Print("fight me")
					'*** The all_field_labels list is created from the controls found on the forms.		***
					'***  This list may have additions andd changes/edits,																	***
					'***  the field_label_exclusion_path file only has a list of form control names		***
					'***  not the spelling of them in the control.																				***
					all_field_labels_path = automation_config_path & "all_field_labels.txt"
					'***  The field_label_exclusion_path file only has a list of form control names		***
					'***     that need to have their automatic information put in the label that is 		***
					'***  created in the actual location for a snapshot of information to be placed	***
					'***  into the Excel spreadsheet.																					***
					field_label_exclusion_path = automation_config_path & "field_label_exclusion_list.txt"
				End If
			Next
			automation_config_reg_key.Close()
		End If
		Debug.Print("automation_config_path is: " & automation_config_path)

		' The exclusion list is cleared and reloaded only when the file exists, so a missing file
		' keeps the earlier list.
		If IO.File.Exists(field_label_exclusion_path) Then
			temp_exclusion_list = read_file("", field_label_exclusion_path)
			field_label_exclusion_list.Clear()
			For i = 0 To temp_exclusion_list.Count - 1
				' Blank lines and lines holding a single space are dropped.
				If Not temp_exclusion_list(i) = "" And Not temp_exclusion_list(i) = " " Then
					field_label_exclusion_list.Add(temp_exclusion_list(i))
				End If
			Next
		End If

	End Sub

	Public Sub report_controls()
		Dim temp_exclusion_list As New ArrayList
		Dim temp_exclusion_list_read_from_file As New ArrayList
		Dim controls_line_builder As New StringBuilder
		Dim i As Integer
		Dim form_found As Form
		Dim app_types() As Type
		Dim field_label_exclusion() As String
		Dim temp_include_list() As String
		Dim templine() As String


		app_name = Path.GetFileName(Process.GetCurrentProcess.MainModule.FileName)
		' The executable name without ".exe" prefixes the image file names, so "Design_Info.exe"
		' gives "Design_Info".
		app_name = app_name.Replace(".exe", "")

		' 2014.07.02 Load existing control information before over-wrighting it.
		all_field_labels.Clear()
		If IO.File.Exists(all_field_labels_path) Then
			temp_exclusion_list_read_from_file = read_file("", all_field_labels_path)
			' This walks backwards so RemoveAt does not shift entries that have not been checked
			' yet.
			For i = temp_exclusion_list_read_from_file.Count - 1 To 0 Step -1
				If temp_exclusion_list_read_from_file(i) = "" Then
					temp_exclusion_list_read_from_file.RemoveAt(i)
				ElseIf temp_exclusion_list_read_from_file(i) = " " Then
					temp_exclusion_list_read_from_file.RemoveAt(i)
				End If
			Next

			For i = 0 To temp_exclusion_list_read_from_file.Count - 1
				all_field_labels.Add(temp_exclusion_list_read_from_file(i))
			Next
		End If
		Debug.Print("existing all_field_labels data has " & all_field_labels.Count & " items in it.")

		Try
			' Only types whose direct base class is named Form are created, and each one runs its
			' constructor. Any exception ends the scan, but the labels gathered so far are still
			' saved below.
			app_types = Me.[GetType]().Assembly.GetTypes()
			For Each T As Type In app_types
				If UCase(T.BaseType.Name) = "FORM" Then
					form_found = CType(Activator.CreateInstance(T), System.Windows.Forms.Form)
					form_name = form_found.Name
					For Each ctl As Control In form_found.Controls
						add_controls_to_list(ctl)
					Next
					form_found.Dispose()

				End If
			Next

		Catch ex As Exception
			Debug.Print("Error message: " & ex.Message)
		End Try

		Debug.Print("about to save controls data:")
		Debug.Print("all_field_labels_path is " & all_field_labels_path)
		Debug.Print(controls_line_builder.ToString)
		' The builder is emptied so the file holds only the label list, one entry per line.
		controls_line_builder.Length = 0
		For i = 0 To all_field_labels.Count - 1
			controls_line_builder.AppendLine(all_field_labels(i))
		Next
		save_txt_file(controls_line_builder.ToString, "", all_field_labels_path)

	End Sub

	Public Sub create_label_images()
		Dim c As System.Windows.Forms.Control
		Dim temptopmost As Boolean

		' The form is kept on top so no other window appears in the screen copy. The earlier
		' TopMost setting is restored afterwards.
		temptopmost = Me.TopMost
		Me.TopMost = True
		For Each c In Me.Controls
			do_all_images(c)
		Next
		Me.TopMost = temptopmost
	End Sub
	Public Sub do_all_images(ByVal ctrl As Control)
		Dim c, d As System.Windows.Forms.Control 'found control and it's parent
		Dim f As System.Windows.Forms.Form
		Dim o, orig_copy, target_copy As System.Windows.Forms.Label
		Dim bmp As Bitmap
		Dim x, y As Integer
		Dim w, h As Integer
		Dim pen As System.Drawing.Pen
		Dim image_path, temp_ctrl_name As String
		Dim window_border_width, window_titlebar_height As Integer
		Dim tc As System.Windows.Forms.TabControl
		Dim tp As System.Windows.Forms.TabPage
		Dim tab_control_type As Boolean = False
		Dim temp_image_count As Integer

		Dim app_name As String
		app_name = Path.GetFileName(Process.GetCurrentProcess.MainModule.FileName)
		app_name = app_name.Replace(".exe", "")

		image_path = automation_config_path & "Configure_Field_Names_images\" & app_name
		f = ctrl.FindForm
		image_path = image_path & "_" & f.Name & "_"
		' Something interesting happens with screenshots;
		' the form needs to be redrawn or the graphics control
		' useded to get the graphics from the screen will inlcude all
		' open windows in it.
		f.Invalidate()
		f.Refresh()
		' The side border is half the width not used by the client area. For example, 316 - 300 =
		' 16 gives 8.
		window_border_width = (f.Width - f.ClientSize.Width) / 2
		' The title bar is the remaining height after both borders. For example, 439 - 400 - 2 * 8
		' = 23.
		window_titlebar_height = f.Height - f.ClientSize.Height - 2 * window_border_width

		pen = New System.Drawing.Pen(System.Drawing.Color.Red)
		pen.Width = 4.0F


		' Only controls of exactly type Label are imaged. Every other control is searched for
		' child controls instead.
		If ctrl.GetType = GetType(System.Windows.Forms.Label) Then
			o = CType(ctrl, System.Windows.Forms.Label)
			'*** This is my attempt at creating snapshots of the screen that are similar to the program;s	***
			'***   Configure Field Names forms; when the Configure Field Names Create Label images		***
			'***   button is cliced, It'll go and create a 'lbl2' label for each control place on the 	***
			'***   form that is used in the collection routine. The label is placed on top of the 				***
			'***   excisting instance of the control and a picture of it's current contents is placed 		***
			'***   on it for use in the Configure Field format. The routines do use a exclusion list 		***
			'***   to exclude those controls that arte read only, such as label boxes; but those are	***
			'***  exactly od the types of controls desired ot have the information shown in pictures	***
			'***  and want the automation to fill in that information.																***
			If Not field_label_exclusion_list.Contains(CStr(o.Name)) Then
				d = o.Parent
				' A label on a tab page is only drawn on screen when its page is selected, so the
				' page is brought forward before copying.
				If d.GetType = GetType(System.Windows.Forms.TabPage) Then
					'When taking a screen shot of a control in a tab page in a 
					'tab control, the tab page needs to be in the foreground or 
					'the label control information will have the whole screen
					tab_control_type = True
					tp = d
					tc = d.Parent
					tc.SelectedTab = tp
					tp.Refresh()
					tp.Invalidate()
					tc.Refresh()
					tc.Invalidate()
				End If

				' A 4-pixel margin is kept on every side, so a 100 x 20 label gives a 108 x 28
				' image.
				x = o.Location.X - 4
				y = o.Location.Y - 4
				w = o.Width + 8
				h = o.Height + 8
				' draw the picture and corners on the bitmap
				bmp = New Bitmap(w, h)
				Dim gr As Graphics = Graphics.FromImage(bmp)
				temp_ctrl_name = o.FindForm.Name
				' The file name becomes <config
				' path>Configure_Field_Names_images\<app>_<form>_<label>.png.
				image_path = image_path & o.Name & ".png"
				d.Refresh()
				d.Invalidate()
				o.Refresh()
				o.Invalidate()
				' The (-4, -4) source point matches the margin used for x and y above.
				gr.CopyFromScreen(o.PointToScreen(New Point(-4, -4)), New Point(0, 0), New Size(w, h))
				gr.DrawRectangle(pen, New Rectangle(0, 0, w, h))
				gr.Dispose()
				' overwrite the old control outline with the new one with markings
				orig_copy = New System.Windows.Forms.Label
				' The overlay label sits over the original and shows the copied image with its red
				' frame, so that framed view can be captured.
				orig_copy.Name = "lbl2"
				orig_copy.Location = New System.Drawing.Point(x, y)
				orig_copy.Width = w
				orig_copy.Height = h
				d.Controls.Add(orig_copy)
				If tab_control_type = True Then
					tp.Refresh()
					tp.Invalidate()
					tc.Refresh()
					tc.Invalidate()
				End If
				orig_copy.BackColor = d.BackColor
				orig_copy.BackgroundImage = bmp
				orig_copy.BringToFront()
				orig_copy.Refresh()
				orig_copy.Invalidate()
				' after the picture has been created, remove the copy of the label with the markings
				If IO.File.Exists(image_path) Then
					IO.File.Delete(image_path)
				End If
				Debug.Print("image_path is " & image_path)
				Using shot As Image = TakeScreenShot(orig_copy, f, window_titlebar_height, window_border_width)
					shot.Save(image_path, Imaging.ImageFormat.Png)
				End Using
				' The overlay is disposed after saving so the form shows the original label again.
				orig_copy.Dispose()
				orig_copy = Nothing
				bmp.Dispose()
				o.Refresh()
				o.Invalidate()
				If tab_control_type = True Then
					tp.Refresh()
					tp.Invalidate()
					tc.Refresh()
					tc.Invalidate()
				End If
				d.Invalidate()
				o.FindForm.Invalidate()
			End If
		Else
			For Each c In ctrl.Controls
				do_all_images(c)
			Next
		End If
		pen.Dispose()


	End Sub

	Public Sub get_flow(ByVal prj_path As String)
		Dim i As Integer
		Dim templine() As String
		Dim temp_line As New ArrayList
		Dim err_msg As String

		If Not IO.File.Exists(prj_path) Then
			err_msg = "The project file path: " & vbCrLf & vbCrLf
			err_msg = err_msg & prj_path & vbCrLf & vbCrLf
			err_msg = err_msg & "is not valid. Cloaing now."
			MessageBox.Show(Me, err_msg, "Invalid Project File Path", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Me.Close()
			Exit Sub
		End If

		temp_line = read_file(prj_path)
		' ArrayList.Remove drops only the first empty line. Other empty lines stay but do not
		' match below.
		temp_line.Remove("")
		For i = 0 To temp_line.Count - 1
			' InStr returns 1 only when the line starts with the key. The third space-separated
			' word, with its quotes removed, is the flow: KEY FlowType "abc" gives abc. If several
			' lines match, the last one wins.
			If InStr(temp_line(i), "KEY FlowType") = 1 Then
				templine = Split(temp_line(i), " ")
				flow = templine(2)
				flow = flow.Replace("""", "")
			End If
		Next

	End Sub

End Class
