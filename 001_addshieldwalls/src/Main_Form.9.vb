Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connects to the licensed design, lists its nets and user layers and lets PollTimer fill the
    ''' pickers.
    ''' </summary>
    Private Sub Main_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MGCPCB_Connect()
        If Not pcb_running Then Exit Sub
        nets_list = New List(Of String)
        For Each n As Net In doc.Nets(EPcbSelectionType.epcbSelectAll, False, "*")
            nets_list.Add(n.Name)
        Next
        uls_list = New List(Of String)
        For Each ul As UserLayer In doc.UserLayers
            uls_list.Add(ul.Name)
        Next
        nets_load_complete = True
        PollTimer.Enabled = True
    End Sub

    Private Sub cmd_quit_Click(sender As Object, e As EventArgs) Handles cmd_quit.Click
        Me.Close()
    End Sub

    Private Sub chk_topmost_CheckedChanged(sender As Object, e As EventArgs) Handles chk_topmost.CheckedChanged
        If chk_topmost.Checked Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    Public Sub set_shield_mode()
        shield_mode = If(rb_shields_go_through.Checked, 1, 0)
    End Sub

    Public Sub set_shield_side_mode()
        shield_side = If(rb_bottom_shield.Checked, 1, 0)
    End Sub

    Public Sub test_draw_sharp_corner()
        test_line_line_intersection()
    End Sub

    ''' <summary>
    ''' Merges the shapes on the RF walls output user layer (each with its cutouts) and redraws them
    ''' as one set of wall shapes.
    ''' </summary>
    Public Sub combine_shapes()
        mskeng = CreateObject("MGCPCBEngines.MaskEngine")
        mskeng.CurrentUnit = doc.CurrentUnit
        Dim walls As Mask = mskeng.Masks.Add
        For Each gfx As UserLayerGfx In doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, rf_walls_output_userlayer, True)
            Dim one As Mask = mskeng.Masks.Add
            Dim pts As Object = gfx.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
            If gfx.Geometry.IsClosed Then
                one.Shapes.AddByPointsArray(UBound(pts, 2) + 1, pts, True, EMaskEngineUnit.emeUnitCurrent)
            Else
                one.Shapes.AddByPath(UBound(pts, 2) + 1, pts, gfx.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent), True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            End If
            For Each cut As Geometry In gfx.Geometry.Cutouts
                pts = cut.PointsArray(EPcbUnit.epcbUnitCurrent)
                one.Shapes.AddByPointsArray(UBound(pts, 2) + 1, pts, False, EMaskEngineUnit.emeUnitCurrent)
            Next
            walls.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, one)
        Next
        draw_actual_walls(walls)
        mskeng = Nothing
        lbl_status.Text = "Done combining shapes."
    End Sub

    ''' <summary>
    ''' Cuts a gap gate_opening wide into each selected user-layer line wherever a selected circle
    ''' (a gate centre) lies on it; the pieces either side stay on the line's layer.
    ''' </summary>
    Public Sub remove_gates()
        Dim lines As New List(Of UserLayerGfx)
        Dim centres As New List(Of Object)
        For Each gfx As UserLayerGfx In doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)
            If gfx.Geometry.IsCircle Then
                centres.Add(gfx.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent))
            ElseIf Not gfx.Geometry.IsClosed Then
                lines.Add(gfx)
            End If
        Next
        If centres.Count = 0 Or lines.Count = 0 Then
            lbl_status.Text = "Select the wall lines and the gate circles first."
            Exit Sub
        End If
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = False Then Exit Sub
        For Each gfx As UserLayerGfx In lines
            Dim pts As Object = gfx.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
            Dim last As Integer = UBound(pts, 2)
            ' Distance along the line of each vertex, and of each gate centre lying on it.
            Dim dist(last) As Double
            For i As Integer = 1 To last
                dist(i) = dist(i - 1) + Math.Sqrt((pts(0, i) - pts(0, i - 1)) ^ 2 + (pts(1, i) - pts(1, i - 1)) ^ 2)
            Next
            Dim gaps As New List(Of Double)
            For Each c As Object In centres
                For i As Integer = 1 To last
                    Dim seg As Double = dist(i) - dist(i - 1)
                    If seg = 0 Then Continue For
                    Dim t As Double = ((c(0, 1) - pts(0, i - 1)) * (pts(0, i) - pts(0, i - 1)) + (c(1, 1) - pts(1, i - 1)) * (pts(1, i) - pts(1, i - 1))) / seg ^ 2
                    t = Math.Max(0, Math.Min(1, t))
                    Dim px As Double = pts(0, i - 1) + t * (pts(0, i) - pts(0, i - 1)), py As Double = pts(1, i - 1) + t * (pts(1, i) - pts(1, i - 1))
                    If Math.Sqrt((px - c(0, 1)) ^ 2 + (py - c(1, 1)) ^ 2) <= Math.Abs(CDbl(c(2, 1))) Then
                        gaps.Add(dist(i - 1) + t * seg)
                        Exit For
                    End If
                Next
            Next
            If gaps.Count = 0 Then Continue For
            gaps.Sort()
            ' The kept stretches lie between the gaps.
            Dim starts As New List(Of Double) From {0}
            Dim ends As New List(Of Double)
            For Each g As Double In gaps
                ends.Add(g - gate_opening / 2)
                starts.Add(g + gate_opening / 2)
            Next
            ends.Add(dist(last))
            Dim layer As UserLayer = gfx.UserLayer
            Dim width As Double = gfx.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent)
            gfx.Delete()
            For k As Integer = 0 To starts.Count - 1
                If ends(k) <= starts(k) Then Continue For
                Dim piece As New List(Of Double())
                piece.Add(point_along(pts, dist, starts(k)))
                For i As Integer = 1 To last - 1
                    If dist(i) > starts(k) And dist(i) < ends(k) Then piece.Add({pts(0, i), pts(1, i)})
                Next
                piece.Add(point_along(pts, dist, ends(k)))
                Dim piece_pts(2, piece.Count - 1) As Double
                For i As Integer = 0 To piece.Count - 1
                    piece_pts(0, i) = piece(i)(0)
                    piece_pts(1, i) = piece(i)(1)
                Next
                doc.PutUserLayerGfx(layer, width, piece.Count, piece_pts, False, Nothing, EPcbUnit.epcbUnitCurrent)
            Next
        Next
        doc.TransactionEnd(True)
        lbl_status.Text = "Done removing gates."
    End Sub

    Private Shared Function point_along(ByVal pts As Object, ByVal dist() As Double, ByVal d As Double) As Double()
        For i As Integer = 1 To UBound(dist)
            If d <= dist(i) OrElse i = UBound(dist) Then
                Dim t As Double = If(dist(i) = dist(i - 1), 0, (d - dist(i - 1)) / (dist(i) - dist(i - 1)))
                Return {pts(0, i - 1) + t * (pts(0, i) - pts(0, i - 1)), pts(1, i - 1) + t * (pts(1, i) - pts(1, i - 1))}
            End If
        Next
        Return {pts(0, 0), pts(1, 0)}
    End Function

    ''' <summary>
    ''' The saved board outline file: board_outline.txt in the design's folder, one point (X, Y, R)
    ''' a line.
    ''' </summary>
    Private Function board_outline_file() As String
        Return IO.Path.Combine(doc.Path, "board_outline.txt")
    End Function

    Public Sub save_board_outline()
        Dim pts As Object = doc.BoardOutline.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Dim lines As New List(Of String)
        For i As Integer = 0 To UBound(pts, 2)
            lines.Add(pts(0, i) & vbTab & pts(1, i) & vbTab & pts(2, i))
        Next
        IO.File.WriteAllLines(board_outline_file(), lines)
        lbl_status.Text = "Board outline saved to " & board_outline_file()
    End Sub

    Public Sub restore_board_outline()
        If Not IO.File.Exists(board_outline_file()) Then
            MsgBox("There is no saved board outline file " & board_outline_file())
            Exit Sub
        End If
        Dim lines As String() = IO.File.ReadAllLines(board_outline_file())
        Dim pts(2, lines.Length - 1) As Double
        For i As Integer = 0 To lines.Length - 1
            Dim v As String() = lines(i).Split(vbTab)
            pts(0, i) = CDbl(v(0))
            pts(1, i) = CDbl(v(1))
            pts(2, i) = CDbl(v(2))
        Next
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            doc.PutBoardOutline(lines.Length, pts, 0, EPcbUnit.epcbUnitCurrent)
            doc.TransactionEnd(True)
        End If
        lbl_status.Text = "Board outline restored."
    End Sub
End Class
