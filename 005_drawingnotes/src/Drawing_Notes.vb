Partial Public Class Main_Form

    Inherits System.Windows.Forms.Form

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lbl_font_size As System.Windows.Forms.Label
    Public WithEvents lbl_font_size_unit As System.Windows.Forms.Label
    Public WithEvents lbl_status As System.Windows.Forms.Label
    Public WithEvents lbl_note_column_width As System.Windows.Forms.Label
    Public WithEvents lbl_notes_userlayer As System.Windows.Forms.Label
End Class

''' <summary>
''' Auto-implemented properties start at their type defaults: the strings and options are Nothing,
''' flag and used are False, and number is 0, so code reading an entry must allow for unset values.
''' </summary>
Public Class NoteEntry
    Public Property text() As String
    Public Property default_text() As String
    ''' <summary>
    ''' Stays Nothing until a list is assigned. Assigning one entry's list to another makes both
    ''' share the same list.
    ''' </summary>
    Public Property options() As List(Of NoteOption)
    Public Property flag() As Boolean
    Public Property number() As Integer
    Public Property name() As String
    Public Property used() As Boolean
    Public Property justified_text() As String

End Class
