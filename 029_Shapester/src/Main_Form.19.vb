Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does what Load announces once the licence check has passed: connects to the design, creates
    ''' the mask engine and fills what the controls read.
    ''' </summary>
    Private Sub Main_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        proceed = True
        MGCPCB_Connect()
        If doc Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        gui = app.Gui
        Try
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")
        Catch ex As Exception
            mask_engine_error(ex.Message)
            Me.Close()
            Exit Sub
        End Try
        setup_tooltips()
        fill_start_values()
        lbl_status.Text = ""
    End Sub

    ''' <summary>
    ''' The net list, the controls' stored tops and the defaults the jobs read.
    ''' </summary>
    Public Sub fill_start_values()
        cbo_select_net.Items.Clear()
        For Each n As Net In doc.Nets(EPcbSelectionType.epcbSelectAll)
            cbo_select_net.Items.Add(n.Name)
        Next
        control_heights.Clear()
        For Each c As Control In Me.Controls
            control_heights(c.Name) = c.Top
        Next
        control_heights("me") = Me.Height
        txt_oversize_value.Text = "0"
        rb_ovs_mode_steps.Checked = True
        oversize_mode = 1
        ovs_factor = 1
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                pick_d = 5
            Case EPcbUnit.epcbUnitInch
                pick_d = 0.005
            Case EPcbUnit.epcbUnitMM
                pick_d = 0.127
            Case EPcbUnit.epcbUnitUM
                pick_d = 127
        End Select
        Tb_1Scroll(Nothing, Nothing)
        evaluate_corner_mode()
    End Sub

    ''' <summary>
    ''' Each starter sets the click mode cmd_OnMouseClk dispatches on and starts the command.
    ''' </summary>
    Public Sub fill_space_with_plane_starter()
        start_click_command(1, "Fill Space With Plane")
    End Sub

    Public Sub chamfer_corner_starter()
        start_click_command(2, "Chamfer Corner")
    End Sub

    Public Sub round_corner_starter()
        start_click_command(3, "Round Corner")
    End Sub

    Private Sub start_click_command(mode As Integer, name As String)
        clickmode = mode
        cmd = gui.RegisterCommand(name)
    End Sub

End Class
