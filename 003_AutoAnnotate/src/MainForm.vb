Public Class MainForm
    ''' <summary>
    ''' The start sequence the module's helpers call for: the version before any connect, the
    ''' schematic editor before setup_paths, the licensed PCB document, then the paths.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        proceed = True
        get_ver()
        DX_Connect()
        MGCPCB_Connect()
        setup_paths()
    End Sub
End Class
