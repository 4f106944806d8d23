''' <summary>
''' Holds one part's reference designator, its pins in a dictionary keyed by string, and a list of
''' sheet locations. Pins and sheet_locs stay Nothing until assigned, so callers must create the
''' dictionary and list before adding to them.
''' </summary>
Public Class part_obj

    Private pins_val As Generic.Dictionary(Of String, pin_obj)
    Public Property Pins() As Generic.Dictionary(Of String, pin_obj)
        Get
            Return Me.pins_val
        End Get
        Set(ByVal Value As Generic.Dictionary(Of String, pin_obj))
            Me.pins_val = Value
        End Set
    End Property

    Private refdes_val As String
    Public Property refdes() As String
        Get
            Return Me.refdes_val
        End Get
        Set(ByVal Value As String)
            Me.refdes_val = Value
        End Set
    End Property


    Private sheet_locs_val As Generic.List(Of sheet_loc)
    Public Property sheet_locs() As Generic.List(Of sheet_loc)
        Get
            Return Me.sheet_locs_val
        End Get
        Set(ByVal Value As Generic.List(Of sheet_loc))
            Me.sheet_locs_val = Value
        End Set
    End Property



End Class
