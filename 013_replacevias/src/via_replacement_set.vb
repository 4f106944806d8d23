''' <summary>
''' Stores one via name for each variant: board, no_sm, smt, smb and smt_smb.
''' </summary>
Public Class via_replacement_set


    Public Property board_via As String
    Public Property no_sm_via As String
    Public Property smt_via As String
    Public Property smb_via As String
    Public Property smt_smb_via As String

End Class
