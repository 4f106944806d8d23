' A Windows Forms tool that connects to the open PCB document through the MGCPCB automation
' library after a per-user license check. It lists the nets of the selected traces with their
' routed length and an extended length, which adds the net across a two-pin component. It then
' reports how much length the shortest row needs to match the longest. The Go button fills
' TunerModule.PendingTraces, sorts it, sizes the list and populates it, and populating also sets
' the shared length figures and the positive and negative nets. Adding serpentines is a
' three-click editor command handled by cmd_OnMouseClk: a worker thread records the clicked
' trace's geometry, then compute_serpentines and compute_new_segment_pointsarray build a meander
' and replace the trace in one transaction. State passes between these steps through TunerModule
' fields, so the clicks must come in order, and other threads reach the form's controls through
' Invoke.
Imports System
Imports System.Collections
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports MGCPCB
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text.RegularExpressions
Imports DiffPairTuner


Namespace diff_pair_tuner
Partial Public Class MainForm
    Inherits Form


	#Region "Constructor"
	Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
    #End Region

    #Region "Api"
    ''' <summary>
    ''' Win32 EnumWindows walks the top-level windows and calls the CallBack delegate for each one
    ''' until the callback returns False. set_focus_Expedition uses it with EnumWindowsCallback.
    ''' </summary>
    Public Declare Function EnumWindows Lib "user32" (ByVal Adress As CallBack, ByVal y As Integer) As Integer

    ''' <summary>
    ''' Signature for EnumWindows callbacks: a window handle and the lParam value passed to
    ''' EnumWindows. Returning True keeps the enumeration going.
    ''' </summary>
    Public Delegate Function CallBack(ByVal hwnd As Integer, ByVal lParam As Integer) As Boolean

    Declare Function IsWindowVisible Lib "user32.dll" Alias "IsWindowVisible" (ByVal hwnd As IntPtr) As Boolean


    <DllImport("User32", EntryPoint:="ShowWindow")> _
    Private Shared Function ShowWindow(ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    End Function
    ''' <summary>
    ''' The ANSI GetWindowTextA copies at most nMaxCount characters of a window title into lpString,
    ''' so the caller must size that string before the call.
    ''' </summary>
    Private Declare Function GetWindowTextA Lib "user32" (ByVal hwnd As Integer, ByVal lpString As String, ByVal nMaxCount As Integer) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Long) As IntPtr

    Private Declare Function SetFocus Lib "user32.dll" (ByVal hwnd As Integer) As Integer

    #End Region

    #Region "Delegates"
	''' <summary>
    ''' Delegate function for setting the "value" of the status bar on the associated form, accessed by a 
    ''' control that is on a different thread than the one in which the form was created.
    ''' </summary>
    ''' <param name="str">Message to be placed on the status bar</param>
    ''' <remarks></remarks>
    Delegate Sub set_status_value(ByVal str As String)
    Private Delegate Sub ControlTextHandler(ByVal ctrl As Control, ByVal txt As String)
    #End Region

    #Region "Private members"
    ''' <summary>
    ''' Declared WithEvents so that cmd_OnMouseClk receives the OnMouseClk events of the command
    ''' that add_serpentines registers with the editor's GUI.
    ''' </summary>
    Public WithEvents MgcpCommand As MGCPCB.Command
    Private Const SW_HIDE As Integer = 0
    Private Const SW_RESTORE As Integer = 9
    Private hwnd_count As Integer
    Public selectedIndex As Integer
    Private ae_hwndCol As New Collection(Of IntPtr)
    Public exp_hwnd As IntPtr
    Public WithEvents ex_pos_x As New pos_x
	#End Region

    ''' <summary>
    ''' Startup order matters. The license check runs first and ends the process on failure. The
    ''' editor is then located and connected. Only after the document is available does the code
    ''' read its unit to pick the defaults.
    ''' </summary>
    Public Sub MainFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If Not get_license() Then
            End
        End If

        ' proceed starts True. The checks after get_mglaunch and after MGCPCB_Connect end the
        ' process if it is False by then.
        proceed =  True

        Call get_ver()
        'initialize the Expedition application
        Call get_mglaunch()
        Debug.Print("prog_id: " & prog_id)
        Debug.Print("mglaunch_path: " & mglaunch_path & "mglaunch.exe")

        If Not proceed Then
            Dim x As MsgBoxResult
            x = MsgBox(StringTable.DecodeString(1079))
            End
        End If
        'connect to the document
        Call MGCPCB_Connect()

        ' determine if we can proceed or not, if not proceed=false and exit
        If Not proceed Then
            MsgBox("MGLaunch for Expedition PCB did not initialize properly, " & vbCrLf & _
            "The MDBSEM.DLL library may not be made or it may not be registered properly with VB" & vbCrLf & _
            "======================" & vbCrLf & vbCrLf & _
            "Exiting tool ...")
            End
        End If


        'listview setup
        Dim col As ColumnHeader
        ' One row per selected trace: net name, routed length and extended net length. These are
        ' the columns populate_list reads by index 0, 1 and 2.
        lst_name.View = System.Windows.Forms.View.Details
        lst_name.GridLines = True
        lst_name.FullRowSelect = True
        lst_name.HideSelection = False
        lst_name.MultiSelect = False
        lst_name.Columns.Clear()
        col = lst_name.Columns.Add("Net name", 325, HorizontalAlignment.Center)
        col = lst_name.Columns.Add("trace length", 100, HorizontalAlignment.Center)
        col = lst_name.Columns.Add("ext net length", 100, HorizontalAlignment.Center)


        chk_always_on_top.Checked = True
        go_run = False
        ' Mils defaults. The Select below overwrites them for each of the four known units and
        ' leaves them as they are for any other unit.
        txt_separation.Text = "60"

        txt_plateau.Text = "20"

        gui = app.Gui

            ' Separation and plateau defaults follow the document's display unit. PairName holds
            ' the unit word shown in both labels and in the separation tooltip; in millimetres,
            ' for example, the separation starts at 1.5 and the plateau at 2.
            Select Case doc.CurrentUnit
                Case EPcbUnit.epcbUnitMils
                TunerModule.PairName = "mils"
                txt_separation.Text = "60"
                txt_plateau.Text = "20"
                    Exit Select
                Case EPcbUnit.epcbUnitInch
                TunerModule.PairName = "inches"
                txt_separation.Text = "0.005"
                txt_plateau.Text = "0.008"
                Exit Select
                Case EPcbUnit.epcbUnitMM
                TunerModule.PairName = "mm"
                txt_separation.Text = "1.5"
                txt_plateau.Text = "2"
                Exit Select
            Case EPcbUnit.epcbUnitUM
                TunerModule.PairName = "microns"
                txt_separation.Text = "1500"
                txt_plateau.Text = "2000"
                Exit Select
            End Select

        lbl_separation.Text = "Separation (" & TunerModule.PairName & ")"

        lbl_plateau.Text = "Plateau (" & TunerModule.PairName & ")"

        ' Starts in routed-length mode: with IsPaired False, populate_list compares column 1
        ' rather than the extended length in column 2.
        chk_use_electrical_length.Checked = False

        TunerModule.IsPaired = False

        Call setup_paths()

    End Sub

    ''' <summary>
    ''' Returns True only when a key file exists, the key's first token matches this Windows user
    ''' and the license status accepts it. Each failing step shows a message and returns False, and
    ''' MainFormLoad then ends the process.
    ''' </summary>
    Function get_license() As Boolean

        Dim crap_appname As String = "<license-app-id>"
        Dim tmp_str3 As String
        Dim index As Integer
        Dim license_key As String
        Dim license_tokens As LicenseInfo
        Dim res_str As String
        Dim crypto_provider As New System.Security.Cryptography.SHA512CryptoServiceProvider
        Dim byteip As Byte
        Dim hostnm As String
        Dim hash_str As String

        Dim searchArray As New ArrayList

        Dim lic_dir As String
        Dim filename As String

        'load license key from file, if it exists
        license_key = ""

        ' The key file sits in a vendor folder under the user's local application data. When the
        ' folder or the file is missing, license_key stays empty and the check below fails.
        lic_dir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\Contoso EDA"
        If System.IO.Directory.Exists(lic_dir) Then
            filename = lic_dir & "\tuneDiffPair.txt"
            If System.IO.File.Exists(filename) Then

                searchArray = (read_file(filename))
                For index = 0 To searchArray.Count - 1

                    ' Only lines that begin with LICENSE_KEY count, and the key is the text after
                    ' the first space. If several such lines exist, the last one wins.
                    If InStr(CStr(searchArray(index)), "LICENSE_KEY") = 1 Then

                        tmp_str3 = (Split(CStr(searchArray(index)), " ", , CompareMethod.Binary)(1))

                        license_key = tmp_str3
                    End If

                Next index
            End If
        End If

        If license_key = "" Then
            MsgBox("No License Key Found.  Contact Contoso EDA Sales at:" & vbCrLf & _
             "www.contoso-eda.example/contact_sales")
            Return False

        End If
        ' LicenseInfo turns the key and application id into tokens and a status. token1 is checked
        ' against the user here and the status further down.
        license_tokens = New LicenseInfo(license_key, crap_appname)

        If license_tokens.token1 <> "" Then

            res_str = license_tokens.token1
            ' Convert the input string to a byte[], then hash it
            hostnm = System.Environment.UserName
            ' The user name is hashed with SHA-512 and written as lowercase hex, two characters
            ' per byte, so byte 10 becomes "0a". The resulting 128 characters must equal token1
            ' exactly.
            Dim bytesToHash As Byte() = crypto_provider.ComputeHash(System.Text.Encoding.ASCII.GetBytes(hostnm))

            For Each byteip In bytesToHash
                ' "x2" format converts hex -> base 16, pads as necessary
                hash_str += byteip.ToString("x2")

            Next byteip

            If hash_str <> res_str Then
                MessageBox.Show(Me, "Invalid License for this user" & vbCrLf & "Only users with the appropriate username can run this program. Contact Contoso EDA Sales at:" & vbCrLf & _
             "www.contoso-eda.example/contact_sales", "License Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Else
            MessageBox.Show(Me, "Invalid License for this user" & vbCrLf & "Only users with the appropriate username can run this program. Contact Contoso EDA Sales at:" & vbCrLf & _
             "www.contoso-eda.example/contact_sales", "License Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

       
        ' guid_no_match rejects the key outright. RecordMatch also needs record_match(1) to hold.
        ' Any other status is reported as an expired date. On success the title bar shows the user
        ' and the expiry date.
        Select Case license_tokens.status_code
            Case LicenseStatus.guid_no_match
                MessageBox.Show(Me, "Invalid License, contact Contoso EDA Sales at www.contoso-eda.example/contact_sales", "License Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Case LicenseStatus.RecordMatch
                If Not license_tokens.record_match(1) Then
                    MessageBox.Show(Me, "Invalid Version for this License.  " & vbCrLf & "Contact Contoso EDA Sales at www.contoso-eda.example/contact_sales", "License Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                Else
                    Me.Text = Me.Text + " -- User: " + hostnm + " -- Expires: " + license_tokens.expdate.ToString("MM/dd/yyyy")
                    Return True
                End If
            Case Else
                MessageBox.Show(Me, "License Date Has Expired.  " & vbCrLf & "Contact Contoso EDA Sales at www.contoso-eda.example/contact_sales", "License Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Diagnostic dump to the debug output of every thread in this process, with its times, state
    ''' and start address.
    ''' </summary>
    Sub list_threads()
        Dim myProcess As Process = System.Diagnostics.Process.GetCurrentProcess()
        Dim myThreadCollection As ProcessThreadCollection = myProcess.Threads()
        Dim myThread As ProcessThread
        For Each myThread In myThreadCollection
            Debug.Print("Thread ID: {0}", myThread.Id)
            Debug.Print("Start Time: {0}", myThread.StartTime)
            Debug.Print("Total Processor Time: {0}", myThread.TotalProcessorTime)
            Debug.Print("Thread State: {0}", myThread.ThreadState)
            If myThread.ThreadState = System.Diagnostics.ThreadState.Wait Then
                ' Note: The wait reason is available only if the thread is in a wait state.
                Debug.Print("Wait Reason: {0}", myThread.WaitReason)
            End If
            Debug.Print("Start Address: {0}", myThread.StartAddress)
            Debug.Print(vbCrLf)
        Next
        Debug.Print("Number of running threads: " & CStr(System.Diagnostics.Process.GetCurrentProcess().Threads.Count) & StringTable.DecodeString(3582))
    End Sub

    ''' <summary>
    ''' Rebuilds the list columns and then reruns go. Once the Go button has enabled it, a new
    ''' editor selection refreshes the list.
    ''' </summary>
    Sub doc_OnSelectionChange()
        reinitialize_list()
        go()
    End Sub

    Sub idle_OnSelectionChange()
    End Sub

    ''' <summary>
    ''' Runs only after the Go button has set LayerIndex to 1. Each selected trace becomes a row of
    ''' name, routed length and extended length rounded to two places, and the trace is then
    ''' deselected. The rows are sorted by length before the list is sized and filled.
    ''' </summary>
    Sub go()
        Dim row_arr(1) As String

        gui = app.Gui

        If TunerModule.LayerIndex = 1 Then
            TunerModule.RetryCount = TunerModule.RetryCount + 1


            clear_list()
            TunerModule.PendingTraces.Clear()
            Dim sel_traces As Traces = doc.Traces(EPcbSelectionType.epcbSelectSelected)
            For Each t As Trace In sel_traces
                ' ReDim allocates a fresh array for each trace. Without it every entry added to
                ' PendingTraces would be the same array, and all rows would show the last trace. A
                ' net with two selected traces yields two rows.
                ReDim row_arr(2)
                row_arr(0) = t.Net.Name.ToString
                row_arr(1) = Math.Round(get_total_length(t.Net), 2)
                row_arr(2) = Math.Round(get_total_electrical_net_length(t.Net), 2)
                TunerModule.PendingTraces.Add(row_arr)
                t.Selected = False
            Next
            If TunerModule.PendingTraces.Count Then
                ' Sorts on element 1 (routed length) in ascending order through compare_strings,
                ' before any rows are added to the list.
                quicksort_arrlist_of_arrays_alphanumeric(TunerModule.PendingTraces, 1, 0, TunerModule.PendingTraces.Count - 1, 1)
                resize_list()
                populate_list()




                TunerModule.NetIndex = 0

                ' go_run marks that a list has been built; the Exit and Refresh buttons set it
                ' back to False.
                go_run = True

            End If
        End If
    End Sub

    Sub reinitialize_list()
        Dim col As ColumnHeader
        If TunerModule.LayerIndex = 1 Then
            ' Callers may be on other threads, so the method re-enters itself on the form's thread
            ' through Invoke and returns. The columns are touched only on the UI thread.
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf reinitialize_list))
                Exit Sub
            Else

                lst_name.View = System.Windows.Forms.View.Details
                lst_name.GridLines = True
                lst_name.FullRowSelect = True
                lst_name.HideSelection = False
                lst_name.MultiSelect = False
                lst_name.Columns.Clear()
                col = lst_name.Columns.Add("Net name", 325, HorizontalAlignment.Center)
                col = lst_name.Columns.Add("trace length", 100, HorizontalAlignment.Center)
                col = lst_name.Columns.Add("ext net length", 100, HorizontalAlignment.Center)
            End If
        End If
    End Sub

    Sub clear_list()
        lst_name.Items.Clear()
    End Sub


    Sub resize_list()
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Dim tmp_loc As System.Drawing.Point
        If Me.InvokeRequired Then
            Dim result As Object = invoke( New MethodInvoker(AddressOf resize_list))
        Else
            ' Allows 65 pixels for the header and first row plus 17 for each further row: 5 rows
            ' give a list 133 high and a form 233 high. From 33 rows on the height passes 600, so
            ' the block below caps it and narrows the name column to 225.
            lst_name.Height = 65 + (TunerModule.PendingTraces.Count - 1) * 17
            Me.Height = lst_name.Height + 100
            tmp_loc.X = 55
            tmp_loc.Y = lst_name.Location.Y + lst_name.Height + 10
            lbl_status.Location = tmp_loc
            tmp_loc.X = 15
            lbl_status_title.Location = tmp_loc
        End If
        If lst_name.Height > 600 Then
            lst_name.Height = 600
            Me.Height = lst_name.Height + 100
            lst_name.Columns(0).Width = 225
            tmp_loc.X = 55
            tmp_loc.Y = lst_name.Location.Y + lst_name.Height + 10
            lbl_status.Location = tmp_loc
            tmp_loc.X = 15
            lbl_status_title.Location = tmp_loc
        End If
    End Sub

    ''' <summary>
    ''' Fills the list from PendingTraces and scans the compared column (2 when IsPaired, otherwise
    ''' 1), keeping the largest value in GapWidth and the smallest in TraceWidth. Their difference
    ''' goes into ClearanceMils. Below eps, every row turns green; otherwise the difference becomes
    ''' the suggested length to add.
    ''' </summary>
    Sub populate_list()
        Dim idx As Integer
        Dim lvi As ListViewItem
        Dim eps As Double
        ' eps is about half a mil in each unit: 0.5 mil, 0.0005 inch, 0.0125 mm or 12.5 microns.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                eps = 0.5
                Exit Select
            Case EPcbUnit.epcbUnitInch
                eps = 0.0005
                Exit Select
            Case EPcbUnit.epcbUnitMM
                eps = 0.0125
                Exit Select
            Case EPcbUnit.epcbUnitUM
                eps = 12.5
                Exit Select
        End Select
        Dim min_loc, max_loc As Integer
        Dim tstr As String

        If TunerModule.PendingTraces.Count() Then
            If Me.InvokeRequired Then
                Dim result As Object = invoke( New MethodInvoker(AddressOf populate_list))
            Else
                ' CompletedTraces is rebuilt with the net name of every listed row; lock_nets
                ' later walks it.
                TunerModule.CompletedTraces.Clear()
                For idx = 0 To TunerModule.PendingTraces.Count - 1
                    lvi = lst_name.Items.Add(TunerModule.PendingTraces(idx)(0))
                    lvi.SubItems.Add(TunerModule.PendingTraces(idx)(1))
                    lvi.SubItems.Add(TunerModule.PendingTraces(idx)(2))

                    TunerModule.CompletedTraces.Add(TunerModule.PendingTraces(idx)(0))
                Next
                lst_name.Update()
                If TunerModule.IsPaired Then
                    TunerModule.GapWidth = lst_name.Items(0).SubItems(2).Text
                    TunerModule.TraceWidth = lst_name.Items(0).SubItems(2).Text
                    For idx = 0 To lst_name.Items.Count - 1
                        If lst_name.Items(idx).SubItems(2).Text > TunerModule.GapWidth Then
                            TunerModule.GapWidth = lst_name.Items(idx).SubItems(2).Text
                        End If
                        If lst_name.Items(idx).SubItems(2).Text < TunerModule.TraceWidth Then
                            TunerModule.TraceWidth = lst_name.Items(idx).SubItems(2).Text
                        End If
                    Next
                    ' min_loc ends at the last row whose value equals the largest, and max_loc at
                    ' the last row equal to the smallest, so among ties the later row is taken.
                    For idx = 0 To lst_name.Items.Count - 1
                        If lst_name.Items(idx).SubItems(2).Text = TunerModule.GapWidth Then
                            min_loc = idx
                        End If
                        If lst_name.Items(idx).SubItems(2).Text = TunerModule.TraceWidth Then
                            max_loc = idx
                        End If

                    Next
                Else
                    TunerModule.GapWidth = lst_name.Items(0).SubItems(1).Text
                    TunerModule.TraceWidth = lst_name.Items(0).SubItems(1).Text
                    For idx = 0 To lst_name.Items.Count - 1
                        If lst_name.Items(idx).SubItems(1).Text > TunerModule.GapWidth Then
                            TunerModule.GapWidth = lst_name.Items(idx).SubItems(1).Text
                        End If
                        If lst_name.Items(idx).SubItems(1).Text < TunerModule.TraceWidth Then
                            TunerModule.TraceWidth = lst_name.Items(idx).SubItems(1).Text
                        End If
                    Next
                    For idx = 0 To lst_name.Items.Count - 1
                        If lst_name.Items(idx).SubItems(1).Text = TunerModule.GapWidth Then
                            min_loc = idx
                        End If
                        If lst_name.Items(idx).SubItems(1).Text = TunerModule.TraceWidth Then
                            max_loc = idx
                        End If
                    Next
                End If

                ' PositiveNet is the net of the row holding the largest value and NegativeNet that
                ' of the smallest, looked up by the name in column 0.
                TunerModule.PositiveNet = doc.FindNet(lst_name.Items(min_loc).Text)
                TunerModule.NegativeNet = doc.FindNet(lst_name.Items(max_loc).Text)
                Debug.Print("min net " & TunerModule.PositiveNet.Name & " max net " & TunerModule.NegativeNet.Name)

                ' Example in routed-length mode and mils: rows of 812.5 and 790 give 22.5, which
                ' is above 0.5. The text box then shows 22.5, and an extra row names the shorter
                ' net with its target of 790 + 22.5 = 812.5.
                TunerModule.ClearanceMils = TunerModule.GapWidth - TunerModule.TraceWidth
                Debug.Print("delta length " & TunerModule.ClearanceMils & StringTable.DecodeString(3752))
                If TunerModule.ClearanceMils < eps Then

                    For Each lvi In lst_name.Items
                        lvi.BackColor = System.Drawing.Color.Green

                    Next

                    txt_length_to_add.Text = ""
                Else
                    For Each lvi In lst_name.Items
                        lvi.BackColor = System.Drawing.Color.White

                    Next
                    txt_length_to_add.Text = Math.Round(TunerModule.ClearanceMils, 3).ToString

                    tstr = "" & Math.Round(TunerModule.ClearanceMils, 3) & StringTable.DecodeString(3800)
                    tstr = tstr & lst_name.Items(max_loc).Text & " to "
                    tstr = tstr & (CDbl(lst_name.Items(max_loc).SubItems(1).Text) + TunerModule.ClearanceMils)
                    ' The extra row has only a name column and sits after the net rows. It is
                    ' added to neither PendingTraces nor CompletedTraces.
                    lst_name.Items.Add(tstr)


                End If


            End If
        End If
    End Sub
  
    ''' <summary>
    ''' Mirrors the list selection into the editor. The currently selected nets are deselected
    ''' first, then the net named by the chosen row is selected.
    ''' </summary>
    Sub select_item()

        Debug.Print("coming here")
        Dim sel_nets As Nets
        sel_nets = doc.Nets(EPcbSelectionType.epcbSelectSelected, False, StringTable.DecodeString(3863))
        Debug.Print("coming here 2")


        sel_nets.Selected = False
        Debug.Print("coming here 3")

        Dim net_str As String = ""

        If lst_name.SelectedItems.Count Then
            ' ListViewItem.ToString returns the item text wrapped as "ListViewItem: {text}", so
            ' the prefix and braces are stripped to recover the net name.
            net_str = lst_name.SelectedItems(0).ToString
            net_str = net_str.Replace("ListViewItem:", "")
            net_str = net_str.Replace("{", "")
            net_str = net_str.Replace("}", "")
            Debug.Print(net_str)


            Dim sel_net As Net = doc.FindNet(net_str)
            Debug.Print("coming here 4")
            sel_net.Selected = True
            Debug.Print("coming here 5")
        End If

    End Sub

    ''' <summary>
    ''' Re-sorts on element 0 (name) in ascending order and refills the list; lst_name's column
    ''' click calls it.
    ''' </summary>
    Sub sort_by_name()
        clear_list()
        If TunerModule.PendingTraces.Count Then
            quicksort_arrlist_of_arrays_alphanumeric(TunerModule.PendingTraces, 0, 0, TunerModule.PendingTraces.Count - 1, 1)
            resize_list()
            populate_list()
            TunerModule.NetIndex = 0
        End If
    End Sub

    Sub sort_by_length()
        clear_list()
        If TunerModule.PendingTraces.Count Then
            quicksort_arrlist_of_arrays_alphanumeric(TunerModule.PendingTraces, 1, 0, TunerModule.PendingTraces.Count - 1, 1)
            resize_list()
            populate_list()
            TunerModule.NetIndex = 1
        End If
    End Sub

    Sub process_graph_2()
      
    End Sub

    Sub process_graph_2_old()
       
    End Sub

    ''' <summary>
    ''' Turns the length in txt_length_to_add into meander loops on the segment picked by the first
    ''' click. The loops are built along the x axis from (0,0), rotated and moved onto the baseline
    ''' point, and spliced into the trace's point list after the segment's first endpoint. The trace
    ''' is then replaced in one transaction.
    ''' </summary>
    Sub compute_new_segment_pointsarray()

        Dim seg_L, remainder_l As Double
        Dim num_loops As Integer
        Dim lp As Integer

        Dim x_coordarr As New ArrayList
        Dim y_coordarr As New ArrayList
        Dim coordarr As New ArrayList
       

        Dim cur_x As Double
        Dim cur_y As Double


        Dim pt1,pt2 As pt_loc
        pt1=new pt_loc
        pt2=new pt_loc

        Debug.Print("delta_l " & CDbl(txt_length_to_add.Text))

        Try
            ' A value CDbl cannot convert ends the method with a message before any geometry
            ' changes.
            TunerModule.ClearanceMils = CDbl(txt_length_to_add.Text)
        Catch ex As Exception
            Dim x As MsgBoxResult
            x = MsgBox("Add serpentines can not be performed until a valid value is entered for the length of the serpentine addition" & vbCrLf & _
            "(external length needed for match)")

            Exit Sub
        End Try

        ' Each loop climbs and falls on 45-degree legs with a run of OffsetX and a length of
        ' √2·OffsetX, so it adds 2·OffsetX·(√2−1) over a straight run; dividing by 0.7071… is the
        ' same as multiplying by √2. For OffsetX 60 that comes to about 49.706.
        seg_L = (2 * TunerModule.OffsetX) / 0.7071067811865476 - (2 * TunerModule.OffsetX)

        Debug.Print("seg_L " & CStr(seg_L))

        Debug.Print("delta_l " & CStr(TunerModule.ClearanceMils))

        ' Counts the whole loops needed and keeps the leftover fraction, which a smaller partial
        ' loop makes up. For 120 to add and OffsetX 60: 120 / 49.706 = 2.414, giving 2 loops and
        ' remainder 0.414.
        num_loops = Int(TunerModule.ClearanceMils / seg_L)

        remainder_l = TunerModule.ClearanceMils / seg_L - Int(TunerModule.ClearanceMils / seg_L)

        Debug.Print("num_loops " & CStr(num_loops) & "  remainder_l " & CStr(remainder_l))

        pt1.x = TunerModule.EndpointCoords(0, 0)
        pt1.y = TunerModule.EndpointCoords(1, 0)
        pt2.x = TunerModule.EndpointCoords(0, 1)
        pt2.y = TunerModule.EndpointCoords(1, 1)


        Dim d0 As Double = TunerModule.Distance(pt1, pt2)

        ' cur_delta_l is the run the meander takes along the segment: 2*OffsetX + 2*OffsetY per
        ' loop and 2*remainder_l*OffsetX + OffsetY for the partial loop. Loops are dropped one at a
        ' time until it fits in the segment length d0. Example with OffsetX 60, OffsetY 20, 2
        ' loops and remainder 0.414: the first value is 240 + 80 + 49.68 + 20 = 389.68. On a 250
        ' long segment the next pass, with 1 loop, gives 120 + 40 + 49.68 + 20 = 229.68 and stops.
        Dim cur_delta_l As Double = num_loops * TunerModule.OffsetX * 2 + num_loops * TunerModule.OffsetY * 2 + 2 * remainder_l * TunerModule.OffsetX + TunerModule.OffsetY
        ' Each dropped loop removes seg_L of added length and 2·OffsetX + 2·OffsetY of run along
        ' the segment.
        While cur_delta_l > d0 And num_loops >= 0
            num_loops = num_loops - 1
            cur_delta_l = num_loops * TunerModule.OffsetX * 2 + num_loops * TunerModule.OffsetY * 2 + 2 * remainder_l * TunerModule.OffsetX + TunerModule.OffsetY
        End While

            If num_loops = 0 And cur_delta_l > d0 Then
                Dim x As MsgBoxResult
                x = MsgBox("Cannot add serpentines on this trace, try other traces or reduce the required length" & vbCrLf & _
                "(by using Electrical tuning or a longer project external length setting)")

                Exit Sub

            End If

            cur_x = 0.0#
            cur_y = 0.0#

            x_coordarr.Add(CDbl(cur_x))
            y_coordarr.Add(CDbl(cur_y))

            ' Each loop adds four points: up the leg to height OffsetX, across the plateau
            ' OffsetY, down to the axis, and along OffsetY. With OffsetX 60 and OffsetY 20 the
            ' first loop passes (60,60), (80,60) and (140,0) and ends at (160,0).
            For lp = 0 To num_loops - 1


                cur_x = cur_x + TunerModule.OffsetX
                cur_y = TunerModule.OffsetX
                x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))

                cur_x = cur_x + TunerModule.OffsetY
                x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))

                cur_x = cur_x + TunerModule.OffsetX
                cur_y = 0.0#
                x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))

                cur_x = cur_x + TunerModule.OffsetY
                x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))




            Next lp


            ' The partial loop rises only remainder_l·OffsetX, crosses OffsetY and returns to the
            ' axis, adding remainder_l·seg_L of length. With remainder 0.414 and OffsetX 60 it
            ' peaks at about 24.8.
            cur_x = cur_x + remainder_l * TunerModule.OffsetX
                cur_y = cur_y + remainder_l * TunerModule.OffsetX
            x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))


            cur_x = cur_x + TunerModule.OffsetY
            x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))


            cur_x = cur_x + remainder_l * TunerModule.OffsetX
                cur_y = 0.0#

            x_coordarr.Add(CDbl(cur_x))
                y_coordarr.Add(CDbl(cur_y))

            ' Multiplying every y by TunerModule.SideResult mirrors the loops when that value is
            ' negative, so its sign decides which side of the segment the loops lie on.
            For idx = 0 To y_coordarr.Count - 1
                y_coordarr(idx) = y_coordarr(idx) * TunerModule.SideResult
            Next

        ' Rotation by AngleOffset about the origin comes before the translation, so the meander's
        ' local x axis is turned to the segment's direction first and only then moved to
        ' ReferencePoint.
        For lp = 0 To y_coordarr.Count - 1
            Dim tarr() As Double = TunerModule.RotatePoint(CDbl(x_coordarr(lp)), CDbl(y_coordarr(lp)), TunerModule.AngleOffset)
            x_coordarr(lp) = tarr(0)
            y_coordarr(lp) = tarr(1)
        Next
        'translate new trace geometry so that it starts at baseline point x,y (x_trace_anchor, y_trace_anchor)
        For lp = 0 To x_coordarr.Count - 1
            x_coordarr(lp) = x_coordarr(lp) + TunerModule.ReferencePoint.x
                y_coordarr(lp) = y_coordarr(lp) + TunerModule.ReferencePoint.y
            Next

        ' Rebuilds the point list one column at a time. The meander points go in right after the
        ' original point that equals the segment's first endpoint, with 0 in the third row. If no
        ' point matches exactly, the list comes back unchanged.
        coordarr.Clear()
            Dim pt_idx As Integer
        For pt_idx = 0 To UBound(TunerModule.PathPoints, 2)
            Dim tmp_arr(2) As Double
                tmp_arr(0) = TunerModule.PathPoints(0, pt_idx)
                tmp_arr(1) = TunerModule.PathPoints(1, pt_idx)
                tmp_arr(2) = TunerModule.PathPoints(2, pt_idx)
                coordarr.Add(tmp_arr)


            Dim cpt_idx2 As Integer
            If tmp_arr(0) = pt1.x And tmp_arr(1) = pt1.y Then
                For cpt_idx2 = 0 To x_coordarr.Count - 1
                    Dim tmp_arr2(2) As Double
                    tmp_arr2(0) = x_coordarr(cpt_idx2)
                    tmp_arr2(1) = y_coordarr(cpt_idx2)
                    tmp_arr2(2) = 0.0#
                    coordarr.Add(tmp_arr2)
                Next cpt_idx2

            End If

        Next pt_idx

        ' PathPoints is resized to three rows by the new point count before the copy back, because
        ' PutTrace takes the count and the array together.
        ReDim TunerModule.PathPoints(2, coordarr.Count - 1)
            For pt_idx = 0 To coordarr.Count - 1

                Dim cur_arr() As Double = coordarr(pt_idx)
                TunerModule.PathPoints(0, pt_idx) = cur_arr(0)
                TunerModule.PathPoints(1, pt_idx) = cur_arr(1)
                TunerModule.PathPoints(2, pt_idx) = cur_arr(2)
            Next pt_idx

            'save trace

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                ' Runs only when TransactionStart returned True, with DRC off. The old trace is
                ' deleted, and the new one is placed on layer SideCount and net ReferenceNet with
                ' width PairAngle, as get_trace_segment recorded them.
                TunerModule.TraceObject.Delete()
                Dim new_trace2 As MGCPCB.Trace
                '(x,y) Layer, Net, Line width, Number of Points, ByRef Points, arc angles, anchor parameters, unit)
                new_trace2 = doc.PutTrace(TunerModule.SideCount, TunerModule.ReferenceNet, TunerModule.PairAngle, (UBound(TunerModule.PathPoints, 2) + 1), TunerModule.PathPoints, Nothing, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent)


                doc.TransactionEnd(True)
            End If

    End Sub


    ''' <summary>
    ''' Starts the interactive command in the editor: its clicks (cmd_OnMouseClk) pick the trace,
    ''' the baseline point and the point on the side the serpentines go to.
    ''' </summary>
    Sub add_serpentines()
        ' Resets the click state in cmd_OnMouseClk, so the next click in the editor picks a trace.
        TunerModule.RowCount = 0
        MgcpCommand = gui.RegisterCommand("Add serpentines")
    End Sub

    Private Sub txt_settext( ByVal ctrl As Control, ByVal txt As String) 
    End Sub

    ''' <summary>
    ''' Selects each net named in CompletedTraces in turn and runs the lock command pair for it
    ''' through the editor's command processor.
    ''' </summary>
    Sub lock_nets()
		Dim arr_idx As Integer
        Dim mGUIObj As Gui = app.Gui
        For arr_idx = 0 To TunerModule.CompletedTraces.Count - 1
            Dim lock_net As Net = doc.FindNet(TunerModule.CompletedTraces(arr_idx))
            lock_net.Selected = True
            Dim ret_val As Boolean


            ret_val = mGUIObj.ProcessCommand("cmgQueryCustomCmd__DPTuner.cmgDiffPairLockCmd", True)
            ret_val = mGUIObj.ProcessCommand("DoCustomCommand", True)
        Next arr_idx
    End Sub

    ''' <summary>
    ''' Click handler for the registered command, keyed on RowCount: 0 picks the trace, 1 stores the
    ''' baseline point, and 2 stores the side point and builds the meander. After that RowCount is
    ''' 3, which no case handles, so further clicks do nothing until add_serpentines resets it.
    ''' </summary>
    Function cmd_OnMouseClk(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, _
                      ByVal x As Double, ByVal y As Double) As Boolean Handles MgcpCommand.OnMouseClk
        Dim eps As Double
        ' The pick box extends about one mil each way in the current unit: 1 mil, 0.001 inch,
        ' 0.025 mm or 25 microns. A click at (1000, 500) in mils searches x 999 to 1001 and y 499
        ' to 501.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                eps = 1.0#
                Exit Select
            Case EPcbUnit.epcbUnitInch
                eps = 0.001
                Exit Select
            Case EPcbUnit.epcbUnitMM
                eps = 0.025
                Exit Select
            Case EPcbUnit.epcbUnitUM
                eps = 25.0#
                Exit Select
        End Select

        Select Case TunerModule.RowCount
            Case 0
                Dim x1, x2, y1, y2 As Double
                x1 = x - eps
                x2 = x + eps
                y1 = y - eps
                y2 = y + eps

                Dim tobj = doc.Pick(x1, y1, x2, y2, EPcbObjectClassType.epcbObjectClassConductorLayerGfx)

                For Each obj As Object In tobj
                    ' Only picked objects whose Type is 20 are selected; get_trace_segment later
                    ' reads that selection.
                    If obj.Type = 20 Then
                        CType(obj, Trace).Selected = True
                    End If
                Next obj

                ' The click position is parked in MaxSpacing and Tolerance because
                ' get_trace_segment, on its own thread, reads it from there to find the segment
                ' under the click.
                TunerModule.MaxSpacing = x
                TunerModule.Tolerance = y
                ' Starts the segment search on a background thread, so the handler returns to the
                ' editor at once; the status label is updated through Invoke.
                TunerModule.WorkerThread = New System.Threading.Thread(AddressOf get_trace_segment)
                TunerModule.WorkerThread.IsBackground = True
                TunerModule.WorkerThread.Start()
                'call set status label on other thread
                Debug.Print("cur_state " & CStr(TunerModule.RowCount))
                TunerModule.LayerName = "Click on a baseline point"
                Dim ref1 As Object = lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)

                TunerModule.RowCount = 1

            Case 1
                ' A new pt_loc is created for each baseline click. compute_serpentines later
                ' replaces ReferencePoint with the result of GetOffsetPoint.
                TunerModule.ReferencePoint = New pt_loc
                TunerModule.ReferencePoint.y = y
                TunerModule.ReferencePoint.x = x
                Debug.Print("cur_state " & CStr(TunerModule.RowCount))
                'call set status label on other thread
                TunerModule.LayerName = "Click on a point describing the positive orientation of the trace"

                Dim ref2 As Object = lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)

                TunerModule.RowCount = 2
            Case 2
                TunerModule.ArcCenter = New pt_loc
                TunerModule.ArcCenter.y = y
                TunerModule.ArcCenter.x = x
                Debug.Print("cur_state " & CStr(TunerModule.RowCount))
                compute_serpentines()

                ' Ends the registered command once the meander has been built.
                gui.TerminateCommand()

                TunerModule.RowCount = 3
        End Select
    End Function

    ''' <summary>
    ''' Worker for the first click. For each selected trace, every segment is tested against the
    ''' click point held in MaxSpacing and Tolerance. On a hit it records the segment's points, the
    ''' whole trace's points, and the trace's layer, net, object and width in TunerModule. With
    ''' several hits the last one checked wins.
    ''' </summary>
    Sub get_trace_segment()

        Debug.Print("get_trace_segment")

        Dim XPT As Double
        Dim YPT As Double
        Dim isinside As Boolean
        Dim sel_traces As Traces



        sel_traces = doc.Traces(EPcbSelectionType.epcbSelectSelected)


        Dim t1 As Trace

        If sel_traces.Count > 0 Then
            Dim tr1 As TraceSegments
            Dim t2 As TraceSegment
        Dim gm As Geometry
            For Each t1 In sel_traces
                XPT = TunerModule.MaxSpacing
                YPT = TunerModule.Tolerance
                tr1 = t1.TraceSegments(EPcbSelectionType.epcbSelectAll)
                For Each t2 In tr1
                    gm = t2.Geometry
        isinside = gm.IsPointInside(XPT, YPT, EPcbUnit.epcbUnitCurrent)
                    If isinside Then
                        'first segment (for line anchor)
                        TunerModule.EndpointCoords = gm.Pnts(EPcbUnit.epcbUnitCurrent)
                        TunerModule.PathPoints = t1.Geometry.Pnts(EPcbUnit.epcbUnitCurrent)

                        Debug.Print("Start new trace with " & CStr(UBound(TunerModule.PathPoints, 2) + 1) & " points ")

                        TunerModule.SideCount = t1.Layer
                        TunerModule.ReferenceNet = t1.Net
                        TunerModule.TraceObject = t1
                        TunerModule.PairAngle = gm.LineWidth(EPcbUnit.epcbUnitCurrent)

                    End If
                Next t2
            Next t1
        Else
            Debug.Print("no  traces selected ")
        End If

        ' If no point list has been recorded, the editor window is brought to the front and the
        ' status asks for a trace again.
        If TunerModule.PathPoints Is Nothing Then
            set_focus_Expedition()
            TunerModule.ViaCount = 0
            TunerModule.LayerName = "Expedition initialized. Click on a trace to begin."
            Dim ref1 As Object = lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)
        End If
    End Sub

    Sub get_start_location()
        Debug.Print("get_start_location")
        ' Sets ViaCount to 1 and shows the baseline prompt on the form's thread.
        TunerModule.ViaCount = 1

        TunerModule.LayerName = "Click on a baseline point"
        'call set status label on other thread
        lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)
    End Sub

    Sub get_side_location()
        Debug.Print("get_side_location")
        ' Sets ViaCount to 2 and shows the side prompt on the form's thread.
        TunerModule.ViaCount = 2

        TunerModule.LayerName = "Click on a point describing the positive orientation of the trace"

        'call set status label on other thread
        Dim ref1 As Object = lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)
    End Sub

    ''' <summary>
    ''' Order matters. The point list is reordered before the angle is taken, and the angle is set
    ''' before the offset baseline point and the side are computed. All of these come before
    ''' compute_new_segment_pointsarray, which reads AngleOffset, ReferencePoint and SideResult.
    ''' </summary>
    Sub compute_serpentines()
        Debug.Print("Compute serpentines...")
        Debug.Print(" ")
        Debug.Print(StringTable.DecodeString(5361))

        For idx = 0 To UBound(TunerModule.EndpointCoords, 2)
            Debug.Print(TunerModule.EndpointCoords(0, idx) & "," & TunerModule.EndpointCoords(1, idx))
        Next idx
        Debug.Print(" ")

        Debug.Print("regular pt 1 : ")
        Debug.Print(CStr(TunerModule.ReferencePoint.x) & "," & CStr(TunerModule.ReferencePoint.y))
        Debug.Print(" ")

        Debug.Print("regular pt 2 : ")
        Debug.Print(CStr(TunerModule.ArcCenter.x) & "," & CStr(TunerModule.ArcCenter.y))

        TunerModule.ReorderPathPoints()

        TunerModule.AngleOffset = TunerModule.GetRoundedAngle()

        Debug.Print("theta " & CStr(TunerModule.AngleOffset))

        TunerModule.ReferencePoint = TunerModule.GetOffsetPoint()

        TunerModule.UpdateSide()

        ' An anchored trace is selected, removed through the editor's delete command and the
        ' selection cleared, before the new geometry is built.
        If TunerModule.TraceObject.Anchor <> EPcbAnchorType.epcbAnchorNone Then
            TunerModule.TraceObject.Selected = True

            Dim bret As Boolean = app.Gui.ProcessCommand("EPcB.DeleteTrace", True)
            bret = app.Gui.ProcessCommand("EPcB.ClearSelection", True)
        End If

        If txt_separation.Text = "" Then
            Dim x As MsgBoxResult

            x = MsgBox("Enter a valid separation value")
            Exit Sub
        End If

        ' Separation becomes OffsetX, the run and height of each leg, and plateau becomes OffsetY,
        ' the flat run; the Text values are converted on assignment.
        TunerModule.OffsetX = txt_separation.Text
        TunerModule.OffsetY = txt_plateau.Text


        compute_new_segment_pointsarray()

        TunerModule.LayerName = "Add series of squiggles of selected trace until the net length appears in the selected location."
        'call set status label on other thread
        Dim ref1 As Object = lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)

    End Sub

    ''' <summary>
    ''' In-place Hoare quicksort of an ArrayList of string arrays, keyed on element idx, between
    ''' first and last inclusive. dir 1 sorts ascending and stops; dir 0 sorts descending. The pivot
    ''' value is the middle row's entry, read once, so later swaps do not change it.
    ''' </summary>
    Sub quicksort_arrlist_of_arrays_alphanumeric(ByVal alist As ArrayList, ByVal idx As Integer, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        If alist.Count > 1 Then
            Dim i As Long
            Dim j As Long
            Dim tmp_arr() As String
            i = first
            j = last
            Dim pivot As Integer = Int((first + last) / 2)
            Dim pivot_value As String = alist(pivot)(idx)
            'If we want an ascending sort:
            If dir <> 0 Then
                Do
                    ' compare_strings(a, b, "<") is True when a sorts at or after b, so this loop
                    ' skips rows strictly before the pivot; the next loop skips rows strictly
                    ' after it.
                    While Not compare_strings(alist(i)(idx), pivot_value, "<")
                        i = i + 1
                    End While
                    While compare_strings(alist(j)(idx), pivot_value, ">")
                        j = j - 1
                    End While
                    If i <= j Then
                        tmp_arr = alist(i)
                        alist(i) = alist(j)
                        alist(j) = tmp_arr
                        i = i + 1
                        j = j - 1
                    End If
                Loop Until i > j
                ' Recursion:
                If first < j Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, j, dir)
                If i < last Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, i, last, dir)
                ' dir 1 ends here; any other nonzero dir also runs the descending pass below on
                ' the same range.
                If dir = 1 Then Exit Sub
            End If
            ' If we want a descending sort:
            Do
                ' Mirror of the ascending pass: i skips rows after the pivot and j skips rows
                ' before it, so larger values end up first.
                While compare_strings(alist(i)(idx), pivot_value, ">")
                    i = i + 1
                End While
                While Not compare_strings(alist(j)(idx), pivot_value, "<")
                    j = j - 1
                End While
                If i <= j Then
                    tmp_arr = alist(i)
                    alist(i) = alist(j)
                    alist(j) = tmp_arr
                    i = i + 1
                    j = j - 1
                End If
            Loop Until i > j
            ' Recursion:
            If first < j Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, j, dir)
            If i < last Then quicksort_arrlist_of_arrays_alphanumeric(alist, idx, i, last, dir)
        End If
    End Sub

    ''' <summary>
    ''' Natural-order comparison: returns True when s1 sorts after s2 and False when it sorts
    ''' before. For equal strings it returns False for "&gt;" and True otherwise, so the up_down
    ''' argument matters only on exact equality.
    ''' </summary>
    Function compare_strings(ByVal s1 As String, ByVal s2 As String, ByVal up_down As String) As Boolean
        'check arguments
        System.Windows.Forms.Application.DoEvents()

        If s1 = s2 Then
            If up_down = ">" Then
                Return False
            Else
                Return True
            End If
        End If

        ' Spaces are removed first. The capture group keeps the digit runs in the result, so
        ' "NET12_P" splits into "NET", "12" and "_P", and the pieces line up by index.
        Dim arr1 As String() = Regex.Split(s1.Replace(" ", ""), "([0-9]+)")
        Dim arr2 As String() = Regex.Split(s2.Replace(" ", ""), "([0-9]+)")
        Dim x As Integer
        ' Up to the last index both arrays hold, so the text after the last digits is compared too.
        For x = 0 To If(UBound(arr1,1) < UBound(arr2,1), UBound(arr1,1), UBound(arr2,1))
            If arr1(x) <> arr2(x) Then

                ' Numeric runs are compared by value and other runs as text. "D10_P" against
                ' "D9_P" differs at index 1, and 10 < 9 is false, so it returns True: D10_P sorts
                ' after D9_P.
                If IsNumeric(arr1(x)) Then
                    If CDbl(arr1(x)) < CDbl(arr2(x)) Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    If arr1(x) < arr2(x) Then
                        Return False
                    Else
                        Return True
                    End If
                End If

            End If
        Next
        ' Reached only when every piece up to the end of the shorter array is equal; the result is
        ' then True whatever up_down is.
        Return True
    End Function

    
    ''' <summary>
    ''' Routed length of a net: the sum of Length over all its traces in the current unit, or 0 for
    ''' a net with no traces.
    ''' </summary>
    Function get_total_length(ByVal net As Net) As Double
        get_total_length = 0.0
        Dim my_traces As Traces = net.Traces(EPcbSelectionType.epcbSelectAll)
        Dim my_trace As Trace
        For Each my_trace In my_traces
            get_total_length = get_total_length + my_trace.Length(EPcbUnit.epcbUnitCurrent)
        Next my_trace
    End Function

    ''' <summary>
    ''' Extended length: the net's own trace length plus the trace length of a net on the far side
    ''' of a two-pin component attached to it. A far net with more than 10 vias is not added. A net
    ''' 100 long joined by a two-pin part to a net 40 long gives 140.
    ''' </summary>
    Function get_total_electrical_net_length(ByVal net As Net) As Double
        Dim len1, len2 As Double
        Dim my_net As Net
        Try
            len1 = 0.0
            Dim my_traces As Traces = net.Traces(EPcbSelectionType.epcbSelectAll)
            Dim my_trace As Trace
            For Each my_trace In my_traces
                len1 = len1 + my_trace.Length(EPcbUnit.epcbUnitCurrent)
            Next my_trace

            ' Iterations counts calls that got through the trace sum without an exception; the
            ' help button prints it.
            TunerModule.Iterations = TunerModule.Iterations + 1
        Catch ex As Exception

        End Try
        Dim my_pins As Pins = net.Pins(EPcbSelectionType.epcbSelectAll)
        Dim my_pin As Pin
        For Each my_pin In my_pins

            Dim my_comp = my_pin.Component
            'might require cell level editing
            Dim sec_pins As Pins = my_comp.Pins(EPcbSelectionType.epcbSelectAll)
            Dim sec_pin As Pin
            ' Only components with exactly two pins count. The inner loop takes the pin whose net
            ' differs from this one and leaves at the first such pin.
            If sec_pins.Count = 2 Then
				For Each sec_pin In sec_pins

					my_net = sec_pin.Net
					If my_net.Name <> net.Name Then

						If my_net.Vias(EPcbSelectionType.epcbSelectAll).Count > 10 Then
							Exit For
						End If

						' len2 is reset for each such component, so when several two-pin parts sit
						' on the net, only the last one visited is added.
						len2 = 0.0#
						Dim my_traces As Traces = my_net.Traces(EPcbSelectionType.epcbSelectAll)
						Dim my_trace As Trace
						For Each my_trace In my_traces
							If my_trace.IsValid Then
								Dim tl = my_trace.Length(EPcbUnit.epcbUnitCurrent)
								If tl <> 0.0 Or tl = 0.0 Then
									len2 = len2 + my_trace.Length(EPcbUnit.epcbUnitCurrent)
								End If
							Else
								Debug.Print("Invalid trace found in net " & net.Name & StringTable.DecodeString(5774))
							End If
						Next my_trace
						Exit For
					End If
				Next sec_pin
			End If
        Next my_pin


        get_total_electrical_net_length = len1 + len2
    End Function

    ''' <summary>
    ''' Runs on the form's thread when called through lbl_status.Invoke; DoEvents makes the new text
    ''' paint at once.
    ''' </summary>
    Sub set_status(ByVal str As String)
        lbl_status.Text = str

        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Enumerates all top-level windows with EnumWindowsCallback to bring the editor window to the
    ''' front, then returns ae_hwndCol.
    ''' </summary>
    Function set_focus_Expedition() As Collection(Of IntPtr)
        Dim iR As Integer = EnumWindows(AddressOf EnumWindowsCallback, 0)
        Return ae_hwndCol
    End Function

    Private Function EnumWindowsCallback(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Boolean
        ' 32767 spaces give GetWindowTextA a buffer of that size. InStr returning 1 matches titles
        ' that begin with the editor's name.
        Dim WND_TEXT As String = Space(32767)

        If IsWindowVisible(hwnd) Then
            Dim ret As Integer = GetWindowTextA(hwnd, WND_TEXT, 32767)
            If (InStr(WND_TEXT, "Expedition PCB Editor") = 1) Then
                Dim hwnd_Val As IntPtr = SetForegroundWindow(hwnd)
                Dim fret As Integer = SetFocus(hwnd)
            End If
        End If
        ' Always returns True, so the enumeration covers every window and each matching window is
        ' brought forward in turn.
        Return True
    End Function

#Region "Event handlers"


	''' <summary>
	''' Clears go_run and sets IsRunning before Application.Exit, which closes all of the
	''' application's forms.
	''' </summary>
	Sub Cmd_exitClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_exit.Click
        go_run = False
        TunerModule.IsRunning = True

		System.Windows.Forms.Application.Exit()

        Me.Close()
    End Sub

    Sub Cmd_goClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_go.Click
        ' LayerIndex 1 is the gate that go and reinitialize_list test; once it is set, selection
        ' changes can also rebuild the list.
        TunerModule.LayerIndex = 1
        go()
    End Sub

    Sub Lst_nameMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lst_name.MouseUp
        Dim mGUIObj As Gui
        mGUIObj = app.Gui
        ' Every mouse-up mirrors the list selection into the editor. A right click repeats that
        ' and then runs the lock command pair for the net.
        select_item()
        If e.Button = MouseButtons.Right Then
            select_item()
            Dim retbool As Boolean


            retbool = mGUIObj.ProcessCommand("cmgQueryCustomCmd__DPTuner.cmgDiffPairLockCmd", True)
            retbool = mGUIObj.ProcessCommand("DoCustomCommand", True)

        End If
    End Sub

    Sub Chk_always_on_topCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_always_on_top.CheckedChanged
        If chk_always_on_top.Checked Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    Sub MainFormMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
    End Sub

    Sub Lst_nameMouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lst_name.MouseDoubleClick
        Dim retbool As Boolean
        Dim mGUIObj As IMGCPCBGui
        mGUIObj = app.Gui
        ' A double click runs the query part of the lock command without DoCustomCommand, then
        ' clears the editor selection.
        retbool = mGUIObj.ProcessCommand("cmgQueryCustomCmd__DPTuner.cmgDiffPairLockCmd", True)
        mGUIObj.ProcessCommand("EPcB.ClearSelection", True)
    End Sub


    Sub Lst_nameColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lst_name.ColumnClick
        ' A click on any column header sorts by name.
        sort_by_name()

    End Sub

    Sub Lst_lengthColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)

        sort_by_length()

    End Sub

    Sub Cmd_helpClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_help.Click

        ' Prints counters shared through TunerModule to the debug output before showing the layer
        ' trade-off table.
        Debug.Print("lock_param_flg: " & CStr(TunerModule.MaxIterations))
        Debug.Print("call_iteration: " & CStr(TunerModule.Iterations))
        Dim help_result As MsgBoxResult
        help_result = MsgBox("The current list of tradeoffs between layers is as follows for best 3X line spacing" & vbCrLf & vbCrLf & _
                       "1.5 mm wide microstrip + 1.5 mm gap ground" & vbCrLf & _
                       "1.5 mm wide stripline + 3.25 mm gap ground" & vbCrLf & _
                        "      " & vbCrLf & _
                       "1.3 mm wide stripline + 3.25 mm gap ground" & vbCrLf & _
                       "1.5 mm wide stripline + 2.5 mm gap ground" & vbCrLf & _
                       "      " & vbCrLf & _
                       "1.5 mm wide stripline + 3 mm gap ground no adjacent plane" & vbCrLf & _
                       "2 mm wide stripline w/o ground plane referenced to power plane" & vbCrLf & _
                        "      " & vbCrLf & _
                       "1 mm wide stripline + 1.5 mm gap ground" & vbCrLf & _
                        "      " & vbCrLf & _
                       "4 mm wide stripline no ground + 1.5 mm gap power" & vbCrLf & _
                       "1.5 mm wide stripline + 1.5 mm gap power", MsgBoxStyle.OkOnly, StringTable.DecodeString(7637))

    End Sub

    Sub Cmd_refreshClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_refresh.Click
        ' Only clears go_run; the list contents stay as they are.
        go_run = False
    End Sub

    Sub Lbl_left_textDoubleClick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Sub Cmd_lock_netsClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_lock_nets.Click


        lock_nets()

    End Sub



    Sub Txt_separationTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_separation.TextChanged
        ' Runs on every text change, handing the box to TunerModule.ValidateNumericInput.
        Call TunerModule.ValidateNumericInput(txt_separation)
    End Sub

    Private Sub cmd_lock_serverClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub add_serpentines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_add_serpentines.Click
        TunerModule.LayerName = "Expedition initialized. Click on a trace to begin."
        'call set status label on other thread
        Dim ref1 As Object = lbl_status.Invoke(New set_status_value(AddressOf set_status), TunerModule.LayerName)

        add_serpentines()
    End Sub

    Public Sub Cmd_unlock_serverClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim br As Boolean
        ' Calls UnlockServer(True) on the application and then saves the document; Button1_Click
        ' does the same.
        br = app.UnlockServer(True)

        Dim b_br As Boolean

        b_br = doc.Save
    End Sub

    Private Sub chk_use_electrical_length_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_use_electrical_length.CheckedChanged
        ' IsPaired makes populate_list compare the extended length in column 2, and it takes
        ' effect on the next rebuild of the list.
        If chk_use_electrical_length.Checked Then
            TunerModule.IsPaired = True
        Else
            TunerModule.IsPaired = False
        End If
    End Sub

    Private Sub lbl_add_squiggles_Click( sender As Object,  e As System.EventArgs) Handles lbl_add_squiggles.Click

    End Sub

    Private Sub txt_separation_MouseHover( sender As Object,  e As System.EventArgs) Handles txt_separation.MouseHover
        Dim separation_val As Double
        Dim sep_out As Double

        ' Non-numeric text leaves the tooltip as it was.
        If Not IsNumeric(txt_separation.Text) Then Exit Sub

        separation_val = CDbl(txt_separation.Text)
        sep_out = separation_val

        ' The tooltip shows what one loop adds, 2·(s/0.7071 − s), the same quantity as seg_L in
        ' compute_new_segment_pointsarray. For a separation of 60: 60/0.7071 = 84.854, minus 60 is
        ' 24.854, doubled and rounded gives 49.707. That is slightly above seg_L's 49.706 because
        ' 0.7071 is rounded.
        sep_out = sep_out / 0.7071
        sep_out = sep_out - separation_val
        sep_out = 2 * sep_out

        sep_out = Math.Round(sep_out, 3)
        tooltip.SetToolTip(txt_separation, "Increases trace length " & sep_out & " " & TunerModule.PairName & StringTable.DecodeString(7715))

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Same as Cmd_unlock_serverClick: releases the server with UnlockServer(True), then saves
        ' the document.
        app.UnlockServer(True)


        Dim b_br As Boolean
        b_br = doc.Save


    End Sub

#End Region


End Class
End Namespace
