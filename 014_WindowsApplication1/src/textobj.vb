''' <summary>
''' Holds six values, the Doubles x, y and ht and the strings id, text and font, which the
''' constructor sets together and the public properties then read or replace one at a time.
''' </summary>
Public Class textobj
    ''' <summary>
    ''' Each field is reached only through its same-named property or the constructor.
    ''' </summary>
    Private x_ As Double
    Private y_ As Double
    Private id_ As String
    Private ht_ As Double
    Private text_ As String
    Private font_ As String


    Public Property x() As Double
        Get
            Return x_
        End Get
        Set(ByVal value As Double)
            x_ = value
        End Set
    End Property


    Public Property y() As Double
        Get
            Return y_
        End Get
        Set(ByVal value As Double)
            y_ = value
        End Set
    End Property


    Public Property id() As String
        Get
            Return id_
        End Get
        Set(ByVal value As String)
            id_ = value
        End Set
    End Property


    Public Property ht() As Double
        Get
            Return ht_
        End Get
        Set(ByVal value As Double)
            ht_ = value
        End Set
    End Property


    Public Property text() As String
        Get
            Return text_
        End Get
        Set(ByVal value As String)
            text_ = value
        End Set
    End Property

    Public Property font() As String
        Get
            Return font_
        End Get
        Set(ByVal value As String)
            font_ = value
        End Set
    End Property


    ''' <summary>
    ''' Arguments are stored in the order given, with txt going to text_; nothing is validated, so
    ''' Nothing strings and any Double, including NaN or negative values, are kept as passed.
    ''' </summary>
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal id As String, ByVal ht As Double, ByVal txt As String, ByVal font As String)
        x_ = x
        y_ = y
        id_ = id
        ht_ = ht
        text_ = txt
        font_ = font

    End Sub

End Class
