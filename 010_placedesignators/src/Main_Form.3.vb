' Partial main form: declares the remaining controls, UI helpers that update status text, the
' progress bar and a deduplicated fix list, and the Shown handler that starts the tool. On Shown
' it runs registry lookups, connects to the PCB session, applies defaults, loads the component
' list and caches board, view and display objects. It also starts a background timer thread and
' builds the log path. Any startup failure shows a message and ends the process with End.
Imports MGCPCB
Imports System.Collections.Generic
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private WithEvents chk_preserve_chk_all As System.Windows.Forms.CheckBox
    Private WithEvents chklst_preserve As System.Windows.Forms.CheckedListBox
    Private WithEvents lbl_preserve As System.Windows.Forms.Label
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents lbl_lbl_text_aspect_ratio As System.Windows.Forms.Label
    Public WithEvents txt_aspect_ratio As System.Windows.Forms.TextBox
    Public WithEvents txt_assy_refdes_ht_start As System.Windows.Forms.TextBox
    Public WithEvents txt_silk_refdes_ht_start As System.Windows.Forms.TextBox
    Private WithEvents lbl_try_placing_selected_part As System.Windows.Forms.Label
    Private WithEvents cmd_try_placing_selected_part As System.Windows.Forms.Button
    Private WithEvents chklist_net_classes As System.Windows.Forms.CheckedListBox
    Private WithEvents lbl_net_classes_to_avoid As System.Windows.Forms.Label
    Private WithEvents cmd_select_comps_from_designators As System.Windows.Forms.Button
    Private WithEvents lbl_lock_seleted As System.Windows.Forms.Label
    Private WithEvents cmd_lock_selected As System.Windows.Forms.Button
    Private WithEvents chk_lock_when_placed As System.Windows.Forms.CheckBox
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents cmd_unlock_all As System.Windows.Forms.Button
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents cmd_unlock_selected As System.Windows.Forms.Button
    Private WithEvents chk_on_failure_use_defaults As System.Windows.Forms.CheckBox
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents cmd_correct_stroke_width As System.Windows.Forms.Button
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Label16 As System.Windows.Forms.Label
    Private WithEvents cmd_place_tp_refdes_only As System.Windows.Forms.Button
    Private WithEvents rb_silk_all_refdes As System.Windows.Forms.RadioButton
    Private WithEvents rb_all_designators As System.Windows.Forms.RadioButton
    Private WithEvents pb_status As System.Windows.Forms.ProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Pumps messages after setting the text so the label repaints while long work runs on the UI
    ''' thread.
    ''' </summary>
    Sub set_status(ByVal str As String)
        Me.lbl_status.Text = str
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' n must lie between the bar's Minimum and Maximum, or ProgressBar throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Sub set_pb(ByVal n As Integer)
        Me.pb_status.Value = n
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Compares str with the first column text of every row. Adding "U1" twice keeps one row, and
    ''' save_error_list only runs when a row is actually added.
    ''' </summary>
    Sub add_list_item(ByVal str As String)
        Dim list As New List(Of String)
        For Each l As ListViewItem In lst_need_to_fix.Items
            list.Add(l.SubItems(0).Text)
        Next
        If list.Contains(str) Then Exit Sub
        lst_need_to_fix.Items.Add(str)
        save_error_list()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Sub Main_FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Main_Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' proceed is set True first. A False value after the registry lookups, or after
        ' connecting, ends startup.
        proceed = True
        get_ver()
        get_mglaunch()
        ' The trailing backslash is appended even when SDD_HOME is unset, giving just "\".
        sdd_home = System.Environment.GetEnvironmentVariable("SDD_HOME") & "\"

        If proceed = False Then
            MsgBox("Unable to find registry keys needed for automation access to EXpedition.")
            End
        End If
        MGCPCB_Connect()
        If proceed = False Then
            MsgBox("Unable to connect to the EXpedition session.")
            End
        End If


        comp_selected = 0

        ' scan_step here and ctrl_scan_steps.Value below both start at 5, so the variable and the
        ' control agree.
        rb_all_designators.Checked = True
        rb_silk_all_refdes.Checked = True
        scan_step = 5

        list_fonts()
        ' A False result ends the program before any PCB data is read.
        If setup_initial_values() = False Then
            End
        End If

        If doc Is Nothing Then
            MessageBox.Show(Me, "Unable to connect to Xpedition.", "No Open PCB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        Dim i As MGCPCB.Components
        ' Gathers every package-type component, using the "*" wildcard, to fill the designator
        ' list.
        i = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        get_reflist_to_show(i)
        ' Only the local reference is dropped here; get_reflist_to_show has already used the
        ' collection.
        i = Nothing

        ' The board outline geometry is cached once at startup, so later changes to the outline
        ' are not seen.
        board_geom = doc.BoardOutline.Geometry
        layer_setup_complete = False

        gui = app.Gui
        view = doc.ActiveView
        dsp = view.DisplayControl
        globl = dsp.Global
        gap = 2


        Dim t1 As New Threading.Thread(AddressOf start_timer)
        ' As a background thread it does not keep the process alive after the form closes.
        t1.IsBackground = True
        t1.Start()
        ' Clearing the variable does not stop the thread; it keeps running.
        t1 = Nothing

        t1_started = False

        set_error_file_path()
        ctrl_scan_steps.Value = 5
        ' add_list_item reads SubItems(0), which is this REF column.
        lst_need_to_fix.Columns.Add("REF", 160)

        avoid_nets = False
        ignore_if_good = False
        ' The check box and lock_when_placed are both set, so they agree whether or not the box's
        ' change handler fires.
        chk_lock_when_placed.Checked = True
        lock_when_placed = True

        username = System.Environment.UserName
        hostname = System.Net.Dns.GetHostName
        ' The folder setting is joined without a separator, so it must end with one. For example,
        ' for user "a" on host "h" the file name is "a_h.log".
        log_path = My.Settings.log_folder & username & "_" & hostname & ".log"

        lbl_status.Text = "Ready"

    End Sub

    ''' <summary>
    ''' Fills the size, distance and factor boxes (their change handlers set the module values) and
    ''' picks the first font of each list.
    ''' </summary>
    Function setup_initial_values() As Boolean
        txt_assy_refdes_ht_start.Text = "50"
        txt_min_assy_refdes_ht.Text = "20"
        txt_silk_refdes_ht_start.Text = "50"
        txt_min_silk_refdes_ht.Text = "20"
        txt_max_cross_distance.Text = "100"
        txt_dist_past_part_edge.Text = "50"
        txt_assylfactor.Text = "0.5"
        txt_assyplace_l_factor.Text = "1"
        txt_assyplace_h_factor.Text = "1"
        txt_silklfactor.Text = "0.5"
        txt_silkplace_l_factor.Text = "1"
        txt_silkplace_h_factor.Text = "1"
        txt_stroke_factor.Text = "0.1"
        txt_aspect_ratio.Text = "1"
        If lst_assy_fonts.Items.Count > 0 Then lst_assy_fonts.SelectedIndex = 0
        If lst_silk_fonts.Items.Count > 0 Then lst_silk_fonts.SelectedIndex = 0
        Return True
    End Function

End Class
