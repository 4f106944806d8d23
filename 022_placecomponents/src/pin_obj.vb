''' <summary>
''' Records a pin's number and its sheet number as text, along with a Point location; none of these
''' is set by the class itself.
''' </summary>
Public Class pin_obj
    Private num_val As String
    Public Property number() As String
        Get
            Return Me.num_val
        End Get
        Set(ByVal Value As String)
            Me.num_val = Value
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

    Private sheet_num_val As String
    Public Property sheet_num() As String
        Get
            Return Me.sheet_num_val
        End Get
        Set(ByVal Value As String)
            Me.sheet_num_val = Value
        End Set
    End Property


End Class
