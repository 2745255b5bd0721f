Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts an engraving job. It rescales large layouts to a fixed display accuracy and splits
    ''' the items into groups whose boxes touch or overlap. It then fills the black or grey working
    ''' bitmap over each item's box. The engraving window opens only if every group's far edges fit
    ''' within the machine travel; otherwise a message is shown and the handler returns.
    ''' </summary>
    Private Sub tsmBeginDraw_Click(sender As System.Object, e As System.EventArgs) Handles tsmBeginDraw.Click
        ' The upper bound is intPictureCount - 1. With no pictures this is -1, which VB accepts as
        ' an empty array.
        Dim sigFilmWholePictureFrom(Data.intPictureCount - 1) As Single
        ' Each of the four arrays holds one Single per picture index, parallel to
        ' pointPictureStartPosition and sizePictureSize. The rescale branch below writes all four
        ' for every picture. When that branch is skipped, every slot keeps the Single default of
        ' 0.
        Dim sigFilmWholePictureFromy(Data.intPictureCount - 1) As Single
        ' Width and height are stored as two separate Singles per picture. Both come from the
        ' Width and Height of the same sizePictureSize element that the start point belongs to.
        Dim sigFilmWholePicturePictureWidth(Data.intPictureCount - 1) As Single
        Dim sigFilmWholePicturePictureHeight(Data.intPictureCount - 1) As Single

        ' Or means either side reaching 400 triggers the rescale, so a 300 by 450 area qualifies.
        ' Smaller areas keep their current accuracy, positions and fonts.
        If Data.intActiveFormH >= 400 Or Data.intActiveFormW >= 400 Then
            ' With no pictures the conversion loop is skipped. The accuracy still switches to 10,
            ' and the active form is still refreshed below.
            If Data.intPictureCount > 0 Then
                ' m is the picture index shared by every per-picture array in Data. Slot m of each
                ' local array therefore describes the same picture as slot m of
                ' pointPictureStartPosition and sizePictureSize.
                For m As Integer = 0 To Data.intPictureCount - 1
                    ' These conversions run before intShowAccurance is changed below.
                    sigFilmWholePictureFrom(m) = FunctionCollection.ShowDistanceToDrawDistance(Data.pointPictureStartPosition(m).X)
                    sigFilmWholePictureFromy(m) = FunctionCollection.ShowDistanceToDrawDistance(Data.pointPictureStartPosition(m).Y)
                    sigFilmWholePicturePictureWidth(m) = FunctionCollection.ShowDistanceToDrawDistance(Data.sizePictureSize(m).Width)
                    sigFilmWholePicturePictureHeight(m) = FunctionCollection.ShowDistanceToDrawDistance(Data.sizePictureSize(m).Height)
                Next
            End If
            ' The previous accuracy is kept only for the font ratio below. intShowAccurance itself
            ' stays 10 when this handler ends.
            Dim intShowAcc As Integer
            ' intShowAcc is the only copy of the accuracy that was in force before this job. Once
            ' the next line runs, that value can no longer be read from Data. A stored accuracy of
            ' 0 would make the font ratio below infinite.
            intShowAcc = Data.intShowAccurance
            ' The new accuracy is set on every run. A layout already at 10 gets a font ratio of
            ' exactly 1 and keeps its font sizes, so running this handler a second time does not
            ' grow the fonts again.
            Data.intShowAccurance = 10
            ' Runs after intShowAccurance becomes 10, so it sees the new value.
            Data.NewActiveForm.RefreshActiveSizeLocation()
            ' This second pass again walks every picture. Unlike the first pass, it runs after
            ' intShowAccurance has become 10 and after the active form has been refreshed.
            If Data.intPictureCount > 0 Then
                For m As Integer = 0 To Data.intPictureCount - 1
                    ' Every box computation below reads these draw positions and sizes. They are
                    ' refreshed here for each picture, after the switch to 10.
                    FunctionCollection.RefreshPictureLocation(Data.sigPictureDrawStartPositionX(m), Data.sigPictureDrawStartPositiony(m), m)
                    ' For picture m, the location is set before the size. Each call receives
                    ' picture m's own stored draw values with m as its last argument, so the
                    ' pictures are updated one at a time in index order.
                    FunctionCollection.RefreshPictureSize(Data.sigDrawPictureSizeWidth(m), Data.sigDrawPictureSizeHeight(m), m)

                    ' Type 1 items carry a font, whose size scales by the new accuracy over the
                    ' old one.
                    If Data.intContainType(m) = ContainType.Text Then
                        ' fontTextFontSize is a Single, so the Double product of the size and the
                        ' ratio is narrowed to Single when it is stored. The right-hand side of
                        ' the Font assignment below reads Name and Style from the old Font before
                        ' the array slot is replaced.
                        Dim fontTextFontSize As Single
                        ' "/" on two Integers gives a Double in VB, so the ratio is not truncated.
                        ' Example: old accuracy 4 and size 12 give 12 × 10 / 4 = 30.
                        fontTextFontSize = Data.fontTextFont(m).Size * (Data.intShowAccurance / intShowAcc)
                        ' Font size cannot be changed on an existing Font, so a new Font with the
                        ' same name and style replaces it.
                        Data.fontTextFont(m) = New Font(Data.fontTextFont(m).Name, fontTextFontSize, Data.fontTextFont(m).Style)
                    End If
                Next
            End If
            ' Redraws once, after every position, size and font has been updated.
            Data.NewActiveForm.RefreshActive()
        End If

        ' Each job gets a fresh 500 by 500 working bitmap in place of the previous one. The black
        ' or grey bitmap below refers to this same object.
        Data.bitmapWholeDrawPicture = New Bitmap(500, 500)

        ' Runs after the new bitmap is assigned, so it sees the fresh one.
        Me.RefreshDrawActive()

        ' The local keeps the selection count from before the clear below.
        ' Data.intSelectedPictureTotal itself is still 0 when this handler returns, whichever exit
        ' path is taken.
        Dim intSelectedPictureTotal As Integer
        intSelectedPictureTotal = Data.intSelectedPictureTotal
        ' intDrawCount restarts at 0 and rises by one per picture in the loop below. The selection
        ' count is cleared before the refresh, so the redraw happens with nothing selected.
        Data.intDrawCount = 0
        Data.intSelectedPictureTotal = 0
        ' Refresh repaints at once instead of queueing the paint, so the cleared selection is
        ' drawn before the long grouping work below. Form.ActiveForm is whichever form of this
        ' application is active now, which need not be Me, and it is Nothing when none is active.
        Form.ActiveForm.Refresh()


        ' Builds 1-based draw rectangles: slot 0 is unused and picture m goes to slot m + 1. ReDim
        ' Preserve grows both arrays by one slot per picture and keeps the earlier slots.
        For m As Integer = 0 To Data.intPictureCount - 1
            ' The counter rises before the ReDim, so picture 0 makes the upper bound 1. Example:
            ' three pictures end with intDrawCount at 3, and both arrays hold slots 0 to 3.
            Data.intDrawCount = Data.intDrawCount + 1
            ReDim Preserve Data.pointDrawStartPoint(Data.intDrawCount)
            ' Point and Size are structures, so the X, Y, Width and Height assignments below
            ' change the array elements in place.
            ReDim Preserve Data.sizeDrawSize(Data.intDrawCount)
            ' The width is trimmed so the rectangle stops at the right edge of
            ' bitmapWholeActivePicture. Example: X = 450, width 100, bitmap width 500 gives width
            ' 50.
            If Data.pointPictureStartPosition(m).X + Data.sizePictureSize(m).Width > Data.bitmapWholeActivePicture.Width Then
                ' The trimmed width can be zero or negative when X lies at or past the right edge.
                ' Example: X = 520 with a bitmap 500 wide gives width -20.
                Data.sizeDrawSize(Data.intDrawCount).Width = Data.bitmapWholeActivePicture.Width - Data.pointPictureStartPosition(m).X
            Else
                ' Whenever the trim test above is false, the stored width is copied unchanged,
                ' including a negative one.
                Data.sizeDrawSize(Data.intDrawCount).Width = Data.sizePictureSize(m).Width
            End If
            ' The height is trimmed the same way at the bottom edge of bitmapWholeActivePicture.
            If Data.pointPictureStartPosition(m).Y + Data.sizePictureSize(m).Height > Data.bitmapWholeActivePicture.Height Then
                ' Example: Y = 480, height 60 and bitmap height 500 give height 20.
                Data.sizeDrawSize(Data.intDrawCount).Height = Data.bitmapWholeActivePicture.Height - Data.pointPictureStartPosition(m).Y
            Else
                Data.sizeDrawSize(Data.intDrawCount).Height = Data.sizePictureSize(m).Height
            End If
            ' A negative start is moved to 0. This is done separately from the width and height
            ' trim above.
            If Data.pointPictureStartPosition(m).X < 0 Then
                ' Only the start moves, and the width found above is kept, so the rectangle's far
                ' edge shifts by the clamp. Example: X = -30 with width 100 gives a rectangle from
                ' 0 to 100 instead of -30 to 70.
                Data.pointDrawStartPoint(Data.intDrawCount).X = 0
            Else
                Data.pointDrawStartPoint(Data.intDrawCount).X = Data.pointPictureStartPosition(m).X
            End If
            If Data.pointPictureStartPosition(m).Y < 0 Then
                ' The same holds for Y. Example: Y = -15 with height 40 gives a rectangle from 0
                ' to 40.
                Data.pointDrawStartPoint(Data.intDrawCount).Y = 0
            Else
                Data.pointDrawStartPoint(Data.intDrawCount).Y = Data.pointPictureStartPosition(m).Y
            End If
        Next

        ' Row m of intFirst holds m itself in column 0, followed by every later picture whose box
        ' meets picture m's box. intCount(m) holds how many partners follow column 0, so a row
        ' runs from column 0 to intCount(m) inclusive. Both dimensions are sized to
        ' intPictureCount, so a row can hold every picture once merging has filled it.
        ReDim Data.intFirst(Data.intPictureCount - 1, Data.intPictureCount - 1)
        ' With zero pictures both arrays are empty and intLength becomes 0. The grouping loops,
        ' the group-edge loops and the travel check then run no passes, so the engraving window
        ' still opens.
        ReDim Data.intCount(Data.intPictureCount - 1)

        ' For each picture, this pass lists the later pictures whose boxes meet its box.
        For m As Integer = 0 To Data.intPictureCount - 1
            ' Because column 0 holds the row's own index, two rows can also match through their
            ' first pictures during the merge below.
            Data.intFirst(m, 0) = m
            ' intTime counts the partners found for m in this pass, and it is also the column
            ' where the next partner is stored. It is reset to 0 for each m.
            Dim intTime As Integer = 0
            ' Starting at m + 1 tests each pair once. The pair is recorded only in the row of the
            ' lower index, and the merge below joins rows through their shared indexes.
            For n As Integer = m + 1 To Data.intPictureCount - 1
                ' These locals are declared without initializers inside the loop body. VB keeps
                ' such block locals from one pass to the next. An intContainType outside 0 to 4,
                ' which no Case assigns, therefore reuses the box from the previous pass, or zeros
                ' on the very first pass.
                Dim sigPicture1StartPositionX As Single
                Dim sigPicture1StartPositiony As Single
                Dim sigPicture1SizeHeight As Single
                Dim sigPicture1SizeWidth As Single

                Dim sigPicture2StartPositionX As Single
                Dim sigPicture2StartPositiony As Single
                Dim sigPicture2SizeHeight As Single
                Dim sigPicture2SizeWidth As Single
                ' Builds picture m's box in draw coordinates. sigPicture1StartPositionX and
                ' sigPicture1StartPositiony hold the left and top edges. sigPicture1SizeHeight
                ' holds the right edge and sigPicture1SizeWidth the bottom edge; they are edges,
                ' not sizes. Every box variable in this method pairs its names with edges the same
                ' way.
                Select Case Data.intContainType(m)
                    ' For types 1 and 0, the right edge is X + width and the bottom edge is Y +
                    ' height, capped at intActiveFormW and intActiveFormH. A start is set to 0
                    ' only when the stored start itself is negative. Example: X = -20, width 100,
                    ' form width 80 gives left 0 and right 80.
                    Case ContainType.Text
                        ' Example: X = 30 with width 50 gives a right edge of 80 before the cap.
                        sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                        sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                        sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m)
                        sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m)
                        ' The cap tests the far edge, so a box that starts inside the form but
                        ' runs past it ends at intActiveFormW. Example: X = 450, width 100 and
                        ' form width 500 give right edge 500.
                        If sigPicture1SizeHeight > Data.intActiveFormW Then
                            sigPicture1SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture1SizeWidth > Data.intActiveFormH Then
                            sigPicture1SizeWidth = Data.intActiveFormH
                        End If
                        ' For Text and Picture the clamp reads the stored start. No padding has
                        ' moved the edge, so this gives the same result as testing the local copy
                        ' that was just set from it.
                        If Data.sigPictureDrawStartPositionX(m) < 0 Then
                            sigPicture1StartPositionX = 0
                        End If
                        If Data.sigPictureDrawStartPositiony(m) < 0 Then
                            sigPicture1StartPositiony = 0
                        End If
                        ' A negative width or height means the item extends left or up from its
                        ' anchor. The anchor then becomes the far edge, and anchor plus size the
                        ' near edge. Example: X = 100, width -40 gives left 60 and right 100.
                        ' These edges are set after the caps above and are not capped again. A
                        ' zero width or height matches none of these branches, so the values from
                        ' above stay.
                        If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                            ' This edge can fall below 0 even though the clamp above ran, because
                            ' it is rebuilt from anchor and size. Example: X = 20 and width -50
                            ' with a positive height give left -30 and right 20.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            ' The anchor replaces the far edge that was capped above, so the
                            ' form-width cap no longer holds on this axis.
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' Only the vertical edges are rebuilt here, and the horizontal edges
                            ' keep their capped and clamped values. Example: Y = 90 with height
                            ' -30 gives top 60 and bottom 90.
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' With both sizes negative, every edge is rebuilt from anchor and
                            ' size. None of the caps or clamps above survives for this box.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        End If
                    Case ContainType.Picture
                        ' Example: X = 100, Y = 40, width 200 and height 80 on a form 250 by 100
                        ' give right edge 250 and bottom edge 100 after the caps.
                        sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                        sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                        sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m)
                        sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m)
                        If sigPicture1SizeHeight > Data.intActiveFormW Then
                            sigPicture1SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture1SizeWidth > Data.intActiveFormH Then
                            sigPicture1SizeWidth = Data.intActiveFormH
                        End If
                        ' A start of exactly 0 is left as it is. Only values below 0 are raised to
                        ' 0.
                        If Data.sigPictureDrawStartPositionX(m) < 0 Then
                            sigPicture1StartPositionX = 0
                        End If
                        If Data.sigPictureDrawStartPositiony(m) < 0 Then
                            sigPicture1StartPositiony = 0
                        End If
                        ' When both sizes are positive, this empty branch keeps the capped box and
                        ' none of the ElseIf branches runs. A zero size on either axis fails all
                        ' four tests, so the capped box stays in that case too.
                        If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                            ' Example: X = 300 with width -120 gives left 180 and right 300.
                            ' Neither edge is tested against intActiveFormW again.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' Both axes are rebuilt from the anchor and the negative sizes, so on
                            ' each axis the box runs from anchor plus size to the anchor.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        End If
                    ' Type 4 widens the box by sigLineWidth on every side so the stroke is
                    ' counted. Example: X = 100, Y = 50, width 40, height 30, line width 2 gives
                    ' left 98, top 48, right 142 and bottom 82. A negative size switches which
                    ' edge comes from the anchor, as in the ElseIf branches.
                    Case ContainType.Ellipse
                        ' The >= tests send a zero size to the padding branch for that axis, so a
                        ' flat ellipse still gets a box two line widths across. Example: X = 50,
                        ' width 0 and line width 3 give left 47 and right 53.
                        If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                            ' With a negative height, the anchor Y becomes the bottom edge, padded
                            ' downward, and Y + height becomes the top edge, padded upward.
                            ' Example: Y = 100, height -40 and line width 2 give top 58 and bottom
                            ' 102.
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                            ' Here the anchor X is the right edge and X + width the left, each
                            ' padded outward. Example: X = 100, width -40 and line width 2 give
                            ' right 102 and left 58.
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' With both sizes negative, each far edge is the anchor plus the line
                            ' width and each near edge is anchor plus size minus the line width.
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                        End If
                        ' The caps run after the line-width padding, so a stroke near the border
                        ' cannot push an edge past the form or below 0.
                        If sigPicture1SizeHeight > Data.intActiveFormW Then
                            sigPicture1SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture1SizeWidth > Data.intActiveFormH Then
                            sigPicture1SizeWidth = Data.intActiveFormH
                        End If
                        ' The clamp reads the padded edge, not the stored start. Example: an
                        ' ellipse at X = 1 with line width 3 gets left 0 rather than -2.
                        If sigPicture1StartPositionX < 0 Then
                            sigPicture1StartPositionX = 0
                        End If
                        If sigPicture1StartPositiony < 0 Then
                            sigPicture1StartPositiony = 0
                        End If
                        ' This is the same reversal as for types 0 and 1. It runs after the caps,
                        ' so on a strictly negative axis the edges come from anchor and size
                        ' alone. A zero size keeps the padded, capped values.
                        If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                            ' This replaces the padded horizontal edges. Example: X = 100, width
                            ' -40 and line width 2 first gave left 58 and right 102, and now give
                            ' left 60 and right 100. The vertical edges keep their padding.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' Example: Y = 100, height -40 and line width 2 turn top 58 and bottom
                            ' 102 into 60 and 100. The horizontal edges keep their padding.
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' With both sizes negative, no padding, cap or clamp remains on either
                            ' axis. The box runs exactly from anchor plus size to anchor.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        End If
                    ' Type 2 pads each side by sigLineWidth when neither width nor height is
                    ' negative. With a negative height, the vertical margin doubles. Example: Y =
                    ' 100, height -40, line width 3 gives top 54 and bottom 106. Type 2 has no
                    ' reversal step after its caps.
                    Case ContainType.Line
                        ' A zero height takes this branch. Example: X = 10, Y = 10, width 80,
                        ' height 0 and line width 2 give left 8, top 8, right 92 and bottom 12.
                        If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                            ' The horizontal edges on this branch use a single line width.
                            ' Example: X = 20, width 60 and line width 3 give left 17 and right
                            ' 83.
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - (Data.sigLineWidth(m) * 2)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + (Data.sigLineWidth(m) * 2)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                            ' A negative width with a non-negative height pads by one line width
                            ' on each side of both axes. Only the branches with a negative height
                            ' double the vertical margin.
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' Example: X = 100, Y = 100, width -40, height -40 and line width 2
                            ' give left 58, top 58, right 102 and bottom 102.
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                        End If
                        ' No reversal follows, so these caps and clamps give the final Line box. A
                        ' Line keeps its stroke padding on every axis, even when a size is
                        ' negative.
                        If sigPicture1SizeHeight > Data.intActiveFormW Then
                            sigPicture1SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture1SizeWidth > Data.intActiveFormH Then
                            sigPicture1SizeWidth = Data.intActiveFormH
                        End If
                        If sigPicture1StartPositionX < 0 Then
                            sigPicture1StartPositionX = 0
                        End If
                        If sigPicture1StartPositiony < 0 Then
                            sigPicture1StartPositiony = 0
                        End If
                    ' Type 3 follows the type 4 rules: padding by sigLineWidth, caps, then the
                    ' reversal step for negative sizes.
                    Case ContainType.Rectangle
                        ' Example: X = 0, Y = 0, width 50, height 50 and line width 4 give left
                        ' -4, top -4, right 54 and bottom 54. The clamps below then raise left and
                        ' top to 0.
                        If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' Example: Y = 200, height -50 and line width 1 give top 149 and
                            ' bottom 201 here. With a positive width, the reversal below then
                            ' narrows them to 150 and 200.
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                        End If
                        If sigPicture1SizeHeight > Data.intActiveFormW Then
                            sigPicture1SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture1SizeWidth > Data.intActiveFormH Then
                            sigPicture1SizeWidth = Data.intActiveFormH
                        End If
                        If sigPicture1StartPositionX < 0 Then
                            sigPicture1StartPositionX = 0
                        End If
                        If sigPicture1StartPositiony < 0 Then
                            sigPicture1StartPositiony = 0
                        End If
                        ' A zero width or height fails every test in this chain, so such a
                        ' rectangle keeps its padded and capped box.
                        If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                            ' Example: X = 100, width -40 and line width 2 end as left 60 and
                            ' right 100. This undoes both the padding and any clamp on this axis.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                            ' Both axes are rebuilt here, so a rectangle with two negative sizes
                            ' has no stroke margin in the overlap test.
                            sigPicture1StartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPicture1SizeHeight = Data.sigPictureDrawStartPositionX(m)
                            sigPicture1StartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPicture1SizeWidth = Data.sigPictureDrawStartPositiony(m)
                        End If
                End Select

                ' Builds picture n's box with the same rules used for picture m above.
                ' sigPicture2SizeHeight is the right edge and sigPicture2SizeWidth the bottom
                ' edge. Both blocks must stay identical, or a pair could group differently
                ' depending on which side of the comparison each picture is on.
                Select Case Data.intContainType(n)
                    ' Example: picture n at X = 60, Y = 0 with width 40 and height 20 gives left
                    ' 60, top 0, right 100 and bottom 20. A picture m whose right edge is 60 is
                    ' then joined with it by the edge-sharing rule below.
                    Case ContainType.Text
                        sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                        sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                        sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n)
                        sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n)
                        If sigPicture2SizeHeight > Data.intActiveFormW Then
                            sigPicture2SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture2SizeWidth > Data.intActiveFormH Then
                            sigPicture2SizeWidth = Data.intActiveFormH
                        End If
                        ' Example: picture n at X = -10 with width 30 gives left 0 and right 20.
                        ' The right edge is built from the stored start before the clamp.
                        If Data.sigPictureDrawStartPositionX(n) < 0 Then
                            sigPicture2StartPositionX = 0
                        End If
                        If Data.sigPictureDrawStartPositiony(n) < 0 Then
                            sigPicture2StartPositiony = 0
                        End If
                        If Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then
                            ' Example: picture n at X = 50 with width -20 and a positive height
                            ' gives left 30 and right 50.
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        End If
                    Case ContainType.Picture
                        ' For picture n, as for picture m, image boxes carry no stroke padding,
                        ' and sigLineWidth is not read for this type.
                        sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                        sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                        sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n)
                        sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n)
                        If sigPicture2SizeHeight > Data.intActiveFormW Then
                            sigPicture2SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture2SizeWidth > Data.intActiveFormH Then
                            sigPicture2SizeWidth = Data.intActiveFormH
                        End If
                        If Data.sigPictureDrawStartPositionX(n) < 0 Then
                            sigPicture2StartPositionX = 0
                        End If
                        If Data.sigPictureDrawStartPositiony(n) < 0 Then
                            sigPicture2StartPositiony = 0
                        End If
                        ' When both sizes are positive, picture n keeps its capped box. A zero
                        ' size keeps it as well, because no branch matches.
                        If Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then
                            ' Example: picture n at X = 400 with width -100 gives left 300 and
                            ' right 400.
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        End If
                    Case ContainType.Ellipse
                        ' Example: picture n at X = 40, Y = 40 with width 20, height 20 and line
                        ' width 1 gives left 39, top 39, right 61 and bottom 61 before the caps.
                        If Data.sigDrawPictureSizeWidth(n) >= 0 And Data.sigDrawPictureSizeHeight(n) >= 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) >= 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) >= 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) - Data.sigLineWidth(n)
                        End If
                        ' For picture n, as for m, the caps come after the padding and before the
                        ' reversal. An ellipse with a negative size can therefore still end with
                        ' edges past the form.
                        If sigPicture2SizeHeight > Data.intActiveFormW Then
                            sigPicture2SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture2SizeWidth > Data.intActiveFormH Then
                            sigPicture2SizeWidth = Data.intActiveFormH
                        End If
                        If sigPicture2StartPositionX < 0 Then
                            sigPicture2StartPositionX = 0
                        End If
                        If sigPicture2StartPositiony < 0 Then
                            sigPicture2StartPositiony = 0
                        End If
                        ' When both sizes are positive, picture n keeps its padded and capped
                        ' ellipse box. Only a strictly negative size rebuilds an axis.
                        If Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        End If
                    Case ContainType.Line
                        ' For picture n, as for m, a Line is padded on both sides of both axes. A
                        ' line of zero height still has a box one line width above it and one
                        ' below it.
                        If Data.sigDrawPictureSizeWidth(n) >= 0 And Data.sigDrawPictureSizeHeight(n) >= 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) >= 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) + Data.sigLineWidth(n)
                            ' Example: picture n at Y = 80 with height -20 and line width 2 gives
                            ' top 56 and bottom 84. This is the same doubled margin used for
                            ' picture m.
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) - (Data.sigLineWidth(n) * 2)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) - Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + (Data.sigLineWidth(n) * 2)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) >= 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) - Data.sigLineWidth(n)
                        End If
                        If sigPicture2SizeHeight > Data.intActiveFormW Then
                            sigPicture2SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture2SizeWidth > Data.intActiveFormH Then
                            sigPicture2SizeWidth = Data.intActiveFormH
                        End If
                        If sigPicture2StartPositionX < 0 Then
                            sigPicture2StartPositionX = 0
                        End If
                        If sigPicture2StartPositiony < 0 Then
                            sigPicture2StartPositiony = 0
                        End If
                    Case ContainType.Rectangle
                        ' Example: picture n at X = 10, Y = 10 with width 30, height 30 and line
                        ' width 2 gives left 8, top 8, right 42 and bottom 42.
                        If Data.sigDrawPictureSizeWidth(n) >= 0 And Data.sigDrawPictureSizeHeight(n) >= 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) >= 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) >= 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) - Data.sigLineWidth(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n) + Data.sigLineWidth(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n) + Data.sigLineWidth(n)
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n) - Data.sigLineWidth(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n) - Data.sigLineWidth(n)
                        End If
                        If sigPicture2SizeHeight > Data.intActiveFormW Then
                            sigPicture2SizeHeight = Data.intActiveFormW
                        End If
                        If sigPicture2SizeWidth > Data.intActiveFormH Then
                            sigPicture2SizeWidth = Data.intActiveFormH
                        End If
                        If sigPicture2StartPositionX < 0 Then
                            sigPicture2StartPositionX = 0
                        End If
                        If sigPicture2StartPositiony < 0 Then
                            sigPicture2StartPositiony = 0
                        End If
                        ' The reversal for picture n mirrors the one for m, so on a strictly
                        ' negative axis the stroke padding is dropped again.
                        If Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then

                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) > 0 Then
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) > 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            ' Example: picture n at Y = 60 with height -20, line width 3 and a
                            ' positive width first gives top 37 and bottom 63, then top 40 and
                            ' bottom 60 here.
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        ElseIf Data.sigDrawPictureSizeWidth(n) < 0 And Data.sigDrawPictureSizeHeight(n) < 0 Then
                            sigPicture2StartPositionX = Data.sigPictureDrawStartPositionX(n) + Data.sigDrawPictureSizeWidth(n)
                            sigPicture2SizeHeight = Data.sigPictureDrawStartPositionX(n)
                            sigPicture2StartPositiony = Data.sigPictureDrawStartPositiony(n) + Data.sigDrawPictureSizeHeight(n)
                            sigPicture2SizeWidth = Data.sigPictureDrawStartPositiony(n)
                        End If
                End Select
                ' Two boxes are apart only when one lies wholly left of, right of, above or below
                ' the other. The tests are strict, so boxes that share just an edge count as
                ' overlapping. Example: box 1 with right edge 50 and box 2 with left edge 50 are
                ' joined. In every other case n is listed in row m.
                If sigPicture1StartPositionX > sigPicture2SizeHeight Or sigPicture1SizeHeight < sigPicture2StartPositionX Or sigPicture1StartPositiony > sigPicture2SizeWidth Or sigPicture1SizeWidth < sigPicture2StartPositiony Then

                Else
                    ' The count rises before the store, so the first partner lands in column 1,
                    ' directly after m's own index in column 0.
                    intTime = intTime + 1
                    ' Example: with pictures 0, 1 and 2, where only 0 and 2 meet, row 0 becomes
                    ' [0, 2] with intCount(0) = 1. Row 1 is [1] and row 2 is [2], each with a
                    ' count of 0.
                    Data.intFirst(m, intTime) = n
                End If
            Next
            ' intCount(m) is the number of partners, not the row length. The row spans columns 0
            ' to intTime.
            Data.intCount(m) = intTime
        Next

        ' Stays True from the moment a shared index is found until the merge of that pair is
        ' complete.
        Dim bIsContinue As Boolean = False

        ' intLength counts the live rows of intFirst and intCount. It starts at one row per
        ' picture and falls by one for each merge. Rows at or past it are leftovers from removed
        ' groups and are not read by the code below.
        Data.intLength = Data.intPictureCount
        ' isContinue starts True so that the Do While body runs at least once. Each pass clears it
        ' and only a found match sets it again, so the loop ends after the first pass that merges
        ' nothing.
        Dim isContinue As Boolean
        isContinue = True
        ' Joins the overlap rows into groups. When two rows share any picture index, the members
        ' of the higher row are merged into the lower row and the higher row is removed. Pictures
        ' linked through a chain of overlaps therefore end up in one group. Example: 0 overlaps 1,
        ' 1 overlaps 2, and nothing touches 3. The rows [0,1], [1,2], [2], [3] become [0,1,2] and
        ' [3], and intLength drops from 4 to 2.
        Do While isContinue = True
            isContinue = False
            ' The upper bound is read once, when the For starts. Merges lower intLength during the
            ' pass, and the check at there2 ends the pass once m reaches the last live row.
            For m As Integer = 0 To Data.intLength - 1
                ' A row with no partners is never used as the left side of a merge. Its picture
                ' can still be absorbed when an earlier row lists it.
                If Data.intCount(m) = 0 Then
                Else
                    ' This bound is also fixed when the inner For starts. That is why n is stepped
                    ' back and checked against intLength after each removal below.
                    For n As Integer = m + 1 To Data.intLength - 1
                        ' Both column loops run from 0 to the row's count inclusive, so every
                        ' member of each row, its first picture included, takes part in the
                        ' comparison.
                        For m1 As Integer = 0 To Data.intCount(m)
                            For n1 As Integer = 0 To Data.intCount(n)
                                ' Any shared index means the two groups touch. bIsContinue carries
                                ' the match out of both inner loops through the labels out and
                                ' there. It is cleared again once the merge below has finished.
                                If Data.intFirst(m, m1) = Data.intFirst(n, n1) Then
                                    ' bIsContinue lets the exits through out and there see the
                                    ' match. isContinue makes the Do While run another full pass
                                    ' after this one ends.
                                    bIsContinue = True
                                    isContinue = True
                                    GoTo out
                                End If
                            Next
out:
                            If bIsContinue = True Then
                                GoTo there
                            End If
                        Next
there:
                        ' With no shared index, bIsContinue is still False here. Nothing changes,
                        ' and the For moves on to the next row n.
                        If bIsContinue = True Then
                            Dim check As Boolean
                            ' check is set again by the scan of row m for each member of row n
                            ' before it is read at bu.
                            check = True
                            ' Copies into row m each member of row n that row m does not already
                            ' hold. check ends True only when the scan of row m found no equal
                            ' entry. A row never holds the same index twice, so it never needs
                            ' more than intPictureCount columns, which is the width intFirst was
                            ' given.
                            For n2 As Integer = 0 To Data.intCount(n)
                                ' intCount(m) is read again each time this inner For starts, so
                                ' members appended earlier in the same copy are included in the
                                ' scan.
                                For m1 As Integer = 0 To Data.intCount(m)
                                    ' check turns True on each mismatch. It stays False only when
                                    ' an equal entry sends control to bu, so its value at bu
                                    ' reflects the whole scan.
                                    If Data.intFirst(m, m1) <> Data.intFirst(n, n2) Then
                                        check = True
                                    Else
                                        check = False
                                        GoTo bu
                                    End If
                                Next
bu:
                                ' Example: row m = [0, 1] and row n = [1, 2]. Index 1 is found and
                                ' skipped, index 2 is appended, and intCount(m) goes from 1 to 2,
                                ' giving [0, 1, 2].
                                If check = True Then
                                    check = False
                                    ' The count rises before the store, so the new member goes
                                    ' into the first column past row m's old end.
                                    Data.intCount(m) = Data.intCount(m) + 1
                                    Data.intFirst(m, Data.intCount(m)) = Data.intFirst(n, n2)
                                End If
                            Next
                            ' Removes row n by moving every later row up one place. Only columns 0
                            ' to intCount are copied, so entries beyond a row's count are left
                            ' behind. Every reader stops at intCount, so those entries are never
                            ' read.
                            For n3 As Integer = n To Data.intLength - 2
                                ' Example: live rows 0 to 3 and n = 1. Rows 2 and 3 move to slots
                                ' 1 and 2, slot 3 keeps an old copy of row 3, and intLength
                                ' becomes 3.
                                For n1 As Integer = 0 To Data.intCount(n3 + 1)
                                    Data.intFirst(n3, n1) = Data.intFirst(n3 + 1, n1)
                                Next
                                ' The count moves with its row, so intCount(n3) again tells how
                                ' many columns of row n3 are live.
                                Data.intCount(n3) = Data.intCount(n3 + 1)
                            Next
                            ' intLength falls only after the shift, so the shift's bound above
                            ' still reached the last row that had to move.
                            Data.intLength = Data.intLength - 1
                            ' Clearing the flag lets the search for the next row n start without a
                            ' leftover match.
                            bIsContinue = False
                            ' Lowering the For variable makes Next visit index n again. That slot
                            ' now holds the row that was at n + 1, and without this step that row
                            ' would never be compared with row m.
                            If n < Data.intLength Then
                                ' Example: n = 1 and intLength is now 3. n becomes 0, and Next
                                ' raises it back to 1, the slot that now holds the former row 2.
                                n = n - 1
                            End If
                            ' After a removal near the end, n can point past the last live row.
                            ' Leaving through there2 keeps the For loop from reading a removed
                            ' row.
                            If n > Data.intLength - 1 Then
                                ' Example: n = 3 and intLength is now 3. Since 3 is not below 3, n
                                ' stays 3, and because 3 > 2, control goes to there2.
                                GoTo there2
                            End If
                        End If
                    Next
                End If
there2:
                ' Reaching the last live row ends this pass, because the last row has no later row
                ' to compare with.
                If m >= Data.intLength - 1 Then
                    ' Exit For leaves only the m loop. If any merge happened in this pass, the Do
                    ' While then starts a fresh pass from row 0.
                    Exit For
                End If
            Next
        Loop
        ' intDrawMode selects the working bitmap: 0 fills the black one and 1 fills the grey one.
        ' Any other value does no fill.
        Select Case Data.intDrawMode
            ' In black mode each picture is filled first, one by one, and the group edges are
            ' computed afterwards. Both steps read the draw positions and sizes refreshed earlier
            ' in this handler.
            Case enumDrawMode.Black
                ' Bitmap is a reference type, so the black bitmap and bitmapWholeDrawPicture now
                ' name the same 500 by 500 object created above.
                Data.bitmapWholeBlackActivePicture = Data.bitmapWholeDrawPicture
                ' Pictures are filled in index order whether or not they share a group. An
                ' intContainType that no Case matches leaves these block locals holding the
                ' previous picture's box, and that box is filled again.
                For m As Integer = 0 To (Data.intPictureCount - 1)
                    Dim sigPictureSizeHeight As Single
                    Dim sigPictureSizeWidth As Single
                    Dim sigPictureStartPositionX As Single
                    Dim sigPictureStartPositiony As Single
                    ' Uses the same box rules as the overlap test, applied to each picture on its
                    ' own rather than per group. Overlapping pictures are filled one after another
                    ' into the same bitmap.
                    Select Case Data.intContainType(m)
                        ' Example: X = 10, Y = 20, width 50 and height 30 give left 10, top 20,
                        ' right 60 and bottom 50. The fill then receives a vertical extent of 30
                        ' and a horizontal extent of 50 before scaling.
                        Case ContainType.Text
                            sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m)
                            sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m)
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            ' The clamp moves the start but not the far edge. Example: an image at
                            ' X = -20 with width 100 is filled from 0 to 80.
                            If Data.sigPictureDrawStartPositionX(m) < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If Data.sigPictureDrawStartPositiony(m) < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                ' An item with a negative width is filled from X + width to X.
                                ' Example: X = 120 with width -40 gives a fill from 80 to 120.
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                        ' In the fill, images are boxed the same way as Text: no padding, far
                        ' edges capped, negative starts clamped, then the reversal.
                        Case ContainType.Picture
                            sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m)
                            sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m)
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If Data.sigPictureDrawStartPositionX(m) < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If Data.sigPictureDrawStartPositiony(m) < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            ' When both sizes are positive the capped box is kept. The extents
                            ' passed to the fill are then at most intActiveFormW minus left and
                            ' intActiveFormH minus top.
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                ' With both sizes negative, the fill covers anchor plus size to
                                ' anchor on both axes, with no form cap.
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                        ' The fill includes the stroke padding, so an ellipse is filled over a box
                        ' one line width wider on every side than its stored size.
                        Case ContainType.Ellipse
                            If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            End If
                            ' The padded box is capped before the skip test below. A padded edge
                            ' past the form therefore still gives a fill that stops at the form.
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            ' Example: an ellipse at X = 1 with line width 3 is filled from 0, not
                            ' from -2.
                            If sigPictureStartPositionX < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If sigPictureStartPositiony < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            ' The reversal then drops the padding on any strictly negative axis.
                            ' On that axis the ellipse is filled over exactly anchor plus size to
                            ' anchor.
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                        ' A Line is filled over its padded box. Example: a line at Y = 50 with
                        ' height 0 and line width 2 is filled from 48 to 52 vertically.
                        Case ContainType.Line
                            If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                ' Example: Y = 70, height -20 and line width 1 give a vertical
                                ' fill from 48 to 72, using the doubled margin.
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - (Data.sigLineWidth(m) * 2)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + (Data.sigLineWidth(m) * 2)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            End If
                            ' These caps close the Line case. The fill then uses the padded box
                            ' even when a size is negative.
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If sigPictureStartPositionX < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If sigPictureStartPositiony < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                        ' When both sizes are zero or positive, rectangles are filled over their
                        ' padded box, so the stroke lies inside the filled area.
                        Case ContainType.Rectangle
                            If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            End If
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If sigPictureStartPositionX < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If sigPictureStartPositiony < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            ' For the fill, too, a zero size keeps the padded, capped box.
                            ' Example: a rectangle at X = 50 with width 0 and line width 2 is
                            ' filled from 48 to 52, four units wide.
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                ' Example: X = 100, width -40 and line width 2 give a horizontal
                                ' fill from 60 to 100.
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                    End Select

                    ' Skips a box whose bottom lies above its top, or whose right edge lies left
                    ' of its left edge. That happens after the caps for an item wholly past the
                    ' form. Example: X = 600, width 50, form width 500 gives right 500 and left
                    ' 600, an extent of -100. Zero extents still pass to the fill.
                    If sigPictureSizeWidth - sigPictureStartPositiony < 0 Or sigPictureSizeHeight - sigPictureStartPositionX < 0 Then

                    Else
                        ' Coordinates are scaled by intAccurance before the fill. Argument four is
                        ' the vertical extent (bottom minus top) and argument five the horizontal
                        ' extent (right minus left). Example: left 10, top 20, right 60, bottom 50
                        ' with intAccurance 10 give 100, 200, 300 and 500. The returned bitmap
                        ' replaces the working one, so each fill builds on the previous ones.
                        Data.bitmapWholeBlackActivePicture = FunctionCollection.Black(Data.bitmapWholeBlackActivePicture, sigPictureStartPositionX * Data.intAccurance, sigPictureStartPositiony * Data.intAccurance, (sigPictureSizeWidth - sigPictureStartPositiony) * Data.intAccurance, (sigPictureSizeHeight - sigPictureStartPositionX) * Data.intAccurance)
                    End If
                Next
                ' An upper bound of intLength gives intLength + 1 slots, and only 0 to intLength -
                ' 1 are filled. ReDim without Preserve clears the values of any earlier job.
                ReDim Data.intStartPointX(Data.intLength)
                ReDim Data.intStartPointY(Data.intLength)
                ReDim Data.intEndPointX(Data.intLength)
                ReDim Data.intEndPointY(Data.intLength)
                ' Each group's edges start inverted: the start at the form's far corner and the
                ' end at 0. The first member's box therefore replaces them through the min and max
                ' tests below. After the loop, the edges are the bounds of the union of the
                ' group's member boxes.
                For m As Integer = 0 To Data.intLength - 1
                    ' Example: a form 400 by 300 gives an initial start of (400, 300) and an
                    ' initial end of (0, 0). Any member box inside the form replaces them.
                    Data.intStartPointX(m) = Data.intActiveFormW
                    Data.intStartPointY(m) = Data.intActiveFormH
                    Data.intEndPointX(m) = 0
                    Data.intEndPointY(m) = 0
                    ' Walks row m from column 0 to intCount(m) inclusive, so the group's own first
                    ' picture is counted too.
                    For n As Integer = 0 To Data.intCount(m)
                        ' When an intContainType matches no Case, these block locals keep the
                        ' previous member's values, as in the loops above.
                        Dim sigPictureSizeHeight As Single
                        Dim sigPictureSizeWidth As Single
                        Dim sigPictureStartPositionX As Single
                        Dim sigPictureStartPositiony As Single
                        ' Uses the same box rules as the overlap test, here for each picture index
                        ' listed in row m.
                        Select Case Data.intContainType(Data.intFirst(m, n))
                            ' intFirst(m, n) turns the column into a picture index. Each member's
                            ' box is therefore built from that picture's own arrays, not from the
                            ' row or column number.
                            Case ContainType.Text
                                ' Example: member 2 at X = 30 with width 40 contributes a right
                                ' edge of 70 to its group.
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    ' A member with a negative width contributes anchor plus size
                                    ' as its left edge. Example: X = 90 with width -30 gives left
                                    ' 60.
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                            Case ContainType.Picture
                                ' Images contribute their unpadded box. With a positive line
                                ' width, an image and a rectangle of equal stored size therefore
                                ' add different amounts to the group's extent.
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                            ' Ellipse members add their padded box. Example: with line width 2, an
                            ' ellipse whose X + width is 300 pushes the group's right edge to 302,
                            ' subject to the form cap.
                            Case ContainType.Ellipse
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                End If
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If sigPictureStartPositionX < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If sigPictureStartPositiony < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                ' The reversal for ellipse members runs here as well, so a
                                ' strictly negative axis contributes no padding to the group.
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                            ' Line members contribute their padded box with no reversal. With a
                            ' negative height the vertical margin is two line widths.
                            Case ContainType.Line
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    ' Example: Y = 60, height -10 and line width 2 give this
                                    ' member top 46 and bottom 64.
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - (Data.sigLineWidth(Data.intFirst(m, n)) * 2)
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + (Data.sigLineWidth(Data.intFirst(m, n)) * 2)
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                End If
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If sigPictureStartPositionX < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If sigPictureStartPositiony < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                            ' Rectangle members follow the ellipse rules: padding, caps, clamps,
                            ' then the reversal on strictly negative axes.
                            Case ContainType.Rectangle
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    ' Example: X = 20, width 60 and line width 2 give left 18 and
                                    ' right 82 for the group calculation.
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                End If
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If sigPictureStartPositionX < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If sigPictureStartPositiony < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                        End Select
                        ' Example: members with boxes (10, 20)-(60, 50) and (40, 5)-(90, 45) give
                        ' a group start of (10, 5) and an end of (90, 50).
                        If sigPictureStartPositionX < Data.intStartPointX(m) Then
                            ' Each edge is compared on its own, so the group's left edge can come
                            ' from one member and its top edge from another.
                            Data.intStartPointX(m) = sigPictureStartPositionX
                        End If
                        If sigPictureStartPositiony < Data.intStartPointY(m) Then
                            Data.intStartPointY(m) = sigPictureStartPositiony
                        End If
                        ' The right edge feeds intEndPointX and the bottom edge feeds
                        ' intEndPointY. These two values are what the travel check at the end
                        ' compares with the machine limits.
                        If sigPictureSizeHeight > Data.intEndPointX(m) Then
                            Data.intEndPointX(m) = sigPictureSizeHeight
                        End If
                        If sigPictureSizeWidth > Data.intEndPointY(m) Then
                            Data.intEndPointY(m) = sigPictureSizeWidth
                        End If
                    Next
                Next
            ' Grey mode repeats the black-mode steps, filling bitmapWholeGrayActivePicture through
            ' Gray.
            Case enumDrawMode.Gray
                ' As in the black case, this makes the grey bitmap the same object as
                ' bitmapWholeDrawPicture.
                Data.bitmapWholeGrayActivePicture = Data.bitmapWholeDrawPicture
                ' Here too, an intContainType that no Case matches leaves these locals holding the
                ' previous picture's box, so that box is passed to Gray again.
                For m As Integer = 0 To (Data.intPictureCount - 1)
                    Dim sigPictureSizeHeight As Single
                    Dim sigPictureSizeWidth As Single
                    Dim sigPictureStartPositionX As Single
                    Dim sigPictureStartPositiony As Single
                    ' Uses the same per-picture box rules as the black fill.
                    Select Case Data.intContainType(m)
                        ' Example: X = 5, Y = 5, width 10 and height 10 give a box from (5, 5) to
                        ' (15, 15). Before scaling, it reaches Gray with extents 10 and 10.
                        Case ContainType.Text
                            sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m)
                            sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m)
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            ' Only a negative stored start is clamped, and the far edge is kept.
                            ' Example: X = -5 with width 10 gives a box from 0 to 5.
                            If Data.sigPictureDrawStartPositionX(m) < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If Data.sigPictureDrawStartPositiony(m) < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                        ' Images are boxed for Gray exactly as for Black, so switching modes does
                        ' not change the area an image covers.
                        Case ContainType.Picture
                            sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                            sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                            sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m)
                            sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m)
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If Data.sigPictureDrawStartPositionX(m) < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If Data.sigPictureDrawStartPositiony(m) < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                        ' As in black mode, ellipses are padded by the line width before the caps,
                        ' so a grey ellipse's fill covers its stroke.
                        Case ContainType.Ellipse
                            If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            End If
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If sigPictureStartPositionX < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If sigPictureStartPositiony < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            ' The reversal again removes the padding from the strictly negative
                            ' axes of the ellipse box.
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                        ' Lines use the same padded box as in black mode and skip the reversal.
                        Case ContainType.Line
                            If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                ' Example: X = 0, width 20 and line width 1 give right 21 and left
                                ' -1. The clamp below raises the left edge to 0.
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - (Data.sigLineWidth(m) * 2)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + (Data.sigLineWidth(m) * 2)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            End If
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If sigPictureStartPositionX < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If sigPictureStartPositiony < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                        ' Rectangles keep the same order of padding, caps and reversal used in
                        ' black mode.
                        Case ContainType.Rectangle
                            If Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) >= 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) >= 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) - Data.sigLineWidth(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m) + Data.sigLineWidth(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m) + Data.sigLineWidth(m)
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m) - Data.sigLineWidth(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m) - Data.sigLineWidth(m)
                            End If
                            If sigPictureSizeHeight > Data.intActiveFormW Then
                                sigPictureSizeHeight = Data.intActiveFormW
                            End If
                            If sigPictureSizeWidth > Data.intActiveFormH Then
                                sigPictureSizeWidth = Data.intActiveFormH
                            End If
                            If sigPictureStartPositionX < 0 Then
                                sigPictureStartPositionX = 0
                            End If
                            If sigPictureStartPositiony < 0 Then
                                sigPictureStartPositiony = 0
                            End If
                            If Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then

                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) > 0 Then
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) > 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            ElseIf Data.sigDrawPictureSizeWidth(m) < 0 And Data.sigDrawPictureSizeHeight(m) < 0 Then
                                ' With both sizes negative, the grey fill covers anchor plus size
                                ' to anchor on both axes.
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(m) + Data.sigDrawPictureSizeWidth(m)
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(m)
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(m) + Data.sigDrawPictureSizeHeight(m)
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(m)
                            End If
                    End Select

                    ' Uses the same skip rule for negative extents as the black fill.
                    If sigPictureSizeWidth - sigPictureStartPositiony < 0 Or sigPictureSizeHeight - sigPictureStartPositionX < 0 Then

                    Else
                        ' Uses the same scaling by intAccurance and the same argument order as the
                        ' black fill.
                        Data.bitmapWholeGrayActivePicture = FunctionCollection.Gray(Data.bitmapWholeGrayActivePicture, sigPictureStartPositionX * Data.intAccurance, sigPictureStartPositiony * Data.intAccurance, (sigPictureSizeWidth - sigPictureStartPositiony) * Data.intAccurance, (sigPictureSizeHeight - sigPictureStartPositionX) * Data.intAccurance)
                    End If
                Next
                ' Uses the same sizing as in black mode: intLength + 1 slots, cleared.
                ReDim Data.intStartPointX(Data.intLength)
                ReDim Data.intStartPointY(Data.intLength)
                ReDim Data.intEndPointX(Data.intLength)
                ReDim Data.intEndPointY(Data.intLength)
                ' Group edges start inverted here too, so the first member always sets them.
                For m As Integer = 0 To Data.intLength - 1
                    Data.intStartPointX(m) = Data.intActiveFormW
                    Data.intStartPointY(m) = Data.intActiveFormH
                    Data.intEndPointX(m) = 0
                    Data.intEndPointY(m) = 0
                    ' Only the live columns of row m are walked, 0 to intCount(m) inclusive.
                    ' Entries left past a row's count by the merge are not read.
                    For n As Integer = 0 To Data.intCount(m)
                        Dim sigPictureSizeHeight As Single
                        Dim sigPictureSizeWidth As Single
                        Dim sigPictureStartPositionX As Single
                        Dim sigPictureStartPositiony As Single
                        ' Uses the same box rules as the overlap test, applied per member of row
                        ' m.
                        Select Case Data.intContainType(Data.intFirst(m, n))
                            ' Text members contribute their unpadded box, with the edges reversed
                            ' on any negative axis.
                            Case ContainType.Text
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                            ' Image members are boxed the same way as Text members.
                            Case ContainType.Picture
                                sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                            ' As in black mode, ellipse members are padded by the line width, then
                            ' capped, clamped and reversed.
                            Case ContainType.Ellipse
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                End If
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If sigPictureStartPositionX < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If sigPictureStartPositiony < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                            ' Line members keep their padding after the caps, because no reversal
                            ' follows.
                            Case ContainType.Line
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    ' Example: X = 10, width 30 and line width 2 give this member
                                    ' left 8 and right 42.
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - (Data.sigLineWidth(Data.intFirst(m, n)) * 2)
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + (Data.sigLineWidth(Data.intFirst(m, n)) * 2)
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                End If
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If sigPictureStartPositionX < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If sigPictureStartPositiony < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                            ' Rectangle members are boxed with the same four steps as ellipse
                            ' members.
                            Case ContainType.Rectangle
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) >= 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) >= 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) - Data.sigLineWidth(Data.intFirst(m, n))
                                End If
                                If sigPictureSizeHeight > Data.intActiveFormW Then
                                    sigPictureSizeHeight = Data.intActiveFormW
                                End If
                                If sigPictureSizeWidth > Data.intActiveFormH Then
                                    sigPictureSizeWidth = Data.intActiveFormH
                                End If
                                If sigPictureStartPositionX < 0 Then
                                    sigPictureStartPositionX = 0
                                End If
                                If sigPictureStartPositiony < 0 Then
                                    sigPictureStartPositiony = 0
                                End If
                                If Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then

                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) > 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) > 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                ElseIf Data.sigDrawPictureSizeWidth(Data.intFirst(m, n)) < 0 And Data.sigDrawPictureSizeHeight(Data.intFirst(m, n)) < 0 Then
                                    sigPictureStartPositionX = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n)) + Data.sigDrawPictureSizeWidth(Data.intFirst(m, n))
                                    sigPictureSizeHeight = Data.sigPictureDrawStartPositionX(Data.intFirst(m, n))
                                    sigPictureStartPositiony = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n)) + Data.sigDrawPictureSizeHeight(Data.intFirst(m, n))
                                    sigPictureSizeWidth = Data.sigPictureDrawStartPositiony(Data.intFirst(m, n))
                                End If
                        End Select
                        ' Widens the group's edges to take in this member's box, as in black mode.
                        If sigPictureStartPositionX < Data.intStartPointX(m) Then
                            ' Example: members with boxes (10, 20)-(60, 50) and (5, 30)-(40, 45)
                            ' give a group start of (5, 20) and a group end of (60, 50).
                            Data.intStartPointX(m) = sigPictureStartPositionX
                        End If
                        If sigPictureStartPositiony < Data.intStartPointY(m) Then
                            Data.intStartPointY(m) = sigPictureStartPositiony
                        End If
                        If sigPictureSizeHeight > Data.intEndPointX(m) Then
                            Data.intEndPointX(m) = sigPictureSizeHeight
                        End If
                        If sigPictureSizeWidth > Data.intEndPointY(m) Then
                            Data.intEndPointY(m) = sigPictureSizeWidth
                        End If
                    Next
                Next
            ' The Grbl case does nothing. No bitmap is assigned here and the edge arrays are not
            ' resized, so the travel check below reads intEndPointX and intEndPointY as they stood
            ' before this handler. intLength, by contrast, comes from this job's grouping.
            Case enumDrawMode.Grbl

        End Select

        ' Only the far edge of each group is compared with the travel limits. Val reads the
        ' leading number of the string and ignores what follows, so "300mm" gives 300. A string
        ' with no leading number gives 0, and then any group with a positive far edge stops the
        ' job.
        For m As Integer = 0 To Data.intLength - 1
            ' Val returns a Double, so the comparison is numeric. Example: with a travel of 300, a
            ' group whose right edge is 320 stops the job, while a right edge of exactly 300
            ' passes because the test is strictly greater than.
            If Data.intEndPointX(m) > Val(Data.ReadData.strMachineTravelX) Or Data.intEndPointY(m) > Val(Data.ReadData.strMachineTravelY) Then
                ' Returns before BeginDrawForm is touched. The bitmaps, groups and edges built
                ' above stay in Data.
                FunctionCollection.SendMassageBox(Data.strlarge)
                ' The loop stops at the first group past the limits. Later groups are not checked,
                ' and only one message is shown.
                Exit Sub
            End If
        Next

        ' The start button is enabled before Show, so the window opens ready to start.
        ' 窗口若还开着就关掉，新窗口的 Load 按这次的作业建预览
        BeginDrawForm.Close()
        BeginDrawForm.tsbStartDraw.Enabled = True
        ' Show opens the window without blocking. This handler ends at once, and the main form
        ' stays usable while the engraving window is open.
        BeginDrawForm.Show()
    End Sub
End Class
