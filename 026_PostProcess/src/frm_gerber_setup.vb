''' <summary>
''' The Gerber Setup window that create_gerber_setup opens.
''' </summary>
Public Class frm_gerber_setup
    Inherits Form
    Public Sub New()
        Text = "Gerber Setup"
    End Sub
End Class
