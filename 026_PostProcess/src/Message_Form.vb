''' <summary>
''' A small window that shows one message while a longer step runs (display_message).
''' </summary>
Public Class Message_Form
    Inherits Form
    Private ReadOnly lbl_message As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Text = "Post Process"
        Size = New Size(420, 140)
        Controls.Add(lbl_message)
    End Sub

    Public Sub display_message(ByVal msg As String)
        lbl_message.Text = msg
        Refresh()
    End Sub
End Class
