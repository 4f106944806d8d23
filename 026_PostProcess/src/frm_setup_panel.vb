' Declares the designer half of a setup form: disposal of its designer component container, its
' WithEvents picture box, panel and combo box controls, and public and private fields for mouse,
' zoom and drag state.
Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container stays Nothing when the designer created no components, so this check
            ' skips disposing it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the form's own window resources
        ' are released on every path.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles clauses receive this control's events.
    ''' </summary>
    Friend WithEvents cbo_output_data_units As ComboBox
    Friend WithEvents pbox As PictureBox
    Friend WithEvents zpb As PictureBox
    Friend WithEvents pnl_panel_view As Panel

    Public mouse_1 As System.Drawing.PointF
    Public mouse_2 As System.Drawing.PointF
    Public last_xfrm As System.Drawing.PointF
    Public mouse_down As Boolean
    Public can_change_f As Boolean
    Public output_data_units As Integer

    Private _ImageBounds As Rectangle, _ZoomFactor As Double
    Private _Image As Image, _startDrag As Point, _zpb_loc As Point, _dragging As Boolean
    Private _imageInitialized As Boolean, _ZoomMode As ZoomType
    Private _previousZoomfactor As Double, _MouseWheelDivisor As Integer
    Private _MinimumImageWidth As Integer, _MinimumImageHeight As Integer
    Private _MaximumZoomFactor As Double
    Private _EnableMouseWheelZooming As Boolean, _EnableMouseWheelDragging As Boolean

    Private _r As Rectangle

End Class
