''' <summary>
''' The launcher's main form, as My.Application names it. Of its contents the part uses only the
''' save dialog of ShortcutCatalog.ExportTextFile.
''' </summary>
Public Class Main_Form
    Inherits Form

    Public SaveFileDialog1 As New SaveFileDialog()
End Class
