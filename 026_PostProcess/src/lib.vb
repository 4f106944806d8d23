' Plain data holders: a line is two endpoints drawn with a pen, and a contour is an identifier, a
' double and a point collection, each exposed through properties that read and write a backing
' field with no checks.
Imports System.Drawing.Drawing2D

Public Class line
    Private pt1_ As PointF
    Private pt2_ As PointF
    ''' <summary>
    ''' Holds a reference to the Pen it is given; nothing here creates or disposes it.
    ''' </summary>
    Private pen_ As Pen

    ''' <summary>
    ''' Leaves both points at (0,0) and pen as Nothing until set.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Property pt1() As PointF
        Get
            Return pt1_
        End Get
        Set(value As PointF)
            pt1_ = value
        End Set
    End Property

    Public Property pt2() As PointF
        Get
            Return pt2_
        End Get
        Set(value As PointF)
            pt2_ = value
        End Set
    End Property

    Public Property pen() As Pen
        Get
            Return pen_
        End Get
        Set(value As Pen)
            pen_ = value
        End Set
    End Property
End Class

Public Class contour
    Private uid_ As String
    ''' <summary>
    ''' Any value is accepted, including zero or negative.
    ''' </summary>
    Private w_ As Double
    ''' <summary>
    ''' Typed as Object, so any value is stored and callers must cast it; a wrong type fails only at
    ''' that cast.
    ''' </summary>
    Private ptary_ As Object

    ''' <summary>
    ''' Leaves uid and ptary as Nothing and w as 0 until set.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Property uid() As String
        Get
            Return uid_
        End Get
        Set(value As String)
            uid_ = value
        End Set
    End Property

    Public Property w() As Double
        Get
            Return w_
        End Get
        Set(value As Double)
            w_ = value
        End Set
    End Property

    Public Property ptary() As Object
        Get
            Return ptary_
        End Get
        Set(value As Object)
            ptary_ = value
        End Set
    End Property
End Class
