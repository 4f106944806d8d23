' Keeps the form's option controls and a width override box in step with shared fields such as
' trace_width, taper_down, miter_corners, include_sm_pad and draw_shape, and most handlers then
' call apply_setting so the change takes effect at once. Below the form are small geometry and
' data classes. line2 and line each keep two endpoints plus a cached direction vector and length.
' set_vector derives the vector from the endpoints, and set_x2y2 derives the end point from the
' start plus the vector, so vector_ must be set through set_vector or vect before any vector
' method runs.
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports System.Math
Imports System.Text

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private WithEvents chk_draw_on_2nd_click As CheckBox
    Private WithEvents chk_keep_on_top As CheckBox
    Private WithEvents chk_taper_down As CheckBox
    Private WithEvents chk_miter_corners As CheckBox

    Public Delegate Sub set_extension_value(ByVal str As String)
    Public Delegate Sub set_bend_radius_value(ByVal str As String)
    Public Delegate Sub set_base_extension_value(ByVal str As String)

    Private Sub txt_width_override_TextChanged(sender As Object, e As EventArgs) Handles txt_width_override.TextChanged
        ' An empty box or a lone decimal point returns before anything is applied, so a partial
        ' entry such as ".5" being typed is not cleared halfway through.
        If txt_width_override.Text = "" OrElse txt_width_override.Text = "." Then
            Exit Sub
        End If

        ' Non-numeric text puts back the last good width and clears the box; clearing raises
        ' TextChanged again, and that call stops at the empty check above. Example: "0.2" stores
        ' 0.2 in both fields, then "0.2a" restores 0.2 and empties the box.
        If Not IsNumeric(txt_width_override.Text) Then
            trace_width = trace_width_old
            txt_width_override.Text = ""
        Else
            trace_width = CDbl(txt_width_override.Text)
            trace_width_old = trace_width
        End If
        ' This also runs after a rejected entry, so the restored width is reapplied.
        apply_setting()
    End Sub

    Private Sub Cmd_compute_radius_Click(sender As Object, e As EventArgs) Handles cmd_compute_radius.Click
        compute_radius()
    End Sub

    Private Sub Txt_base_extension_TextChanged(sender As Object, e As EventArgs) Handles txt_base_extension.TextChanged
    End Sub

    ''' <summary>
    ''' draw_shape simply mirrors the checkbox state.
    ''' </summary>
    Private Sub Chk_draw_on_2nd_click_CheckedChanged(sender As Object, e As EventArgs) Handles chk_draw_on_2nd_click.CheckedChanged
        If chk_draw_on_2nd_click.Checked Then
            draw_shape = True
            Exit Sub
        End If

        draw_shape = False
    End Sub

    Private Sub Rb_end_condition_square_CheckedChanged(sender As Object, e As EventArgs)
        evaluate_end_cap()
    End Sub

    Private Sub cmd_test_Click(sender As Object, e As EventArgs) Handles cmd_test.Click
    End Sub

    Private Sub chk_add_end_cap_CheckedChanged(sender As Object, e As EventArgs) Handles chk_add_end_cap.CheckedChanged
        evaluate_end_cap()
    End Sub

    Private Sub cmd_exit_Click(sender As Object, e As EventArgs) Handles cmd_exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Dropping these three references on close releases the form's hold on the automation objects.
    ''' </summary>
    Private Sub Main_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        mskeng = Nothing
        doc = Nothing
        app = Nothing
    End Sub

    ''' <summary>
    ''' TopMost follows the checkbox, keeping the window above others only while checked.
    ''' </summary>
    Private Sub chk_keep_on_top_CheckedChanged(sender As Object, e As EventArgs) Handles chk_keep_on_top.CheckedChanged
        If chk_keep_on_top.Checked Then
            Me.TopMost = True
            Exit Sub
        End If

        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' The taper, miter and solder-mask pad handlers follow one pattern: copy the checkbox into its
    ''' shared flag, then call apply_setting in both branches.
    ''' </summary>
    Private Sub chk_taper_down_CheckedChanged(sender As Object, e As EventArgs) Handles chk_taper_down.CheckedChanged
        If chk_taper_down.Checked Then
            taper_down = True
            apply_setting()
            Exit Sub
        End If

        taper_down = False
        apply_setting()
    End Sub

    Private Sub chk_miter_corners_CheckedChanged(sender As Object, e As EventArgs) Handles chk_miter_corners.CheckedChanged
        If chk_miter_corners.Checked Then
            miter_corners = True
            apply_setting()
            Exit Sub
        End If

        miter_corners = False
        apply_setting()
    End Sub

    Private Sub chk_use_sm_pad_CheckedChanged(sender As Object, e As EventArgs) Handles chk_use_sm_pad.CheckedChanged
        If chk_use_sm_pad.Checked Then
            include_sm_pad = True
            apply_setting()
            Exit Sub
        End If

        include_sm_pad = False
        apply_setting()
    End Sub
End Class

''' <summary>
''' A point with explicit backing fields. Declaring a parameterised constructor removes the default
''' one, so coordinates must be given on creation.
''' </summary>
Public Class d_pt
    Private x_ As Double
    Private y_ As Double
    Public Property x As Double
        Get
            Return x_
        End Get
        Set(value As Double)
            x_ = value
        End Set
    End Property
    Public Property y As Double
        Get
            Return y_
        End Get
        Set(value As Double)
            y_ = value
        End Set
    End Property
    Public Sub New(ByVal x As Double, ByVal y As Double)
        x_ = x
        y_ = y
    End Sub

End Class

''' <summary>
''' A point with auto-properties and a parameterless constructor, used here as the intersection
''' point type.
''' </summary>
Public Class pt2
    Public Property x As Double
    Public Property y As Double

End Class

''' <summary>
''' A segment whose end point can be driven by its vector. Each quarter-turn rotation here also
''' recomputes x2 and y2.
''' </summary>
Public Class line2
    Private x1_ As Double
    Private y1_ As Double
    Private x2_ As Double
    Private y2_ As Double
    ''' <summary>
    ''' Stays Nothing until set_vector runs or vect is assigned; the constructor does not create it.
    ''' </summary>
    Private vector_ As vector2
    Private len_ As Double
    Public Property x1 As Double
        Get
            Return x1_
        End Get
        Set
            x1_ = Value
        End Set
    End Property

    Public Property y1 As Double
        Get
            Return y1_
        End Get
        Set
            y1_ = Value
        End Set
    End Property

    Public Property x2 As Double
        Get
            Return x2_
        End Get
        Set
            x2_ = Value
        End Set
    End Property

    Public Property y2 As Double
        Get
            Return y2_
        End Get
        Set
            y2_ = Value
        End Set
    End Property

    Public Property vect As vector2
        Get
            Return vector_
        End Get
        Set(value As vector2)
            vector_ = value
        End Set
    End Property

    Public Property length As Double
        Get
            Return len_
        End Get
        Set(value As Double)
            len_ = value
        End Set
    End Property
    ''' <summary>
    ''' Example: (1,2) to (4,6) gives vector (3,4) and length Sqrt(9+16) = 5.
    ''' </summary>
    Public Sub set_vector()
        Dim v As New vector2
        v.x = x2 - x1
        v.y = y2 - y1
        vector_ = v
        len_ = Sqrt(v.x ^ 2 + v.y ^ 2)
    End Sub
    ''' <summary>
    ''' Moves the end point to start plus vector. len_ is left unchanged, so after scale_vector the
    ''' length no longer matches until set_vector runs again.
    ''' </summary>
    Public Sub set_x2y2()
        Dim x, y As Double
        x = x1_ + vector_.x
        x2_ = x
        y = y1_ + vector_.y
        y2_ = y
    End Sub

    ''' <summary>
    ''' Scales only the vector; neither endpoint moves until set_x2y2 or move is called.
    ''' </summary>
    Public Sub scale_vector(s As Double)
        vector_.x = vector_.x * s
        vector_.y = vector_.y * s
    End Sub

    ''' <summary>
    ''' Maps (x,y) to (-y,x), for example (3,4) to (-4,3), which is a counterclockwise quarter turn
    ''' with the y axis pointing up. The end point is then rebuilt from the start.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim z As Double
        z = vector_.x
        vector_.x = -vector_.y
        vector_.y = z
        set_x2y2()

    End Sub

    ''' <summary>
    ''' Negating both components reverses the direction, so the segment flips about its start point.
    ''' </summary>
    Public Sub rotate_vector_180()
        vector_.x = -vector_.x
        vector_.y = -vector_.y
        set_x2y2()

    End Sub

    ''' <summary>
    ''' Maps (x,y) to (y,-x), for example (3,4) to (4,-3).
    ''' </summary>
    Public Sub rotate_vector_270()
        Dim z As Double
        z = vector_.x
        vector_.x = vector_.y
        vector_.y = -z
        set_x2y2()

    End Sub

    ''' <summary>
    ''' The untyped arguments go through CDbl. Keeping the vector and rebuilding x2,y2 translates
    ''' the whole segment without changing its direction.
    ''' </summary>
    Public Sub move(x, y)
        x1_ = CDbl(x)
        y1_ = CDbl(y)
        set_x2y2()

    End Sub

    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        x1_ = x1
        y1_ = y1
        x2_ = x2
        y2_ = y2
    End Sub

    Public Sub print_coordinates()
        Debug.Print(vbCrLf)
        Debug.Print("x1: " & x1 & vbTab & "y1: " & y1)
        Debug.Print("x2: " & x2 & vbTab & "y2: " & y2)
    End Sub


    ''' <summary>
    ''' Works from the current endpoints rather than vector_. It hands the start-relative offset to
    ''' get_rotated_coordinate, takes back a two-element result, adds the start point again, and
    ''' then calls set_vector so the vector and length match the new end.
    ''' </summary>
    Public Sub rotate_vector(a As Double)
        Dim res(1) As Double
        Dim new_x, new_y As Double
        Dim unrotated_vector_x, unrotated_vector_y As Double

        unrotated_vector_x = x2 - x1
        unrotated_vector_y = y2 - y1

        res = get_rotated_coordinate(unrotated_vector_x, unrotated_vector_y, a)
        new_x = res(0) + x1
        new_y = res(1) + y1

        x2 = new_x
        y2 = new_y
        set_vector()

    End Sub

End Class

Public Class vector2
    Public Property x As Double
    Public Property y As Double

End Class

''' <summary>
''' Same as line2, except the quarter-turn rotations change only vector_. The end point moves only
''' once set_x2y2 or move is called.
''' </summary>
Public Class line
    Private x1_ As Double
    Private y1_ As Double
    Private x2_ As Double
    Private y2_ As Double
    Private vector_ As vector2
    Private len_ As Double
    Public Property x1 As Double
        Get
            Return x1_
        End Get
        Set
            x1_ = Value
        End Set
    End Property

    Public Property y1 As Double
        Get
            Return y1_
        End Get
        Set
            y1_ = Value
        End Set
    End Property

    Public Property x2 As Double
        Get
            Return x2_
        End Get
        Set
            x2_ = Value
        End Set
    End Property

    Public Property y2 As Double
        Get
            Return y2_
        End Get
        Set
            y2_ = Value
        End Set
    End Property

    Public Property vect As vector2
        Get
            Return vector_
        End Get
        Set(value As vector2)
            vector_ = value
        End Set
    End Property

    Public Property length As Double
        Get
            Return len_
        End Get
        Set(value As Double)
            len_ = value
        End Set
    End Property
    Public Sub set_vector()
        Dim v As New vector2
        v.x = x2 - x1
        v.y = y2 - y1
        vector_ = v
        len_ = Sqrt(v.x ^ 2 + v.y ^ 2)
    End Sub
    Public Sub set_x2y2()
        Dim x, y As Double
        x = x1_ + vector_.x
        x2_ = x
        y = y1_ + vector_.y
        y2_ = y
    End Sub

    Public Sub scale_vector(s As Double)
        vector_.x = vector_.x * s
        vector_.y = vector_.y * s
    End Sub

    ''' <summary>
    ''' Unlike line2, x2 and y2 stay where they were after this call.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim z As Double
        z = vector_.x
        vector_.x = -vector_.y
        vector_.y = z

    End Sub

    Public Sub rotate_vector_180()
        vector_.x = -vector_.x
        vector_.y = -vector_.y

    End Sub

    Public Sub rotate_vector_270()
        Dim z As Double
        z = vector_.x
        vector_.x = vector_.y
        vector_.y = -z

    End Sub

    Public Sub move(x, y)
        x1_ = CDbl(x)
        y1_ = CDbl(y)
        set_x2y2()

    End Sub

    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        x1_ = x1
        y1_ = y1
        x2_ = x2
        y2_ = y2
    End Sub

    Public Sub print_coordinates()
        Debug.Print(vbCrLf)
        Debug.Print("x1: " & x1 & vbTab & "y1: " & y1)
        Debug.Print("x2: " & x2 & vbTab & "y2: " & y2)
    End Sub
End Class

''' <summary>
''' Pairs a result point with a text status describing the intersection outcome.
''' </summary>
Public Class line_intersection
    Public Property pt As pt2
    Public Property status As String

End Class

''' <summary>
''' Wraps a single board_layer in one object.
''' </summary>
Public Class board_layer_container
    Public Property bl As board_layer

End Class

''' <summary>
''' Collects everything kept for one board layer, from its type, thickness, colour and offsets to
''' its nets, DXF text and file names, and the shapes held on it.
''' </summary>
Public Class board_layer
    Public Property type As layer_type
    Public Property layer_number As Integer
    Public Property thickness As Double
    Public Property color As sw_color
    Public Property offset As Double
    Public Property flip_offset As Boolean
    Public Property flip_extrusion As Boolean
    Public Property start_condition As start_condition
    Public Property nets As MGCPCB.Nets
    Public Property dxfstr As StringBuilder
    Public Property dxf_file As String
    Public Property sw_part_file As String
    Public Property shapes As List(Of Object)
    Public Property name As String
    Public Property mask As Mask
End Class

''' <summary>
''' Stores a colour as separate r, g and b values, plus an array copy that is built on request.
''' </summary>
Public Class sw_color
    Private ary_() As Double
    Public Property r As Double
    Public Property g As Double
    Public Property b As Double
    ''' <summary>
    ''' The array is a snapshot. Later changes to r, g or b are not seen through ary until this runs
    ''' again, and ary is Nothing before the first call unless it is assigned.
    ''' </summary>
    Public Sub set_array()
        ' ReDim creates a new three-element array each time, so an array fetched earlier through
        ' ary keeps its old values.
        ReDim ary_(2)
        ary_(0) = r
        ary_(1) = g
        ary_(2) = b
    End Sub
    Public Property ary As Double()
        Get
            Return ary_
        End Get
        Set(value As Double())
            ary_ = value
        End Set
    End Property
End Class
