' Declares the small data classes the shape code passes around: points, arcs, line segments, a 2D
' vector, an intersection result, a pin grouping and a named fill shape, plus three delegate
' signatures on Main_Form. Most types are plain property bags over private Double fields.
' LineSegment and line2 add behaviour: compute_vector derives a direction vector and length from
' the endpoints, the rotate and scale methods change only that vector, and set_x2y2 or move
' rebuild the end point from start plus vector. vector_ stays Nothing until compute_vector runs or
' Vector is assigned, so that call has to come first.
Imports System.Array
Imports System.Drawing.Drawing2D
Imports MGCPCB
Imports Shapester.Globals
Imports Shapester.MathFunctions
Imports System.Math
Imports System.Threading.Thread
Imports Vbcmp = Microsoft.VisualBasic.CompareMethod
Imports Vbstr = Microsoft.VisualBasic.Strings
Imports Shapester.File_IO
Imports Shapester.mod_public_enums
Imports Shapester.SimpleStuff


Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delegate types that take a single Integer or String argument; the shown code only declares
    ''' them and never creates or invokes them.
    ''' </summary>
    Public Delegate Sub set_pb_max_value(ByVal max As Integer)
    Public Delegate Sub set_pb_value(ByVal value As Integer)
    Public Delegate Sub set_status_string(ByVal str As String)

End Class

''' <summary>
''' Coordinates are given to the constructor, but every property also has a public setter, so
''' instances can still be changed afterwards.
''' </summary>
Public Class Point3D

#Region "Properties, Variables, Enums"

    Private x_val As Double
    Public Property X() As Double
        Get
            Return x_val
        End Get
        Set(ByVal Value As Double)
            x_val = Value
        End Set
    End Property

    Private y_val As Double
    Public Property Y() As Double
        Get
            Return y_val
        End Get
        Set(ByVal Value As Double)
            y_val = Value
        End Set
    End Property

    Private z_val As Double
    Public Property Z() As Double
        Get
            Return z_val
        End Get
        Set(ByVal Value As Double)
            z_val = Value
        End Set
    End Property
#End Region

#Region "Constructor"
    Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        x_val = x
        y_val = y
        z_val = z
    End Sub
#End Region

End Class

''' <summary>
''' The parameterless constructor leaves X, Y and Z at 0.0 until the caller assigns them.
''' </summary>
Public Class MutablePoint3D

#Region "Properties, Variables, Enums"

    Private x_val As Double
    Public Property X() As Double
        Get
            Return x_val
        End Get
        Set(ByVal Value As Double)
            x_val = Value
        End Set
    End Property

    Private y_val As Double
    Public Property Y() As Double
        Get
            Return y_val
        End Get
        Set(ByVal Value As Double)
            y_val = Value
        End Set
    End Property

    Private z_val As Double
    Public Property Z() As Double
        Get
            Return z_val
        End Get
        Set(ByVal Value As Double)
            z_val = Value
        End Set
    End Property

#End Region

#Region "Constructor"
    Sub New()

    End Sub
#End Region

End Class


''' <summary>
''' Like MutablePoint3D without Z; both coordinates start at 0.0.
''' </summary>
Public Class MutablePoint2D

#Region "Properties, Variables, Enums"

    Private x_val As Double
    Public Property X() As Double
        Get
            Return x_val
        End Get
        Set(ByVal Value As Double)
            x_val = Value
        End Set
    End Property

    Private y_val As Double
    Public Property Y() As Double
        Get
            Return y_val
        End Get
        Set(ByVal Value As Double)
            y_val = Value
        End Set
    End Property

#End Region

#Region "Constructor"

    Sub New()

    End Sub

#End Region

End Class

''' <summary>
''' Center, radius and end points are stored independently. Nothing checks that the start and end
''' points lie at Radius from the center, and no sweep direction is kept.
''' </summary>
Public Class Arc

#Region "Properties, Variables, Enums"

    Private cx_ As Double
    Private cy_ As Double
    Private r_ As Double
    Private x1_ As Double
    Private y1_ As Double
    Private x2_ As Double
    Private y2_ As Double


    Public Property CenterX() As Double
        Get
            Return cx_
        End Get
        Set(ByVal Value As Double)
            cx_ = Value
        End Set
    End Property

    Public Property CenterY() As Double
        Get
            Return cy_
        End Get
        Set(ByVal Value As Double)
            cy_ = Value
        End Set
    End Property

    Public Property Radius() As Double
        Get
            Return r_
        End Get
        Set(ByVal Value As Double)
            r_ = Value
        End Set
    End Property

    Public Property StartX() As Double
        Get
            Return x1_
        End Get
        Set(ByVal Value As Double)
            x1_ = Value
        End Set
    End Property

    Public Property StartY() As Double
        Get
            Return y1_
        End Get
        Set(ByVal Value As Double)
            y1_ = Value
        End Set
    End Property

    Public Property EndX() As Double
        Get
            Return x2_
        End Get
        Set(ByVal Value As Double)
            x2_ = Value
        End Set
    End Property

    Public Property EndY() As Double
        Get
            Return y2_
        End Get
        Set(ByVal Value As Double)
            y2_ = Value
        End Set
    End Property


#End Region

#Region "Constructor"

    Sub New()

    End Sub

#End Region

End Class

Public Class LineSegment

#Region "Properties, Variables, Enums"

    Private x1_ As Double
    Private y1_ As Double
    Private x2_ As Double
    Private y2_ As Double
    ''' <summary>
    ''' vector2 is a class, so the Vector getter hands out this same object, and edits made through
    ''' it change this segment's vector.
    ''' </summary>
    Private vector_ As vector2
    ''' <summary>
    ''' Only compute_vector or the length setter write this value. Scaling, rotating, move and
    ''' set_x2y2 leave it unchanged.
    ''' </summary>
    Private len_ As Double



    Public Property StartX() As Double
        Get
            Return x1_
        End Get
        Set(ByVal Value As Double)
            x1_ = Value
        End Set
    End Property

    Public Property StartY() As Double
        Get
            Return y1_
        End Get
        Set(ByVal Value As Double)
            y1_ = Value
        End Set
    End Property

    Public Property EndX() As Double
        Get
            Return x2_
        End Get
        Set(ByVal Value As Double)
            x2_ = Value
        End Set
    End Property

    Public Property EndY() As Double
        Get
            Return y2_
        End Get
        Set(ByVal Value As Double)
            y2_ = Value
        End Set
    End Property

    Public Property Vector() As vector2
        Get
            Return vector_
        End Get
        Set(ByVal Value As vector2)
            vector_ = Value
        End Set
    End Property

    Public Property length() As Double
        Get
            Return len_
        End Get
        Set(ByVal Value As Double)
            len_ = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Rebuilds the vector from the current endpoints, for example start (1,2) and end (4,6) give
    ''' vector (3,4) and length 5. A new vector2 is created on each call, so a reference obtained
    ''' earlier from Vector stops tracking the segment.
    ''' </summary>
    Public Sub compute_vector()
        Dim v As New vector2
        v.X = EndX - StartX
        v.Y = EndY - StartY
        vector_ = v

        len_ = Sqrt(v.X ^ 2 + v.Y ^ 2)
    End Sub

    ''' <summary>
    ''' Overwrites the end point with start plus vector and throws if vector_ is still Nothing. For
    ''' start (1,2) and vector (6,8) the end becomes (7,10).
    ''' </summary>
    Public Sub set_x2y2()
        x2_ = x1_ + vector_.X
        y2_ = y1_ + vector_.Y
    End Sub

    ''' <summary>
    ''' Scales the vector in place, for example s = 2 turns (3,4) into (6,8). The end point and
    ''' length keep their old values until set_x2y2 or compute_vector is called.
    ''' </summary>
    Public Sub scale_vector(ByVal s As Double)
        vector_.X = vector_.X * s
        vector_.Y = vector_.Y * s
    End Sub

    ''' <summary>
    ''' Maps (x,y) to (-y,x), so (3,4) becomes (-4,3). temp keeps the old X because X is overwritten
    ''' before Y is set. In this class the end point is not updated.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim temp As Double
        temp = vector_.X
        vector_.X = -vector_.Y
        vector_.Y = temp
    End Sub

    ''' <summary>
    ''' Maps (x,y) to (-x,-y), so (3,4) becomes (-3,-4). The end point is not updated.
    ''' </summary>
    Public Sub rotate_vector_180()
        vector_.X = -vector_.X
        vector_.Y = -vector_.Y
    End Sub

    ''' <summary>
    ''' Maps (x,y) to (y,-x), so (3,4) becomes (4,-3). The end point is not updated.
    ''' </summary>
    Public Sub rotate_vector_270()
        Dim temp As Double
        temp = vector_.X
        vector_.X = vector_.Y
        vector_.Y = -temp
    End Sub

    ''' <summary>
    ''' x and y are untyped, so they arrive as Object and are converted to Double on assignment. The
    ''' segment keeps its vector while moving: with vector (3,4), move(10,0) puts the end at (13,4).
    ''' </summary>
    Public Sub move(ByVal x, ByVal y)
        x1_ = x
        y1_ = y
        set_x2y2()
    End Sub

    ''' <summary>
    ''' Stores only the endpoints. Call compute_vector before any method that reads vector_.
    ''' </summary>
    Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        x1_ = x1
        y1_ = y1
        x2_ = x2
        y2_ = y2
    End Sub

    ''' <summary>
    ''' Debug.Print is conditional on the DEBUG symbol, so this output appears only in debug builds.
    ''' </summary>
    Sub print_coordinates()
        Debug.Print(vbNewLine)
        Debug.Print("x1: " & StartX & vbTab & "y1: " & StartY)
        Debug.Print("x2: " & EndX & vbTab & "y2: " & EndY)
    End Sub

#End Region

End Class


''' <summary>
''' Same fields and methods as LineSegment, except that its rotations call set_x2y2 so the end point
''' follows the vector. It also adds rotate_vector for arbitrary angles.
''' </summary>
Public Class line2

#Region "Properties, Variables, Enums"

    Private x1_ As Double
    Private y1_ As Double
    Private x2_ As Double
    Private y2_ As Double
    Private vector_ As vector2
    Private len_ As Double


    Public Property StartX() As Double
        Get
            Return x1_
        End Get
        Set(ByVal Value As Double)
            x1_ = Value
        End Set
    End Property

    Public Property StartY() As Double
        Get
            Return y1_
        End Get
        Set(ByVal Value As Double)
            y1_ = Value
        End Set
    End Property

    Public Property EndX() As Double
        Get
            Return x2_
        End Get
        Set(ByVal Value As Double)
            x2_ = Value
        End Set
    End Property

    Public Property EndY() As Double
        Get
            Return y2_
        End Get
        Set(ByVal Value As Double)
            y2_ = Value
        End Set
    End Property

    Public Property Vector() As vector2
        Get
            Return vector_
        End Get
        Set(ByVal Value As vector2)
            vector_ = Value
        End Set
    End Property

    Public Property length() As Double
        Get
            Return len_
        End Get
        Set(ByVal Value As Double)
            len_ = Value
        End Set
    End Property

#End Region

#Region "Methods"
    Public Sub compute_vector()
        Dim v As New vector2
        v.X = EndX - StartX
        v.Y = EndY - StartY
        vector_ = v

        len_ = Sqrt(v.X ^ 2 + v.Y ^ 2)
    End Sub

    Public Sub set_x2y2()
        x2_ = x1_ + vector_.X
        y2_ = y1_ + vector_.Y
    End Sub

    Public Sub scale_vector(ByVal s As Double)
        vector_.X = vector_.X * s
        vector_.Y = vector_.Y * s
    End Sub

    ''' <summary>
    ''' With start (0,0) and vector (3,4), the end moves to (-4,3). The start point stays fixed as
    ''' the pivot, and length stays valid because a quarter turn keeps the magnitude.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim temp As Double
        temp = vector_.X
        vector_.X = -vector_.Y
        vector_.Y = temp
        set_x2y2()
    End Sub

    Public Sub rotate_vector_180()
        vector_.X = -vector_.X
        vector_.Y = -vector_.Y
        ' The end point is reflected through the start, so start (1,1) with vector (2,0) gives end
        ' (-1,1).
        set_x2y2()
    End Sub

    Public Sub rotate_vector_270()
        Dim temp As Double
        temp = vector_.X
        vector_.X = vector_.Y
        vector_.Y = -temp
        ' With start (0,0) and vector (3,4), the end moves to (4,-3).
        set_x2y2()
    End Sub

    Public Sub move(ByVal x, ByVal y)
        x1_ = x
        y1_ = y
        set_x2y2()
    End Sub

    Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        x1_ = x1
        y1_ = y1
        x2_ = x2
        y2_ = y2
    End Sub

    Sub print_coordinates()
        Debug.Print(vbNewLine)
        Debug.Print("x1: " & StartX & vbTab & "y1: " & StartY)
        Debug.Print("x2: " & EndX & vbTab & "y2: " & EndY)
    End Sub

    ''' <summary>
    ''' Works from the endpoints rather than vector_, so it does not need compute_vector beforehand.
    ''' The end offset from start is passed to get_rotated_coordinate, and elements 0 and 1 of the
    ''' result are added back to the start as the new end's X and Y. compute_vector then refreshes
    ''' both vector and length.
    ''' </summary>
    Sub rotate_vector(ByVal a As Double)
        Dim oldx, oldy, newx, newy As Double
        Dim rc As Double()
        oldx = EndX - StartX
        oldy = EndY - StartY
        rc = get_rotated_coordinate(oldx, oldy, a)
        newx = rc(0) + StartX
        newy = rc(1) + StartY
        EndX = newx
        EndY = newy
        compute_vector()
    End Sub

#End Region


End Class

''' <summary>
''' A class, not a structure, so assigning a vector2 shares the instance instead of copying it.
''' </summary>
Public Class vector2

#Region "Properties, Variables, Enums"

    Private _x As Double
    Private _y As Double

    Public Property X() As Double
        Get
            Return _x
        End Get
        Set(ByVal Value As Double)
            _x = Value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return _y
        End Get
        Set(ByVal Value As Double)
            _y = Value
        End Set
    End Property

#End Region

#Region "Constructor"


    Sub New()

    End Sub

#End Region

End Class

''' <summary>
''' Pairs a point with a free-form status string. Both stay Nothing until assigned, and the shown
''' code sets neither.
''' </summary>
Public Class line_intersection

#Region "Properties, Variables, Enums"

    Private _pt As MutablePoint2D
    Private _status As String


    Public Property Point() As MutablePoint2D
        Get
            Return _pt
        End Get
        Set(ByVal Value As MutablePoint2D)
            _pt = Value
        End Set
    End Property

    Public Property status() As String
        Get
            Return _status
        End Get
        Set(ByVal Value As String)
            _status = Value
        End Set
    End Property

#End Region

#Region "Methods"

#End Region

#Region "Constructor"
    Sub New()

    End Sub
#End Region
End Class


''' <summary>
''' No constructor creates the lists, so both are Nothing until assigned. Nothing keeps the pin list
''' and the id list the same length or in the same order.
''' </summary>
Public Class pin_group

#Region "Properties, Variables, Enums"

    Private _pin_list As List(Of MGCPCB.Pin)
    Private _pin_id_list As List(Of Long)


    Public Property pin_list() As List(Of MGCPCB.Pin)
        Get
            Return _pin_list
        End Get
        Set(ByVal Value As List(Of MGCPCB.Pin))
            _pin_list = Value
        End Set
    End Property

    Public Property pin_id_list() As List(Of Long)
        Get
            Return _pin_id_list
        End Get
        Set(ByVal Value As List(Of Long))
            _pin_id_list = Value
        End Set
    End Property


#End Region

End Class

''' <summary>
''' ptary has no declared type, so it is Object, and plist holds untyped items; callers must cast
''' what they read back.
''' </summary>
Public Class fill_shape

#Region "Properties, Variables, Enums"

    Public Property name As String
    Public Property ptary
    Public Property plist As List(Of Object)

#End Region

End Class
