''' <summary>
''' Pairs a sheet number, kept as text, with a location; part_obj keeps a list of these for each
''' part.
''' </summary>
Public Class sheet_loc
    Private sheet_num_val As String
    Public Property sheet_num() As String
        Get
            Return Me.sheet_num_val
        End Get
        Set(ByVal Value As String)
            Me.sheet_num_val = Value
        End Set
    End Property

    Private loc_val As Point
    Public Property Location() As Point
        Get
            Return Me.loc_val
        End Get
        Set(ByVal Value As Point)
            Me.loc_val = Value
        End Set
    End Property

End Class
