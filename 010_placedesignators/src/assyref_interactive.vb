Imports MGCPCB
''' <summary>
''' The form declares no fields of its own. Its routines share state through Module_Public_Items and
''' read the main form's controls directly, and loops also store the component being processed in
''' Module_Public_Items.comp, so after a loop that field holds the last component handled.
''' </summary>
Public Class assyref_interactive


    'this routine is called when the form loads.  It sets up the initial state of the form.
    Public Sub Assyref_interactiveLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'initialize text size textbox control to the default text size, which is 60 mils.
        Me.txt_size.Text = 60

        'the initial state of the 'Side' section is to have 'TOP' selected.  This is always the initial state of this section.
        Me.rb_top_side.Checked = True

        'if in interactive mode, $txt_type which is set in the automatic timer, will come back from the main form indicating whether to operate on SILK (2) or ASSY (1).
        'then, the appropriate text type radio button is selected, as indicated by $txt_type.
        If Module_Public_Items.txt_type = 1 Then
            ' A txt_type of 1 selects assembly text and takes the starting height from the main
            ' form's assembly field, and 2 does the same for silkscreen; any other value leaves
            ' both text-type buttons untouched and keeps the 60 set above.
            Me.rb_assy.Checked = True
            Me.txt_size.Text = Main_Form.txt_assy_refdes_ht_start.Text
        ElseIf Module_Public_Items.txt_type = 2 Then
            Me.rb_silk.Checked = True
            Me.txt_size.Text = Main_Form.txt_silk_refdes_ht_start.Text
        End If

        ' When the text changes, this raises txt_aspect_ratio_TextChanged, which validates the
        ' value and writes it back to Module_Public_Items and to the main form.
        txt_aspect_ratio.Text = aspect_ratio

        'set the initial side to TOP, since TOP side was selected.
        Module_Public_Items.side = 1

        'set up the layers to operate on based on what was selected for [txt_type] and [side]
        setup_layers()

    End Sub
    'this procedure is called by
    '1.  Click on the GO button
    '2.  When the user is in interactive mode and selects a new part in the PCB editor, then clicks on the 'Interactive Parts Placement' button.
    Public Sub go()

        ' For each selected package component, the extents for the active text type are loaded
        ' first, because movetext measures against the shared minx, maxx, miny and maxy; each
        ' matching text then gets its font, aspect ratio, centre justification and mirroring
        ' before movetext sizes and places it. All edits share one transaction, so the editor
        ' records them as a single change. If the transaction does not start, nothing is edited,
        ' but the status label still reports done.
        Dim fabtxt_obj As FabricationLayerText
        lbl_status.Text = "Move Text in Progress . . ."
        ' DoEvents lets the status label repaint before the loop below keeps the UI thread busy.
        System.Windows.Forms.Application.DoEvents()
        Dim comps As Components
        ' Only selected package cells are taken, and the "*" pattern accepts any reference
        ' designator.
        comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            For Each comp In comps
                ' The component is published to the shared module first; the lines below, and the
                ' extents routines, work on it through Module_Public_Items.comp.
                Module_Public_Items.comp = comp

                ' A txt_type of 1 loads assembly extents; any other value, including 2, loads
                ' silkscreen extents.
                If Module_Public_Items.txt_type = 1 Then
                    Module_Public_Items.get_extents_for_assytxt(comp)
                Else
                    Module_Public_Items.get_extents_for_silktxt(comp)
                End If

                Dim ftxts As FabricationLayerTexts
                ' All fabrication types on both sides are fetched, and the two tests below narrow
                ' them to text that spells the RefDes and has the active type; other texts on the
                ' component are left alone.
                ftxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt_obj In ftxts
                    If fabtxt_obj.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt_obj.Type = Module_Public_Items.txt_type Then
                            If Module_Public_Items.txt_type = 1 Then
                                ' The font is the one currently shown in the main form's list for
                                ' the active text type, so changing that list changes what the
                                ' next go applies.
                                fabtxt_obj.Format.Font = Main_Form.lst_assy_fonts.Text
                            Else
                                fabtxt_obj.Format.Font = Main_Form.lst_silk_fonts.Text
                            End If
                            fabtxt_obj.Format.AspectRatio = aspect_ratio
                            fabtxt_obj.Format.HorizontalJust = EPcbHorizontalJustification.epcbJustifyHCenter
                            fabtxt_obj.Format.VerticalJust = EPcbVerticalJustification.epcbJustifyVCenter
                            ' Bottom-side text is mirrored and top-side text is not; movetext
                            ' relies on this pairing when it picks 90 or 270 degrees for vertical
                            ' text.
                            If Module_Public_Items.comp.Side = EPcbSide.epcbSideTop Then
                                fabtxt_obj.Format.Mirrored = False
                            Else
                                fabtxt_obj.Format.Mirrored = True
                            End If
                            ' Font and justification must be set before movetext, because movetext
                            ' resizes and rotates the text and then measures it through get_rekt,
                            ' and centre justification makes the position it sets the middle of
                            ' the text.
                            movetext(fabtxt_obj)
                        End If
                    End If
                Next
            Next
            ' Committing once after the loop keeps every component's change in the same
            ' transaction.
            doc.TransactionEnd(True)
        End If
        lbl_status.Text = "Done moving text"
    End Sub

    ''' <summary>
    ''' Sizes, rotates and moves one text relative to the extents most recently loaded into
    ''' Module_Public_Items. The height comes from the form's size box and the stroke width is that
    ''' height times stroke_factor; after rotation the text's rectangle is re-measured, and its
    ''' half-width or half-height is added so the text sits just outside the chosen side of the
    ''' extents, or on their centre.
    ''' </summary>
    Public Sub movetext(ByVal fabtxt_obj As FabricationLayerText)
        Dim x As Double
        Dim y As Double
        Dim refx As Double
        Dim refy As Double
        Dim h_rct As Double
        Dim v_rct As Double
        Dim mid_x As Double
        Dim mid_y As Double
        Dim rct_x As Double
        Dim rct_y As Double
        Dim txt_size As Double
        Dim stroke_width As Double
        ' Both factors are converted from the main form's text boxes as the routine starts; a
        ' non-numeric entry raises an exception here, before any text is changed.
        Dim h_factor As Double = Main_Form.txt_assyplace_h_factor.Text
        Dim l_factor As Double = Main_Form.txt_assyplace_l_factor.Text
        Dim comp As Component = fabtxt_obj.Component

        Dim part_orientation As Integer
        ' The part orientation only matters when txt_orientation is 2 (follow part).
        part_orientation = get_part_orientation(comp)


        ' A non-numeric size shows a message and returns before the text's size or position
        ' changes, leaving the font, justification and mirroring that go already applied in place.
        Try
            txt_size = Me.txt_size.Text
        Catch ex As Exception
            MsgBox("Invalid text size value.  Please input a valid number then try again. ")
            Exit Sub
        End Try

        ' Example: a size of 60 with a stroke_factor of 0.1 gives a stroke width of 6, so the
        ' stroke scales with the height.
        stroke_width = txt_size * Module_Public_Items.stroke_factor

        'set the text to the right size based on what's in the size text box.
        fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) = txt_size
        fabtxt_obj.Format.Width(EPcbUnit.epcbUnitCurrent) = stroke_width

        'rotate the text if it's set to verticle
        If Module_Public_Items.txt_orientation = 0 Then
            'horizontal
            fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
        ElseIf Module_Public_Items.txt_orientation = 1 Then
            'vertical
            If comp.Side = EPcbSide.epcbSideTop Then
                ' Bottom-side text, which go mirrors, is turned the opposite way, 270 instead of
                ' 90 degrees. If txt_orientation is not 0, 1 or 2, the orientation is left as it
                ' was.
                fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 90
            Else
                fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 270
            End If
        ElseIf Module_Public_Items.txt_orientation = 2 Then
            'follow part
            If part_orientation = 0 Then
                'part is horizontal
                fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
            Else
                'part is vertical
                If comp.Side = EPcbSide.epcbSideTop Then
                    ' A part whose outline is wider than tall keeps horizontal text; any other
                    ' part, including a square one, gets the same top and bottom angles as
                    ' vertical mode.
                    fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 90
                Else
                    fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 270
                End If
            End If
        End If

        ' rct is cleared and fetched again from get_rekt after the new size and rotation are set,
        ' so its dimensions describe the text as it now stands.
        Module_Public_Items.rct = Nothing
        Module_Public_Items.rct = Module_Public_Items.get_rekt(fabtxt_obj)

        ' The rectangle's h is replaced with the text height times h_factor before resize_rct runs
        ' in mode 1; rct.x and rct.y read below are the result of that call.
        Module_Public_Items.rct.h = fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) * h_factor
        Module_Public_Items.mode = 1

        Module_Public_Items.resize_rct()

        ' Example: extents 0 to 200 in x and 0 to 100 in y give mid_x 100, mid_y 50, rct_x 100 and
        ' rct_y 50; with rct.y of 40, v_rct is 20, so bottom puts the text centre at y = 50 - 50 -
        ' 20 = -20, which places the text's top edge on the extents' bottom edge at 0.
        mid_x = (Module_Public_Items.maxx + Module_Public_Items.minx) / 2
        mid_y = (Module_Public_Items.maxy + Module_Public_Items.miny) / 2
        rct_x = (Module_Public_Items.maxx - Module_Public_Items.minx) / 2
        rct_y = (Module_Public_Items.maxy - Module_Public_Items.miny) / 2
        h_rct = Module_Public_Items.rct.x / 2
        v_rct = Module_Public_Items.rct.y / 2


        'position the text relative to the selected component
        If Module_Public_Items.txt_location = 0 Then
            'center
            x = mid_x
            ' Centre (0) ignores the text's own size and puts its middle on the middle of the
            ' extents.
            y = mid_y
        ElseIf Module_Public_Items.txt_location = 1 Then
            'bottom
            y = mid_y - rct_y - v_rct
            ' Bottom (1) and top (2) keep x on the horizontal centre of the extents and move only
            ' y, by half the extents' height plus half the text rectangle's height.
            x = (Module_Public_Items.minx + Module_Public_Items.maxx) / 2
        ElseIf Module_Public_Items.txt_location = 2 Then
            'top
            y = mid_y + rct_y + v_rct
            x = (Module_Public_Items.minx + Module_Public_Items.maxx) / 2
        ElseIf Module_Public_Items.txt_location = 3 Then
            'right
            x = mid_x + rct_x + h_rct
            ' Right (3) and left (4) use the text half-width h_rct the same way along x and keep y
            ' on the vertical centre of the extents.
            y = (Module_Public_Items.miny + Module_Public_Items.maxy) / 2
        ElseIf Module_Public_Items.txt_location = 4 Then
            'left
            x = mid_x - rct_x - h_rct
            y = (Module_Public_Items.miny + Module_Public_Items.maxy) / 2
        End If
        ' For a txt_location outside 0 to 4, x and y keep their initial 0 and the text is moved to
        ' the origin.
        fabtxt_obj.Move(x, y, EPcbUnit.epcbUnitCurrent)
    End Sub
    ''' <summary>
    ''' Draws two closed outlines on the user layer named DTR_BD, one for the shared component
    ''' extents and one for the shared rct rectangle, and deletes both again before returning.
    ''' </summary>
    Public Sub draw_boxes()
        Dim n As Integer
        Dim comp As Component
        Dim lyr As UserLayer
        lyr = doc.FindUserLayer("DTR_BD")
        ' Row 0 holds x, row 1 holds y and row 2 holds 0 for each of five points; the fifth point
        ' repeats the first so the outline closes.
        Dim rct_pts(2, 4)
        rct_pts(0, 0) = Module_Public_Items.minx : rct_pts(1, 0) = Module_Public_Items.miny : rct_pts(2, 0) = 0
        rct_pts(0, 1) = Module_Public_Items.maxx : rct_pts(1, 1) = Module_Public_Items.miny : rct_pts(2, 1) = 0 : rct_pts(0, 2) = Module_Public_Items.maxx : rct_pts(1, 2) = Module_Public_Items.maxy : rct_pts(2, 2) = 0
        rct_pts(0, 3) = Module_Public_Items.minx : rct_pts(1, 3) = Module_Public_Items.maxy : rct_pts(2, 3) = 0
        rct_pts(0, 4) = Module_Public_Items.minx : rct_pts(1, 4) = Module_Public_Items.miny : rct_pts(2, 4) = 0
        Dim a As UserLayerGfx
        ' The point count passed is 5, matching the five columns filled above.
        a = doc.PutUserLayerGfx(lyr, 2, 5, rct_pts, False, Nothing, doc.CurrentUnit)

        Dim minx2, miny2, maxx2, maxy2 As Double

        ' rct holds a centre (cx, cy) and a full size (x, y), so each corner is the centre plus or
        ' minus half the size; for example cx 100 and x 40 give 80 to 120 in x.
        minx2 = Module_Public_Items.rct.cx - (Module_Public_Items.rct.x / 2)
        miny2 = Module_Public_Items.rct.cy - (Module_Public_Items.rct.y / 2)
        maxx2 = Module_Public_Items.rct.cx + (Module_Public_Items.rct.x / 2)
        maxy2 = Module_Public_Items.rct.cy + (Module_Public_Items.rct.y / 2)


        Dim rct_pts2(2, 4)
        rct_pts2(0, 0) = minx2 : rct_pts2(1, 0) = miny2 : rct_pts2(2, 0) = 0
        rct_pts2(0, 1) = maxx2 : rct_pts2(1, 1) = miny2 : rct_pts2(2, 1) = 0
        rct_pts2(0, 2) = maxx2 : rct_pts2(1, 2) = maxy2 : rct_pts2(2, 2) = 0
        rct_pts2(0, 3) = minx2 : rct_pts2(1, 3) = maxy2 : rct_pts2(2, 3) = 0
        rct_pts2(0, 4) = minx2 : rct_pts2(1, 4) = miny2 : rct_pts2(2, 4) = 0
        Dim b As UserLayerGfx
        b = doc.PutUserLayerGfx(lyr, 2, 5, rct_pts2, False, Nothing, doc.CurrentUnit)
        ' Both shapes are removed at once, so the routine leaves nothing on the layer when it
        ' returns.
        a.Delete()
        b.Delete()
    End Sub

    ''' <summary>
    ''' Moves every matching reference text of the selected components to the smallest X among them
    ''' and keeps each text's own Y. It works in three passes over the selection: seed lead_x, lower
    ''' it to the minimum, then move every text.
    ''' </summary>
    Public Sub align_left()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim lead_x As Double
            Dim seeded As Boolean = False
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If (fabtxt.Type = Module_Public_Items.txt_type) Then
                            'this text is the type we're looking for, keep the x of the first text encountered.
                            lead_x = fabtxt.PositionX(EPcbUnit.epcbUnitCurrent)
                            seeded = True
                        End If
                    End If
                Next
                ' The first component with a matching text seeds lead_x, so the minimum starts from
                ' a real text position rather than 0. Any matching text of that component will do,
                ' because the next pass scans them all.
                If seeded Then Exit For
            Next

            ' Example: matching texts at x 300, 120 and 250 give lead_x 120, and all three end at
            ' x 120 with their Y unchanged.
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            If fabtxt.PositionX(EPcbUnit.epcbUnitCurrent) < lead_x Then
                                lead_x = fabtxt.PositionX(EPcbUnit.epcbUnitCurrent)
                            End If
                        End If
                    End If
                Next
            Next

            ' The move pass uses the same filter as the scans, so if no selected component has a
            ' matching text nothing moves, whatever lead_x holds.
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            ' Alignment uses PositionX, the text's placement point, which is its
                            ' middle once go has centre-justified it, not its left edge.
                            fabtxt.Move(lead_x, fabtxt.PositionY(EPcbUnit.epcbUnitCurrent), EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
            Next

            doc.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Same three passes as align_left but keeps the largest X. The seeding pass reads only the
    ''' first selected component and then leaves the loop; when it has several matching texts, the
    ''' one read last supplies the starting value.
    ''' </summary>
    Public Sub align_right()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim lead_x As Double
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If (fabtxt.Type = Module_Public_Items.txt_type) Then
                            'this text is the type we're looking for, keep the x of the first text encountered.
                            lead_x = fabtxt.PositionX(EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
                Exit For
            Next

            ' Example: matching texts at x 300, 120 and 250 give lead_x 300, and all three move to
            ' x 300.
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            If fabtxt.PositionX(EPcbUnit.epcbUnitCurrent) > lead_x Then
                                lead_x = fabtxt.PositionX(EPcbUnit.epcbUnitCurrent)
                            End If
                        End If
                    End If
                Next
            Next

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.Move(lead_x, fabtxt.PositionY(EPcbUnit.epcbUnitCurrent), EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
            Next

            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern on the Y axis: the seeding pass reads only the first selected component, the
    ''' second pass keeps the largest Y, and the last pass moves every matching text to that Y while
    ''' keeping its own X.
    ''' </summary>
    Public Sub align_top()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim lead_y As Double
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            lead_y = fabtxt.PositionY(EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
                Exit For
            Next

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            If fabtxt.PositionY(EPcbUnit.epcbUnitCurrent) > lead_y Then
                                lead_y = fabtxt.PositionY(EPcbUnit.epcbUnitCurrent)
                            End If
                        End If
                    End If
                Next
            Next

            ' Example: matching texts at y 40, 90 and 65 all end at y 90.
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.Move(fabtxt.PositionX(EPcbUnit.epcbUnitCurrent), lead_y, EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
            Next
            doc.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Bottom alignment: every matching text moves to the smallest Y among them. Seeding works as
    ''' in align_left, stopping at the first component that actually supplies a matching text.
    ''' </summary>
    Public Sub align_bottom()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim lead_y As Double
            Dim seeded As Boolean = False
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            lead_y = fabtxt.PositionY(EPcbUnit.epcbUnitCurrent)
                            seeded = True
                        End If
                    End If
                Next
                ' Only a component that set seeded ends this pass, so components without a
                ' matching text are skipped until one is found.
                If seeded Then Exit For
            Next

            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            If fabtxt.PositionY(EPcbUnit.epcbUnitCurrent) < lead_y Then
                                lead_y = fabtxt.PositionY(EPcbUnit.epcbUnitCurrent)
                            End If
                        End If
                    End If
                Next
            Next

            ' Example: matching texts at y 40, 90 and 65 all end at y 40 with their X unchanged.
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.Move(fabtxt.PositionX(EPcbUnit.epcbUnitCurrent), lead_y, EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
            Next
            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Lowers each matching text by 5 in the current unit; Cmd_nudge_downClick switches to mils
    ''' first, so one click moves 5 mils. Writing PositionY shifts the text in place and leaves its
    ''' X alone.
    ''' </summary>
    Public Sub nudge_down()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.PositionY(EPcbUnit.epcbUnitCurrent) = fabtxt.PositionY(EPcbUnit.epcbUnitCurrent) - 5
                        End If
                    End If
                Next
            Next
            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Raises each matching text by 5 units in Y, 5 mils when called from Cmd_nudge_upClick.
    ''' </summary>
    Public Sub nudge_up()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.PositionY(EPcbUnit.epcbUnitCurrent) = fabtxt.PositionY(EPcbUnit.epcbUnitCurrent) + 5
                        End If
                    End If
                Next
            Next
            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Moves each matching text 5 units toward larger X, 5 mils when called from
    ''' Cmd_nudge_rightClick.
    ''' </summary>
    Public Sub nudge_right()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.PositionX(EPcbUnit.epcbUnitCurrent) = fabtxt.PositionX(EPcbUnit.epcbUnitCurrent) + 5
                        End If
                    End If
                Next
            Next
            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Moves each matching text 5 units toward smaller X, 5 mils when called from
    ''' Cmd_nudge_leftClick.
    ''' </summary>
    Public Sub nudge_left()
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Dim comps As Components
            comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
            Dim fabtxts As FabricationLayerTexts
            Dim fabtxt As FabricationLayerText
            For Each comp In comps
                Module_Public_Items.comp = comp
                fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    If fabtxt.TextString = Module_Public_Items.comp.RefDes Then
                        If fabtxt.Type = Module_Public_Items.txt_type Then
                            fabtxt.PositionX(EPcbUnit.epcbUnitCurrent) = fabtxt.PositionX(EPcbUnit.epcbUnitCurrent) - 5
                        End If
                    End If
                Next
            Next
            doc.TransactionEnd(True)
        End If
    End Sub
    ''' <summary>
    ''' Parks every silkscreen text of the selected components, of any cell type, at the position of
    ''' the component's pin 1, or of the first pin after sorting when no pin is named 1, with a very
    ''' small height and width. The texts are gathered here and handed to a fabtext_mover that runs
    ''' on a background thread. With nothing selected it falls back to hide_selected_refdes_texts.
    ''' The button turns dark red while the routine runs and back to gainsboro when it finishes.
    ''' </summary>
    Public Sub hide_refdes()
        Dim comps As Components
        Dim comp As Component
        Dim fabtxts As FabricationLayerTexts
        Dim fabtxt As FabricationLayerText
        Dim ordered_list As New ArrayList
        Dim ordered_list2 As New List(Of fabtext_move_item)()
        Dim pin_loc_x, pin_loc_y As Double
        Dim width_, height_ As Double
        Dim pins As Pins
        Dim pin As Pin
        Dim n As Integer

        cmd_hide.BackColor = System.Drawing.Color.DarkRed

        ' The four sizes are nearly the same length: 0.1 mil is 0.0001 inch, about 0.0025 mm and
        ' about 2.5 um. Any other unit leaves both at 0.
        Select Case Automation_Module.doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                width_ = 0.1
                height_ = 0.1
            Case EPcbUnit.epcbUnitInch
                width_ = 0.0001
                height_ = 0.0001
            Case EPcbUnit.epcbUnitMM
                width_ = 0.0025
                height_ = 0.0025
            Case EPcbUnit.epcbUnitUM
                width_ = 2.5
                height_ = 2.5
        End Select

        ' Unlike the other routines, this query takes all cell types, not only packages.
        comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, "*")

        If comps.Count = 0 Then
            'if NO components are selected, then hide the selected refdestexts.
            hide_selected_refdes_texts()
            cmd_hide.BackColor = System.Drawing.Color.Gainsboro()
            Exit Sub
        Else
            ' The progress bar is given one step per selected component.
            pb_status.Maximum = comps.Count
            pb_status.Step = 1
            pb_status.Minimum = 0
        End If

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            For Each comp In comps
                ' Every silkscreen text of the component is queued, not only the one whose string
                ' is the RefDes.
                fabtxts = comp.FabricationLayerTexts(EPcbFabricationType.epcbFabSilkscreen, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)

                For Each fabtxt In fabtxts
                    pins = comp.Pins("*")
                    ' Pin 1 is the preferred anchor; the list of pins is fetched again for each
                    ' text of the component.
                    pin = pins.Item("1")
                    If pin Is Nothing Then
                        ordered_list.Clear()
                        For Each pin In pins
                            ordered_list.Add(pin.Name)
                        Next
                        ' A component with no pins has its texts skipped; this Continue For
                        ' resumes the text loop, because the pin loop above has already finished.
                        If ordered_list.Count = 0 Then Continue For
                        quicksort_arrlist_alphanumeric(ordered_list, 0, ordered_list.Count - 1, 1)
                        ' The first name in the list after quicksort_arrlist_alphanumeric has
                        ' sorted it picks the anchor pin.
                        pin = pins.Item(ordered_list.Item(0))
                    End If
                    pin_loc_x = pin.PositionX(EPcbUnit.epcbUnitCurrent)
                    pin_loc_y = pin.PositionY(EPcbUnit.epcbUnitCurrent)

                    ' Each queued item carries the anchor pin's position, the tiny height and
                    ' width, and the text to change, and the whole list goes to fabtext_mover
                    ' below.
                    Dim rfd As New fabtext_move_item
                    rfd.x = pin_loc_x
                    rfd.y = pin_loc_y
                    rfd.ht = height_
                    rfd.w = width_
                    rfd.ftxt = fabtxt
                    ordered_list2.Add(rfd)
                Next
                ' Each component is deselected once its texts are queued.
                comp.Selected = False
            Next


            ' The mover thread is marked as a background thread, so it does not keep the process
            ' alive when the application exits; the form does not wait for it, and TransactionEnd
            ' below runs straight after the thread starts.
            Dim ftm As New fabtext_mover(ordered_list2)
            Dim ftm_thread As New System.Threading.Thread(AddressOf ftm.move)
            ftm_thread.IsBackground = True
            ftm_thread.Start()

            cmd_hide.BackColor = System.Drawing.Color.Gainsboro()

            doc.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Does the same pin parking as hide_refdes, but for silkscreen texts the user selected
    ''' directly rather than for selected components. Texts that belong to no component are skipped,
    ''' and so are those whose component has no pins.
    ''' </summary>
    Public Sub hide_selected_refdes_texts()
        Dim comps As Components
        Dim comp As Component
        Dim fabtxts As FabricationLayerTexts
        Dim fabtxt As FabricationLayerText
        Dim ordered_list As New ArrayList
        Dim pin_loc_x, pin_loc_y As Double
        Dim pins As Pins
        Dim pin As Pin
        Dim w As Double
        Dim h As Double
        Dim n As Integer
        Dim str As String


        ' Same unit table as hide_refdes; any other unit leaves w and h at 0.
        Select Case Automation_Module.doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                w = 0.1
                h = 0.1
            Case EPcbUnit.epcbUnitInch
                w = 0.0001
                h = 0.0001
            Case EPcbUnit.epcbUnitMM
                w = 0.0025
                h = 0.0025
            Case EPcbUnit.epcbUnitUM
                w = 2.5
                h = 2.5
        End Select


        Dim ordered_list2 As New List(Of fabtext_move_item)()
        ' The selected texts are collected before the transaction starts, and the loop below works
        ' on that collection.
        fabtxts = Automation_Module.doc.FabricationLayerTexts(EPcbFabricationType.epcbFabSilkscreen, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            For Each fabtxt In fabtxts
                comp = fabtxt.Component
                If comp Is Nothing Then Continue For

                pins = comp.Pins("*")
                ' Pin 1 is preferred; otherwise the pin names are sorted and the first one is
                ' used.
                pin = pins.Item("1")
                If pin Is Nothing Then
                    ordered_list.Clear()
                    For Each pin In pins
                        ordered_list.Add(pin.Name)
                    Next
                    If ordered_list.Count = 0 Then Continue For
                    quicksort_arrlist_alphanumeric(ordered_list, 0, ordered_list.Count - 1, 1)
                    pin = pins.Item(ordered_list.Item(0))
                End If
                pin_loc_x = pin.PositionX(EPcbUnit.epcbUnitCurrent)
                pin_loc_y = pin.PositionY(EPcbUnit.epcbUnitCurrent)

                Dim rfd As New fabtext_move_item
                rfd.x = pin_loc_x
                rfd.y = pin_loc_y
                rfd.ht = h
                rfd.w = w
                rfd.ftxt = fabtxt
                ordered_list2.Add(rfd)
            Next

            ' The queued items are handed to a fabtext_mover on a background thread exactly as in
            ' hide_refdes, and this routine does not wait for it.
            Dim ftm As New fabtext_mover(ordered_list2)
            Dim ftm_thread As New System.Threading.Thread(AddressOf ftm.move)
            ftm_thread.IsBackground = True
            ftm_thread.Start()

            doc.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Maps the three orientation buttons to txt_orientation 0, 1 or 2, which movetext reads; if
    ''' none is checked the value stays as it was.
    ''' </summary>
    Public Sub evaluate_text_orientation_radio_buttons()
        If rb_txt_horizontal.Checked = True Then
            txt_orientation = 0
        End If
        If rb_txt_vertical.Checked = True Then
            txt_orientation = 1
        End If
        If rb_follow_part.Checked = True Then
            txt_orientation = 2
        End If
    End Sub
    ''' <summary>
    ''' Compares width and height of each placement outline's extrema and sets the result for every
    ''' outline in turn, so with several outlines the last one decides, and with none the function
    ''' returns the Integer default 0. Equal width and height counts as vertical. Example: an
    ''' outline 200 by 80 gives 0, while 80 by 200 or 100 by 100 gives 1.
    ''' </summary>
    Public Function get_part_orientation(ByVal comp As Component) As Integer
        'returns 1 if part is vertical
        'returns 0 if part is horizontal
        Dim extrema As Extrema
        For Each pl_outline As PlacementOutline In comp.PlacementOutlines
            extrema = pl_outline.Extrema
            If ((extrema.MaxX(EPcbUnit.epcbUnitCurrent) - extrema.MinX(EPcbUnit.epcbUnitCurrent)) > (extrema.MaxY(EPcbUnit.epcbUnitCurrent) - extrema.MinY(EPcbUnit.epcbUnitCurrent))) Then
                get_part_orientation = 0
            Else
                get_part_orientation = 1
            End If
        Next
    End Function
    ''' <summary>
    ''' Resets the texts of the selected package components: every non-assembly text is moved to the
    ''' component's position, given the silkscreen font, a height of 50, a width from
    ''' set_stroke_width and the shared aspect ratio, and then go restyles and places the texts of
    ''' the active type.
    ''' </summary>
    Public Sub restore()
        Dim comps As Components
        Dim comp As Component
        Dim fabtxts As FabricationLayerTexts
        Dim fabtxt As FabricationLayerText

        Dim pin_loc_x As Double
        Dim pin_loc_y As Double
        Dim ordered_list As New ArrayList
        Dim pins As Pins
        Dim pin As Pin

        Dim old_unit As Integer

        ' The unit is switched to mils so the height of 50 is 50 mils; the old unit is put back at
        ' the end, whether or not the transaction started.
        old_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils

        Dim h As Double = 50
        Dim stroke_width As Double = h * Module_Public_Items.stroke_factor

        Dim part_orientation As Integer
        comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            For Each comp In comps
                Dim temp_str As String = comp.RefDes
                ' Silkscreen extents are loaded here only for txt_type 2; go loads extents again
                ' for every component before it places text.
                If Module_Public_Items.txt_type = 2 Then
                    get_extents_for_silktxt(comp)
                End If
                fabtxts = comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fabtxt In fabtxts
                    ' Assembly texts match this empty branch and are left untouched; every other
                    ' fabrication type is reset below.
                    If fabtxt.Type = EPcbFabricationType.epcbFabAssembly Then
                    Else
                        Dim ssss As String
                        ' Only text that spells the RefDes goes through parse_refdes_text; any
                        ' other text passes an empty string to set_stroke_width.
                        If fabtxt.TextString = temp_str Then
                            ssss = parse_refdes_text(temp_str)
                        Else
                            ssss = ""
                        End If

                        fabtxt.Format.Font = Main_Form.lst_silk_fonts.Text

                        Dim pos_x As Double = comp.PositionX(EPcbUnit.epcbUnitCurrent)

                        Dim pos_y As Double = comp.PositionY(EPcbUnit.epcbUnitCurrent)
                        ' Texts are first gathered on the component's position, so go starts from
                        ' a known place.
                        fabtxt.Move(pos_x, pos_y, EPcbUnit.epcbUnitCurrent)

                        fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent) = h

                        fabtxt.Format.Width(EPcbUnit.epcbUnitCurrent) = set_stroke_width(h, ssss)
                        fabtxt.Format.AspectRatio = aspect_ratio
                    End If
                Next
            Next
            ' go re-reads the form's size box and settings, so for texts of the active type the
            ' height of 50 set above is replaced by the size box value.
            go()
            doc.TransactionEnd(True)
        End If
        Automation_Module.doc.CurrentUnit = old_unit
    End Sub
    ''' <summary>
    ''' Asks for a spacing and draws a grid of silkscreen lines across the bounding box of the board
    ''' outline, on the side chosen in the form. Each line is tagged with the property
    ''' reference_grid = True so that delete_reference_grid can find it later.
    ''' </summary>
    Public Sub draw_reference_grid()
        Dim brdout As BoardOutline
        Dim extrema As Extrema
        Dim x_min As Double
        Dim y_min As Double
        Dim x_max As Double
        Dim y_max As Double
        Dim ary
        Dim n As Double
        Dim current_unit As Integer
        Dim old_unit As Integer
        Dim ref_unit As String
        Dim property_name As String = "reference_grid"
        Dim property_val As String = "True"

        ' The unit label is used only in the prompt; for any other unit it stays empty.
        Select Case Automation_Module.doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                ref_unit = "th"
            Case EPcbUnit.epcbUnitInch
                ref_unit = "in"
            Case EPcbUnit.epcbUnitMM
                ref_unit = "mm"
            Case EPcbUnit.epcbUnitUM
                ref_unit = "um"
        End Select

        Dim current_side As EPcbSide
        ' A side of 1 draws on top; any other value draws on the bottom.
        If Module_Public_Items.side = 1 Then
            current_side = EPcbSide.epcbSideTop
        Else
            current_side = EPcbSide.epcbSideBottom
        End If

        Dim n1, n2 As Double
        Dim fablayergfx As FabricationLayerGfx
        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            ' The prompt repeats until it gets a usable number. An empty answer, which a cancelled
            ' input box also returns, ends the transaction with False and leaves without drawing.
            While True
                Try
                    Dim answer As String = InputBox("What spacing do you want for the grid ? (in " & ref_unit & ")")
                    If answer = "" Then
                        doc.TransactionEnd(False)
                        Exit Sub
                    End If
                    ' Converting a non-numeric answer to Double throws, and the Catch below asks
                    ' again.
                    n = answer
                Catch ex As Exception
                    MsgBox("Whatever you put in the input box was not a number.  Please try again.")
                    Continue While
                End Try
                ' A spacing of zero or less would never move the loops below past their end, so it
                ' is refused.
                If n <= 0 Then
                    MsgBox("The grid spacing must be greater than zero.  Please try again.")
                    Continue While
                End If
                Exit While
            End While

            brdout = doc.BoardOutline
            extrema = brdout.Extrema
            x_min = extrema.MinX(EPcbUnit.epcbUnitCurrent)
            y_min = extrema.MinY(EPcbUnit.epcbUnitCurrent)
            x_max = extrema.MaxX(EPcbUnit.epcbUnitCurrent)
            y_max = extrema.MaxY(EPcbUnit.epcbUnitCurrent)

            'Draw initial horizontal lines 
            n1 = x_min
            ' Example: y from 0 to 1000 with spacing 250 gives horizontal lines at 250, 500, 750
            ' and 1000; there is no line at y_min, and a line falls on y_max only when the span is
            ' a whole multiple of the spacing.
            n2 = y_min + n
            While n2 <= y_max
                ary = New Object(2, 1) {}
                ary(0, 0) = n1
                ary(1, 0) = n2
                ary(2, 0) = 0
                ary(0, 1) = x_max
                ary(1, 1) = n2
                ary(2, 1) = 0
                fablayergfx = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSilkscreen, current_side, 0, 2, ary, False, Nothing, doc.CurrentUnit)
                ' The tag is only attached when the graphic was created.
                If fablayergfx Is Nothing = False Then
                    fablayergfx.PutProperty(property_name, property_val)
                End If
                n2 = n2 + n
            End While

            'Draw vertical lines 
            n1 = x_min + n
            ' Vertical lines follow the same rule along x, starting one spacing to the right of
            ' x_min and running from y_min to y_max.
            n2 = y_min
            While n1 <= x_max
                ary = New Object(2, 1) {}
                ary(0, 0) = n1
                ary(1, 0) = n2
                ary(2, 0) = 0
                ary(0, 1) = n1
                ary(1, 1) = y_max
                ary(2, 1) = 0
                fablayergfx = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSilkscreen, current_side, 0, 2, ary, False, Nothing, doc.CurrentUnit)
                If fablayergfx Is Nothing = False Then
                    fablayergfx.PutProperty(property_name, property_val)
                End If
                n1 = (n1 + n)
            End While

            Debug.Print("done adding reference grid")
            doc.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every silkscreen graphic on either side that has a property named reference_grid,
    ''' whatever that property's value. If an exception occurs, the transaction is still ended with
    ''' True, so deletions made before the error are kept.
    ''' </summary>
    Public Sub delete_reference_grid()
        Dim property_name As String = "reference_grid"
        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                Dim fablayergfxs As FabricationLayerGfxs
                fablayergfxs = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSilkscreen, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom, True)

                For Each fablayergfx As FabricationLayerGfx In fablayergfxs
                    Dim props As Properties = fablayergfx.Properties
                    For Each p As [property] In props
                        If p.Name = property_name Then
                            fablayergfx.Delete()
                        End If
                    Next
                Next
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(True)
        End Try

        Debug.Print("done deleting reference grid")
    End Sub


    ''' <summary>
    ''' The five location buttons write txt_location 0 centre, 1 bottom, 2 top, 3 right and 4 left,
    ''' which movetext reads. Only the button becoming checked writes, so the one being unchecked
    ''' does not overwrite the value.
    ''' </summary>
    Public Sub Rb_centerCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_center.CheckedChanged
        If rb_center.Checked = True Then
            txt_location = 0
        End If
    End Sub
    Public Sub Rb_bottomCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_bottom.CheckedChanged
        If rb_bottom.Checked = True Then
            txt_location = 1
        End If
    End Sub
    Public Sub Rb_topCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_top.CheckedChanged
        If rb_top.Checked = True Then
            txt_location = 2
        End If
    End Sub
    Public Sub Rb_rightCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_right.CheckedChanged
        If rb_right.Checked = True Then
            txt_location = 3
        End If
    End Sub
    Public Sub Rb_leftCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_left.CheckedChanged
        If rb_left.Checked = True Then
            txt_location = 4
        End If
    End Sub
    ''' <summary>
    ''' Each of the three orientation buttons re-evaluates all three, so the uncheck and check
    ''' events of one change both end with the same txt_orientation.
    ''' </summary>
    Public Sub Rb_txt_horizontalCheckedChanged(sender As System.Object, e As System.EventArgs) Handles rb_txt_horizontal.CheckedChanged
        evaluate_text_orientation_radio_buttons()
    End Sub
    ''' <summary>
    ''' Saves the unit in the shared current_unit, runs go in mils and restores it, so the size box
    ''' and the main-form factors are taken as mils.
    ''' </summary>
    Public Sub Cmd_goClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_go.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        go()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub

    ''' <summary>
    ''' Adds 5 to the size box, then adds 5 mils to each matching text's height, recomputes its
    ''' stroke width from set_stroke_width and shows the new height in the box. With several texts,
    ''' the last one decides what the box shows. Example: a text 60 high becomes 65 and the box
    ''' shows 65, whatever it showed before.
    ''' </summary>
    Public Sub Cmd_increase_sizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_increase_size.Click
        Dim current_unit As Integer
        current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils

        ' With a number on one side, + converts the box text and adds rather than joining strings;
        ' a non-numeric box throws here, before any text is changed.
        txt_size.Text = txt_size.Text + 5
        Dim comps As Components
        comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        Dim fabtxts As FabricationLayerTexts
        Dim fabtxt As FabricationLayerText

        For Each comp In comps
            Module_Public_Items.comp = comp
            Dim temp_str As String = comp.RefDes
            Dim temp_str2 As String = parse_refdes_text(temp_str)
            fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
            For Each fabtxt In fabtxts
                If fabtxt.TextString = temp_str Then
                    If fabtxt.Type = Module_Public_Items.txt_type Then
                        fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent) = fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent) + 5
                        txt_size.Text = fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent)
                        fabtxt.Format.Width(EPcbUnit.epcbUnitCurrent) = set_stroke_width(fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent), temp_str2)
                    End If
                End If
            Next
        Next
        Automation_Module.doc.CurrentUnit = current_unit
    End Sub
    ''' <summary>
    ''' Mirror of the increase handler: 5 mils is taken off each matching text's height, the stroke
    ''' width is recomputed, and the box shows the last text's new height.
    ''' </summary>
    Public Sub Cmd_decrease_sizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_decrease_size.Click
        Dim current_unit As Integer
        current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils

        txt_size.Text = txt_size.Text - 5
        Dim comps As Components
        comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        Dim fabtxts As FabricationLayerTexts
        Dim fabtxt As FabricationLayerText

        For Each comp In comps
            Module_Public_Items.comp = comp
            Dim temp_str As String = comp.RefDes
            Dim temp_str2 As String = parse_refdes_text(temp_str)
            fabtxts = Module_Public_Items.comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
            For Each fabtxt In fabtxts
                If fabtxt.TextString = temp_str Then
                    If fabtxt.Type = Module_Public_Items.txt_type Then
                        fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent) = fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent) - 5
                        txt_size.Text = fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent)
                        fabtxt.Format.Width(EPcbUnit.epcbUnitCurrent) = set_stroke_width(fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent), temp_str2)
                    End If
                End If
            Next
        Next
        Automation_Module.doc.CurrentUnit = current_unit
    End Sub

    ''' <summary>
    ''' Raises the shared kill_loop flag and re-enables the main form's interactive button before
    ''' the dialog closes.
    ''' </summary>
    Public Sub Cmd_quitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_quit.Click
        kill_loop = True
        Main_Form.cmd_interactive.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing the dialog by any route also sets kill_loop and re-enables the main form's button,
    ''' so the close box has the same effect as Quit.
    ''' </summary>
    Public Sub Assyref_interactiveFormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        kill_loop = True
        Main_Form.cmd_interactive.Enabled = True
    End Sub
    ''' <summary>
    ''' TopMost follows the check box, so the dialog can stay above the PCB editor while the user
    ''' selects parts.
    ''' </summary>
    Public Sub Chk_keep_on_topCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_keep_on_top.CheckedChanged
        If chk_keep_on_top.Checked = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' The align and nudge handlers all wrap their routine in the same save, switch to mils and
    ''' restore of the document unit, using the shared current_unit as the holder.
    ''' </summary>
    Public Sub Cmd_align_leftClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_align_left.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        align_left()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    Public Sub Cmd_align_rightClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_align_right.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        align_right()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    Public Sub Cmd_align_topClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_align_top.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        align_top()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    Public Sub Cmd_align_bottomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_align_bottom.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        align_bottom()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub

    ''' <summary>
    ''' Example: a text at x 1000 mils moves to 1005 mils, and the document then returns to its
    ''' earlier unit.
    ''' </summary>
    Public Sub Cmd_nudge_rightClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_nudge_right.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        nudge_right()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    Public Sub Cmd_nudge_leftClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_nudge_left.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        nudge_left()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    Public Sub Cmd_nudge_upClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_nudge_up.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        nudge_up()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    Public Sub Cmd_nudge_downClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_nudge_down.Click
        Module_Public_Items.current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        nudge_down()
        Automation_Module.doc.CurrentUnit = Module_Public_Items.current_unit
    End Sub
    ''' <summary>
    ''' Any state other than checked sets txt_type 2, so unchecking the assembly button is what
    ''' selects silkscreen text; setup_layers then picks the layers for the new type and side.
    ''' </summary>
    Public Sub Rb_assyCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_assy.CheckedChanged
        If Me.rb_assy.Checked = True Then
            Module_Public_Items.txt_type = 1
        Else
            Module_Public_Items.txt_type = 2
        End If
        'set up the layers to operate on based on what was selected for [txt_type] and [side]
        setup_layers()
    End Sub
    ''' <summary>
    ''' An unchecked top button sets side 2 (bottom), and draw_reference_grid reads that value to
    ''' choose the side it draws on.
    ''' </summary>
    Public Sub Rb_top_sideCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_top_side.CheckedChanged
        If Me.rb_top_side.Checked = True Then
            Module_Public_Items.side = 1
        Else
            Module_Public_Items.side = 2
        End If
        'set up the layers to operate on based on what was selected for [txt_type] and [side]
        setup_layers()
    End Sub
    ''' <summary>
    ''' The hide button also changes colour inside hide_refdes while the routine runs.
    ''' </summary>
    Public Sub Cmd_hideClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_hide.Click
        hide_refdes()
    End Sub
    ''' <summary>
    ''' restore switches units itself, so this handler does not.
    ''' </summary>
    Public Sub Cmd_restoreClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_restore.Click
        restore()
    End Sub
    Private Sub cmd_draw_reference_grid_Click(sender As System.Object, e As System.EventArgs) Handles cmd_draw_reference_grid.Click
        draw_reference_grid()
    End Sub

    Private Sub cmd_delete_reference_grid_Click(sender As System.Object, e As System.EventArgs) Handles cmd_delete_reference_grid.Click
        delete_reference_grid()
    End Sub
    ''' <summary>
    ''' Draws, for each selected component, the assembly extents and the get_rekt rectangle with h
    ''' scaled by l_factor on DTR_BD, waits on a message box so the user can look, then deletes
    ''' both. It has no Handles clause, so no control event runs it.
    ''' </summary>
    Private Sub cmd_test_Click(sender As System.Object, e As System.EventArgs)
        Dim comp As Component
        Dim comps As Components
        Dim rct_pts As Object
        Dim lyr As UserLayer
        Dim a As UserLayerGfx
        Dim b As UserLayerGfx = Nothing
        Dim current_unit As Integer
        Dim fabtxt As FabricationLayerText
        Dim fabtxts As FabricationLayerTexts
        Dim l_factor As Double = Main_Form.txt_assyplace_l_factor.Text
        Dim h_factor As Double = Main_Form.txt_assyplace_h_factor.Text

        current_unit = Automation_Module.doc.CurrentUnit
        Automation_Module.doc.CurrentUnit = EPcbUnit.epcbUnitMils
        lyr = doc.FindUserLayer("DTR_BD")
        comps = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")

        For Each comp In comps
            ' Assembly extents are used whatever txt_type is set to.
            Module_Public_Items.get_extents_for_assytxt(comp)
            rct_pts = New Object(2, 4) {}
            rct_pts(0, 0) = Module_Public_Items.minx : rct_pts(1, 0) = Module_Public_Items.miny : rct_pts(2, 0) = 0
            rct_pts(0, 1) = Module_Public_Items.maxx : rct_pts(1, 1) = Module_Public_Items.miny : rct_pts(2, 1) = 0
            rct_pts(0, 2) = Module_Public_Items.maxx : rct_pts(1, 2) = Module_Public_Items.maxy : rct_pts(2, 2) = 0
            rct_pts(0, 3) = Module_Public_Items.minx : rct_pts(1, 3) = Module_Public_Items.maxy : rct_pts(2, 3) = 0
            rct_pts(0, 4) = Module_Public_Items.minx : rct_pts(1, 4) = Module_Public_Items.miny : rct_pts(2, 4) = 0
            a = doc.PutUserLayerGfx(lyr, 2, 5, rct_pts, False, Nothing, doc.CurrentUnit)

            fabtxts = comp.FabricationLayerTexts(EPcbFabricationType.epcbFabAssembly, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
            For Each fabtxt In fabtxts
                If fabtxt.TextString = comp.RefDes Then
                    Module_Public_Items.rct = Nothing
                    Module_Public_Items.rct = Module_Public_Items.get_rekt(fabtxt)
                    Module_Public_Items.rct.h = fabtxt.Format.Height(EPcbUnit.epcbUnitCurrent) * l_factor
                    Module_Public_Items.mode = 1
                    Module_Public_Items.resize_rct()

                    ' The shared extents are overwritten with the rectangle's corners, so anything
                    ' that reads minx through maxy afterwards sees the text's rectangle instead of
                    ' the component's extents.
                    Module_Public_Items.minx = Module_Public_Items.rct.cx - (Module_Public_Items.rct.x / 2)
                    Module_Public_Items.miny = Module_Public_Items.rct.cy - (Module_Public_Items.rct.y / 2)
                    Module_Public_Items.maxx = Module_Public_Items.rct.cx + (Module_Public_Items.rct.x / 2)
                    Module_Public_Items.maxy = Module_Public_Items.rct.cy + (Module_Public_Items.rct.y / 2)

                    rct_pts = New Object(2, 4) {}
                    rct_pts(0, 0) = Module_Public_Items.minx : rct_pts(1, 0) = Module_Public_Items.miny : rct_pts(2, 0) = 0
                    rct_pts(0, 1) = Module_Public_Items.maxx : rct_pts(1, 1) = Module_Public_Items.miny : rct_pts(2, 1) = 0
                    rct_pts(0, 2) = Module_Public_Items.maxx : rct_pts(1, 2) = Module_Public_Items.maxy : rct_pts(2, 2) = 0
                    rct_pts(0, 3) = Module_Public_Items.minx : rct_pts(1, 3) = Module_Public_Items.maxy : rct_pts(2, 3) = 0
                    rct_pts(0, 4) = Module_Public_Items.minx : rct_pts(1, 4) = Module_Public_Items.miny : rct_pts(2, 4) = 0
                    b = doc.PutUserLayerGfx(lyr, 2, 5, rct_pts, False, Nothing, doc.CurrentUnit)
                End If
            Next
            ' The message box holds the loop so both outlines stay visible until it is dismissed.
            MsgBox("see boxes")
            a.Delete()
            b.Delete()
        Next
        Automation_Module.doc.CurrentUnit = current_unit
    End Sub

    ''' <summary>
    ''' Delegates to evaluate_text_orientation_radio_buttons like the other orientation buttons.
    ''' </summary>
    Private Sub rb_txt_vertical_CheckedChanged(sender As Object, e As EventArgs) Handles rb_txt_vertical.CheckedChanged
        evaluate_text_orientation_radio_buttons()
    End Sub

    Private Sub rb_follow_part_CheckedChanged(sender As Object, e As EventArgs) Handles rb_follow_part.CheckedChanged
        evaluate_text_orientation_radio_buttons()
    End Sub

    Private Sub txt_aspect_ratio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_aspect_ratio.TextChanged
        ' Only input that verify_numeric_input accepts is stored. The value goes to aspect_ratio,
        ' to old_aspect_ratio as the last good value, and to the main form's box.
        Dim result As Boolean = Module_Public_Items.verify_numeric_input(Me.txt_aspect_ratio)
        If result = True Then
            Try
                Module_Public_Items.aspect_ratio = Me.txt_aspect_ratio.Text
                Module_Public_Items.old_aspect_ratio = Me.txt_aspect_ratio.Text
                Main_Form.txt_aspect_ratio.Text = aspect_ratio
            Catch ex As Exception
                ' If the conversion throws, the shared values keep their previous contents.
                Exit Sub
            End Try

        Else
            ' Rejected input is replaced by the last accepted value; setting Text raises this
            ' handler again with that value.
            Me.txt_aspect_ratio.Text = old_aspect_ratio
        End If
    End Sub

    ''' <summary>
    ''' The silkscreen txt_type is set by Rb_assyCheckedChanged when the assembly button is
    ''' unchecked, so this handler has nothing to do.
    ''' </summary>
    Private Sub rb_silk_CheckedChanged(sender As Object, e As EventArgs) Handles rb_silk.CheckedChanged

    End Sub
End Class
