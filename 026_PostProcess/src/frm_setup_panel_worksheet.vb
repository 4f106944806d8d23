''' <summary>
''' The first page of the panel setup: it keeps the board and spacing values of the worksheet
''' (save_setup_panel_worksheet) and opens the panel builder, frm_setup_panel.
''' </summary>
Public Class frm_setup_panel_worksheet
    Inherits Form
    Private WithEvents cmd_next As New Button With {.Text = "Build Panel >", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Panel Setup - Worksheet"
        Size = New Size(320, 120)
        Controls.Add(cmd_next)
    End Sub

    Public Sub Cmd_nextClick(sender As Object, e As EventArgs) Handles cmd_next.Click
        save_setup_panel_worksheet()
        frm_setup_panel.Show()
        Me.Hide()
    End Sub
End Class
