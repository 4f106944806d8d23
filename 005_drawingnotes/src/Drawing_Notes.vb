Partial Public Class Main_Form

    Inherits System.Windows.Forms.Form

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lbl_font_size As System.Windows.Forms.Label
    Public WithEvents lbl_font_size_unit As System.Windows.Forms.Label
    Public WithEvents lbl_status As System.Windows.Forms.Label
    Public WithEvents lbl_note_column_width As System.Windows.Forms.Label
    Public WithEvents lbl_notes_userlayer As System.Windows.Forms.Label

    ' Word separator of note text and the text measured for a row's height.
    Const ff As String = " "
    Const blank_only As String = " "
    ' Pieces of the "user layer missing" and placing-error messages.
    Const note1 As String = " user layer"
    Const note3 As String = "The "
    Const note4 As String = " is not in the design."
    Const screen_interaction As String = "The notes could not be placed: "
    ' Placed notes carry the property title_prop, whose value tells the header (setup), a note's
    ' number text (note & number & end_note), its rows (note & number) and bullets apart.
    Const title_prop As String = "DRAWING_NOTES"
    Const setup As String = "NOTES_HEADER"
    Const note As String = "NOTE_"
    Const end_note As String = "_NUMBER"
    ' Markers in a note's text: new paragraph, bullet, tab and line break.
    Const new_paragraph As String = "<n>"
    Const bullet As String = "<b>"
    Const tab As String = "<t>"
    Const line_break As String = vbCr
    ' The user layers searched when placed notes are deleted: all of them.
    Const silkscreen_layer As String = "*"
    ' Parts of the names of the controls made for each setup note.
    Const combo_box_prefix As String = "cbo_"
    Const textbox_with_txbx As String = "_txbx"
    Const setup_note_no_txt As String = "lbl_setup_note_no"
    Const not_included As String = " (not included)"
    Const flag_check_box As String = "_chk_flag"
    Const used_check_box As String = "_chk_used"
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

Public Class NoteOption
    Public Property name As String
    Public Property values As List(Of String)
End Class

''' <summary>
''' A flag symbol: its outline as a points array (rows x, y, radius) and the points a leader joins on
''' its left and right.
''' </summary>
Public Class flag
    Public Property name As String
    Public Property ptary As Object
    Public Property left_leader_point As pt_dbl
    Public Property right_leader_point As pt_dbl
End Class

Public Class pt_dbl
    Public Property x As Double
    Public Property y As Double
End Class
