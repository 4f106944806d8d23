' Handles the setup-note combo boxes on the main form and runs a two-click leader placement on the
' active PCB view. Mouse moves draw a motion-graphics preview: an arrowhead at the first click, a
' fixed segment to an elbow, a floating segment to the cursor, and note text or leader graphics
' chosen by NoteCount. A left-button second click draws the same shapes on the named user layer
' inside a document transaction. AngleUnitCode holds the click state, and DefaultPointIndex tags
' the preview so each move can delete it. Shared fields (HeaderHeight, PageHeight, PageWidth)
' carry the elbow and angles from the move handler to the commit.
Imports Core

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the note text after a combo change and keeps the setup panel scrolled where it was.
    ''' </summary>
    Private Sub OnSetupNoteComboChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim current_combo_box As ComboBox = DirectCast(sender, ComboBox)
        Dim original_scroll_value As Integer = pnl_setup_notes.VerticalScroll.Value

        Dim checkbox_name As String
        Dim combobox_name As String
        ' The combo name must contain "_combo", or tokens(1) does not exist. For example,
        ' "cbGround_combo2" gives "cbGround" and "2", and the key becomes "Ground"; every "cb" in
        ' the first part is removed, not only a leading one.
        Dim tokens() As String = Split(current_combo_box.Name, "_combo")
        checkbox_name = tokens(0).Replace("cb", "")
        combobox_name = tokens(1)

        Dim current_note As NoteEntry = NotesByKey(checkbox_name)

        get_note_text_with_options()

        ' The scroll value is restored after get_note_text_with_options so the rebuild does not
        ' leave the panel at a different scroll position.
        pnl_setup_notes.VerticalScroll.Value = original_scroll_value
        pnl_setup_notes.PerformLayout()
    End Sub

    ''' <summary>
    ''' Runs exactly the same steps as OnSetupNoteComboChanged.
    ''' </summary>
    Private Sub OnSetupNoteComboChangedAlt(ByVal sender As Object, ByVal e As EventArgs)
        Dim current_combo_box As ComboBox = DirectCast(sender, ComboBox)
        Dim original_scroll_value As Integer = pnl_setup_notes.VerticalScroll.Value

        Dim checkbox_name As String
        Dim combobox_name As String
        Dim tokens() As String = Split(current_combo_box.Name, "_combo")
        checkbox_name = tokens(0).Replace("cb", "")
        combobox_name = tokens(1)

        Dim current_note As NoteEntry = NotesByKey(checkbox_name)

        get_note_text_with_options()

        pnl_setup_notes.VerticalScroll.Value = original_scroll_value
        pnl_setup_notes.PerformLayout()
    End Sub

    Public Sub load_database_info()
        Try
            ' The dictionary is cleared first, so repeated calls do not hit duplicate-key errors
            ' on Add.
            TextByKey.Clear()
            TextByKey.Add("{number_of_layers}", CStr(ActiveDocument.LayerCount))
            ' The impedance placeholder is added only when a key has been set.
            If ImpedanceKey <> "" Then
                TextByKey.Add("{idf_impedance}", ImpedanceKey)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Function ClearMotionGraphics()
        ' Deletes every preview shape drawn under the current tag, then marks the tag as unset
        ' with -1.
        ActiveDocument.ActiveView.MotionGfxDeleteByTag(DefaultPointIndex)
        DefaultPointIndex = -1
    End Function

    Public Function cmd_OnMouseMove(ByVal button As MGCPCB.EPcbMouseButton, ByVal flags As MGCPCB.EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) As Boolean

        ClearMotionGraphics()

        ' The cursor position is read from the view in current units; the x and y arguments are
        ' not used here.
        AnchorX = ActiveDocument.ActiveView.MousePositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        AnchorY = ActiveDocument.ActiveView.MousePositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        FooterHeight = AnchorY

        'set the angle
        PageHeight = get_angle(HeaderHeight, FooterHeight, BorderWidth, BorderHeight)
        ' PageHeight holds the absolute angle, in degrees, from the elbow left by the previous
        ' move to the origin. For example, with the elbow at (90,50) and the origin at (0,0),
        ' atan2(-50,-90) gives about -151, stored as 151.
        PageHeight = Math.Abs(PageHeight)

        'sub 90 degree correction
        Dim text_justification As String
        ' An angle over 90 means the origin lies left of the elbow, so the elbow goes
        ' LeaderLength*ScaleFactor left of the cursor and the text is left-justified. Otherwise
        ' the elbow goes to the right and the text is right-justified.
        If PageHeight > 90 Then
            HeaderHeight = AnchorX - LeaderLength * ScaleFactor
            text_justification = "Left"
        Else
            HeaderHeight = AnchorX + LeaderLength * ScaleFactor
            text_justification = "Right"
        End If

        ' PageWidth keeps the signed angle from the new elbow to the origin; DrawArrow uses it to
        ' point the arrowhead at the origin.
        PageWidth = get_angle(HeaderHeight, FooterHeight, BorderWidth, BorderHeight)


        ' The preview is drawn only after the first click has stored an origin.
        If AngleUnitCode = 1 Then
            'end of sub 90 degree correction
            DrawFixedEndLine(Nothing, BorderWidth, BorderHeight, HeaderHeight, FooterHeight)
            DrawFloatingLine(Nothing, HeaderHeight, FooterHeight, AnchorX, AnchorY)

            DrawArrow(Nothing, BorderWidth, BorderHeight, PageWidth)
            ' NoteCount 1 previews note text and 2 previews leader graphics; 0 and any other value
            ' add nothing.
            Select Case NoteCount
                Case 1
                    PutNoteText(Nothing, AnchorX, AnchorY, text_justification)
                Case 2
                    PutLeaderGraphics(Nothing, AnchorX, AnchorY, text_justification)
                Case 0
            End Select
            ActiveDocument.ActiveView.MotionGfxDrawAnyUndrawn()
        End If
    End Function

    Public Function cmd_OnMouseClk(ByVal button As MGCPCB.EPcbMouseButton, ByVal flags As MGCPCB.EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) As Boolean

        ' Two-state click cycle: state 0 stores the origin and takes a fresh motion-graphics tag,
        ' and state 1 stores the endpoint.
        If AngleUnitCode = 0 Then
            'first click saves origin points
            BorderWidth = x
            BorderHeight = y
            ClearMotionGraphics()
            DefaultPointIndex = ActiveDocument.ActiveView.MotionGfxGetTag
            AngleUnitCode = 1
        ElseIf AngleUnitCode = 1 Then
            'second click saves end points
            AnchorX = x
            AnchorY = y
            ' Only a left click commits; any other button just returns to state 0, so the next
            ' click starts a new origin.
            If button = MGCPCB.EPcbMouseButton.epcbMouseButtonLeft Then
                ClearMotionGraphics()
                draw_userlayer_leader()
                EditorGui.TerminateCommand()
            End If
            AngleUnitCode = 0
        End If

    End Function

    Public Sub draw_userlayer_leader()
        Dim objUserLayer As MGCPCB.UserLayer = Nothing
        objUserLayer = ActiveDocument.FindUserLayer(UserLayerName)
        Dim temp_text_string As String
        ' The same 90-degree threshold as the move handler, so the committed text justification
        ' matches the last preview.
        If PageHeight > 90 Then
            temp_text_string = "Left"
        Else
            temp_text_string = "Right"
        End If

        ' If no user layer has UserLayerName, nothing is drawn, but cmd is still released.
        If objUserLayer IsNot Nothing Then
            ' All shapes are drawn inside one transaction with DRC off. Any exception ends it with
            ' False instead of True.
            If ActiveDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                Try
                    DrawArrow(objUserLayer, BorderWidth, BorderHeight, PageWidth)

                    DrawFixedEndLine(objUserLayer, BorderWidth, BorderHeight, HeaderHeight, FooterHeight)
                    DrawFloatingLine(objUserLayer, HeaderHeight, FooterHeight, AnchorX, AnchorY)

                    Select Case NoteCount
                        Case 1
                            PutNoteText(objUserLayer, AnchorX, AnchorY, temp_text_string)
                        Case 2
                            PutLeaderGraphics(objUserLayer, AnchorX, AnchorY, temp_text_string)
                        Case 0
                    End Select

                    Dim success As Boolean = ActiveDocument.TransactionEnd(True)
                Catch ex As Exception
                    Dim success As Boolean = ActiveDocument.TransactionEnd(False)
                End Try
            End If
        End If
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' With no layer, this draws a preview line whose start stays static and whose end follows the
    ''' cursor. With a layer, it draws a permanent two-point line.
    ''' </summary>
    Public Sub DrawFixedEndLine(ByVal objUserLayer As MGCPCB.UserLayer, ByVal originX As Double, ByVal originY As Double, ByVal endX As Double, ByVal endY As Double)
        If objUserLayer Is Nothing Then
            'first line segment uses fixed end point
            ActiveDocument.ActiveView.MotionGfxPutLine(originX, originY, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, endX, endY, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, DefaultPointIndex, GfxWidth, Nothing, ActiveDocument.CurrentUnit)
        Else
            Dim LinePntsArr = GetLinePntsArray(originX, originY, endX, endY)
            ActiveDocument.PutUserLayerGfx(objUserLayer, GfxWidth, 2, LinePntsArr, False, Nothing, ActiveDocument.CurrentUnit)
        End If
    End Sub

    Public Sub DrawFloatingLine(ByVal objUserLayer As MGCPCB.UserLayer, ByVal originX As Double, ByVal originY As Double, ByVal endX As Double, ByVal endY As Double)
        If objUserLayer Is Nothing Then

            'floating line always moves with cursor
            EditorApp.Gui.StatusBarText("Origin: (X=" & HeaderHeight & ",Y=" & FooterHeight & ") Endpoint: (X=" & AnchorX & ",Y=" & AnchorY & ") Angle: (" & PageWidth, MGCPCB.EPcbStatusField.epcbStatusFieldPrompt)
            ' The status text reads the shared fields rather than the parameters, and PageWidth is
            ' the angle from the last move.
            ActiveDocument.ActiveView.MotionGfxPutLine(originX, originY, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, endX, endY, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, DefaultPointIndex, GfxWidth, Nothing, ActiveDocument.CurrentUnit)

        Else
            Dim LinePntsArr = GetLinePntsArray(originX, originY, endX, endY)
            Dim objUserLayerGfx As MGCPCB.UserLayerGfx = ActiveDocument.PutUserLayerGfx(objUserLayer, GfxWidth, 2, LinePntsArr, False, Nothing, ActiveDocument.CurrentUnit)
        End If
    End Sub

    ''' <summary>
    ''' Builds a closed triangle (first point repeated as last) with its tip at (0,0), pointing
    ''' along +x, then rotates it by angle degrees and moves it to (x,y).
    ''' </summary>
    Public Function DrawArrow(ByVal objUserLayer As MGCPCB.UserLayer, ByVal x As Double, ByVal y As Double, ByVal angle As Double)
        Dim arPnts(2, 3)
        Dim i As Integer
        Dim x1 As Double
        Dim y1 As Double
        ' The length comes from OriginX and the half-width from OriginY/2, both scaled. With
        ' OriginX=20, OriginY=10 and ScaleFactor=1, the points are (0,0), (-20,5), (-20,-5),
        ' (0,0).
        Dim ar_length As Double = OriginX * ScaleFactor
        Dim ar_height As Double = OriginY * ScaleFactor / 2
        arPnts(0, 0) = 0
        arPnts(1, 0) = 0
        arPnts(2, 0) = 0
        arPnts(0, 1) = ar_length * -1
        arPnts(1, 1) = ar_height
        arPnts(2, 1) = 0
        arPnts(0, 2) = ar_length * -1
        arPnts(1, 2) = ar_height * -1
        arPnts(2, 2) = 0
        arPnts(0, 3) = 0
        arPnts(1, 3) = 0
        arPnts(2, 3) = 0
        ' Rotation is skipped at 0 degrees, where it would change nothing. At 90 degrees, (-20,5)
        ' becomes (-5,-20).
        If angle <> 0 Then
            For i = 0 To UBound(arPnts, 2)
                x1 = arPnts(0, i)
                y1 = arPnts(1, i)
                arPnts(0, i) = get_rotated_x_coordinate(x1, y1, angle)
                arPnts(1, i) = get_rotated_y_coordinate(x1, y1, angle)
            Next i
        End If

        For i = 0 To UBound(arPnts, 2)
            arPnts(0, i) = arPnts(0, i) + x
            arPnts(1, i) = arPnts(1, i) + y
        Next i
        ' The preview uses NoMove points so the arrow stays fixed while the cursor moves. The
        ' layer version passes all four points.
        If objUserLayer Is Nothing Then
            ActiveDocument.ActiveView.MotionGfxPutPointsArray(arPnts, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointNoMove, DefaultPointIndex, GfxWidth, Nothing, ActiveDocument.CurrentUnit)
        Else
            Dim objUserLayerGfx As MGCPCB.UserLayerGfx = ActiveDocument.PutUserLayerGfx(objUserLayer, GfxWidth, 4, arPnts, True, Nothing, ActiveDocument.CurrentUnit)
        End If
    End Function

    Public Sub get_impedances()
        frm_impedances.Show()
    End Sub

    ''' <summary>
    ''' Base lengths are taken as mils and converted in place to the document unit: ×0.001 for
    ''' inches, ×0.0254 for mm, ×25.4 for µm. Mils and any other unit leave them unchanged. Each
    ''' call scales them again.
    ''' </summary>
    Public Function set_units()
        UnitCode = ActiveDocument.CurrentUnit
        Select Case ActiveDocument.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
            Case MGCPCB.EPcbUnit.epcbUnitInch
                PositionStep *= 0.001
                GfxWidth *= 0.001
                OriginX *= 0.001
                OriginY *= 0.001
                LeaderLength *= 0.001
                NudgeDistance *= 0.001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                PositionStep *= 0.0254
                GfxWidth *= 0.0254
                OriginX *= 0.0254
                OriginY *= 0.0254
                LeaderLength *= 0.0254
                NudgeDistance *= 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                PositionStep *= 25.4
                GfxWidth *= 25.4
                OriginX *= 25.4
                OriginY *= 25.4
                LeaderLength *= 25.4
                NudgeDistance *= 25.4
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Returns a 3×2 array with rows x, y, z and one column per point. For example, (1,2)-(3,4)
    ''' gives {{1,3},{2,4},{0,0}}.
    ''' </summary>
    Public Function GetLinePntsArray(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Dim arr(,) As Object = {{x1, Nothing}, {y1, Nothing}, {0, Nothing}}
        arr(0, 1) = x2
        arr(1, 1) = y2
        arr(2, 1) = 0

        Return arr
    End Function

    ''' <summary>
    ''' Standard counterclockwise rotation by r degrees about the origin. For example, (1,0) at 90
    ''' degrees gives x≈0.
    ''' </summary>
    Public Function get_rotated_x_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double
        Dim radians As Double
        Dim pi As Double = 3.141592653589793
        radians = (r * pi / 180)
        get_rotated_x_coordinate = (x * Math.Cos(radians)) - (y * Math.Sin(radians))
    End Function

    ''' <summary>
    ''' Y part of the same rotation. For example, (1,0) at 90 degrees gives y=1.
    ''' </summary>
    Public Function get_rotated_y_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double
        Dim radians As Double
        Dim pi As Double = 3.141592653589793
        radians = r * pi / 180
        get_rotated_y_coordinate = x * Math.Sin(radians) + y * Math.Cos(radians)
    End Function

    ''' <summary>
    ''' Angle in degrees from the first point to the second, in the range -180 to 180. For example,
    ''' (0,0)→(0,5) gives 90 and (0,0)→(-1,0) gives 180.
    ''' </summary>
    Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim pi As Double = 3.141592653589793
        Dim run = x2 - x1
        get_angle = Math.Atan2(y2 - y1, run) * (180 / pi)
    End Function

    ''' <summary>
    ''' Focusing the panel on mouse entry lets it receive wheel scrolling without a click first.
    ''' </summary>
    Private Sub FocusSetupNotesPanel(ByVal sender As Object, ByVal e As EventArgs) Handles pnl_setup_notes.MouseEnter
        Me.pnl_setup_notes.Focus()
    End Sub

    ''' <summary>
    ''' Clearing the active control on mouse exit removes focus from the panel.
    ''' </summary>
    Private Sub ClearActiveControl(ByVal sender As Object, ByVal e As EventArgs) Handles pnl_setup_notes.MouseLeave
        Me.ActiveControl = Nothing
    End Sub

    Private Sub HandleSetupNotesMouseEvent(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnl_setup_notes.MouseWheel
    End Sub

    ''' <summary>
    ''' The impedance form is made topmost and this form is not, so the impedance window stays in
    ''' front.
    ''' </summary>
    Private Sub ShowImpedancesOnTop(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_get_impedances.Click
        frm_impedances.Show()
        frm_impedances.TopMost = True
        Me.TopMost = False
    End Sub

End Class
