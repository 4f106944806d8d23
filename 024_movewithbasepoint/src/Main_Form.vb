Public Class Main_Form
    ''' <summary>
    ''' Connects to the running CAD program: the version from Selected_Version.txt or the
    ''' registry, then the licensed active document.
    ''' </summary>
    Private Sub Main_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MGCPCB_Connect()
    End Sub
End Class
