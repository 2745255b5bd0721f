Partial Public Class BeginDrawForm
    Inherits Form

    ''' <summary>
    ''' Rebuilds the preview in a fixed order. It recreates the canvas, clips each picture's start
    ''' and size to bitmapWholeActivePicture, and groups pictures whose boxes overlap. It then draws
    ''' every box in black (mode 0) or gray (mode 1), records each group's bounding box, and sizes
    ''' the preview to the window. The grouping must finish before the bound arrays are sized by
    ''' intLength. The canvas must be replaced before the draw pass points a mode field at it.
    ''' </summary>
    Private Sub tsbRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRefresh.Click
        '20131105 add
        Dim k As Integer
        ' j is the outer index of every loop in this handler. It is a picture index in the
        ' clipping, overlap and draw loops, and a group row index in the merge and bounds loops,
        ' so no loop can rely on the value another loop left in it.
        Dim j As Integer
        ' l has three uses. It is the last filled column of row j while overlaps are recorded, a
        ' column index into row j or row k during the merge search and append, and a row index
        ' during the shift that removes a merged row.
        Dim l As Integer
        ' m is always a column index: into row k during the search, into row j during the append
        ' check, and into the row being copied during the shift. Every use is bounded by an
        ' intCount entry, not by the full width of intFirst.
        Dim m As Integer

        ' a is set when a merge happens, so the Do loop runs again. c stays True while intFirst(k,
        ' l) has not been found in row j. d means rows j and k share an index and are to be
        ' merged.
        Dim a As Boolean
        Dim c As Boolean
        ' d is cleared once before the Do loop and again right after each merge, so a True value
        ' never carries over from one k to the next.
        Dim d As Boolean


        ' Draw1 holds the box of picture j and Draw2 the box of picture k, as X1, Y1 to X2, Y2.
        ' Every case orders the ends so X1 <= X2. The draw
        ' and bound passes reuse the Draw2 variables as scratch for one box at a time.
        Dim sngDraw1RegionX1 As Single
        ' The ends are compared against intActiveFormW and intActiveFormH, which cap them, and are
        ' multiplied by intAccurance only when they are handed to Black or Gray.
        Dim sngDraw1RegionY1 As Single
        Dim sngDraw1RegionX2 As Single
        Dim sngDraw1RegionY2 As Single
        ' Draw2 is written only inside a matching Case. If a picture's intContainType matches no
        ' Case, the draw and bounds passes also reuse the box the previous picture left here. The
        ' draw pass then draws it again or skips it by the same extent test, and the bounds pass
        ' takes it as that member's box.
        Dim sngDraw2RegionX1 As Single
        Dim sngDraw2RegionY1 As Single
        Dim sngDraw2RegionX2 As Single
        Dim sngDraw2RegionY2 As Single

        '对黑白线
        pboxPreview.Image = Nothing

        ' Calling Dispose on a field that holds Nothing throws, so all three fields must already
        ' hold bitmaps when this runs. The preview's Image is cleared just before, so the
        ' PictureBox is not left showing one of them once it is disposed.
        bitmapWholeDrawPicture.Dispose()
        ' Unlike the canvas and the two active fields, bitmapWholeBlackPicture is given no new
        ' bitmap anywhere in this handler.
        bitmapWholeBlackPicture.Dispose()

        ' Of the branches below, only the mode 0 branch points this field at a new bitmap.
        bitmapWholeBlackActivePicture.Dispose()

        ' The new canvas is always 500 by 500 pixels, whatever the picture count or form size. The
        ' preview sizing at the end reads bitmapWholeDrawPicture's size in modes 0 and 1.
        bitmapWholeDrawPicture = New Bitmap(500, 500)


        ' This call runs after the canvas is replaced and before intDrawCount and
        ' intSelectedPictureTotal are reset. Moving it changes which of those values it finds.
        MainForm.RefreshDrawActive()

        ' This takes the selection total as it stood before the reset below, so after the reset
        ' only this local keeps the earlier value.
        Dim intSelectedPicturePreTotal As Integer = intSelectedPictureTotal
        ' intDrawCount is incremented before use in the loop below, so entries are written at 1 to
        ' intPictureCount. Index 0 of pointDrawStartPoint and sizeDrawSize is left as it was.
        intDrawCount = 0
        intSelectedPictureTotal = 0

        ' Form.ActiveForm is whichever form of the application is active at that moment, not
        ' necessarily this one.
        ActiveForm.Refresh()

        ' pointPictureStartPosition and sizePictureSize are read at indices 0 to intPictureCount -
        ' 1, so both need at least intPictureCount elements. With at least one picture,
        ' bitmapWholeActivePicture must hold a bitmap, because its Width and Height are read on
        ' every pass.
        For j = 0 To intPictureCount - 1
            '对黑白线
            intDrawCount = intDrawCount + 1
            ' ReDim Preserve allocates a new array and copies the old elements on every pass,
            ' growing each array by one. After the loop both arrays have upper bound
            ' intPictureCount.
            ReDim Preserve pointDrawStartPoint(intDrawCount)
            ' intDrawCount equals j + 1 on each pass, so picture 0 is written at index 1, picture
            ' 1 at index 2, and so on.
            ReDim Preserve sizeDrawSize(intDrawCount)

            ' The width is trimmed so the drawn area ends at the right edge of
            ' bitmapWholeActivePicture. For example, X = 480 with width 50 on a 500-wide bitmap
            ' gives 20. The test uses the raw X, so a negative X leaves the width untouched while
            ' the start is moved to 0: X = -10 with width 50 becomes start 0, width 50. A start
            ' past the edge gives a negative width: X = 520 with width 10 gives -20.
            If pointPictureStartPosition(j).X + sizePictureSize(j).Width > bitmapWholeActivePicture.Width Then
                ' The result is a drawn width, not an end point. For a nonnegative X, start plus
                ' this width lands exactly on the bitmap's right edge.
                sizeDrawSize(intDrawCount).Width = bitmapWholeActivePicture.Width - pointPictureStartPosition(j).X
            Else
                ' A picture that fits keeps its own width. A negative width is copied unchanged
                ' too, unless the start is already past the edge: X = 600, width -50 on a 500-wide
                ' bitmap gives 550 > 500 and a trimmed width of -100.
                sizeDrawSize(intDrawCount).Width = sizePictureSize(j).Width
            End If

            ' The height is trimmed the same way against bitmapWholeActivePicture.Height, also
            ' using the raw Y.
            If pointPictureStartPosition(j).Y + sizePictureSize(j).Height > bitmapWholeActivePicture.Height Then
                ' Example: Y = 300 with height 250 on a bitmap 500 high gives a drawn height of
                ' 200, so the area ends at the bottom edge.
                sizeDrawSize(intDrawCount).Height = bitmapWholeActivePicture.Height - pointPictureStartPosition(j).Y
            Else
                sizeDrawSize(intDrawCount).Height = sizePictureSize(j).Height
            End If

            If pointPictureStartPosition(j).X < 0 Then
                pointDrawStartPoint(intDrawCount).X = 0
            Else
                pointDrawStartPoint(intDrawCount).X = pointPictureStartPosition(j).X
            End If

            ' As with X, a negative Y moves the start to 0 without adding the cut part to the
            ' height: Y = -20 with height 60 becomes start 0 and height 60.
            If pointPictureStartPosition(j).Y < 0 Then
                pointDrawStartPoint(intDrawCount).Y = 0
            Else
                pointDrawStartPoint(intDrawCount).Y = pointPictureStartPosition(j).Y
            End If

        Next

        ' Row j of intFirst lists the picture indices in group j, starting with j itself in column
        ' 0. A row holds only distinct indices: the k loop adds each later index at most once, and
        ' the merge appends only indices the row lacks. That is why a row as wide as the picture
        ' count is enough. With intPictureCount = 0, both arrays get upper bound -1 and are empty,
        ' and every later loop is skipped.
        ReDim intFirst(intPictureCount - 1, intPictureCount - 1)
        ' intCount(j) holds the last used column of row j in intFirst, not the number of members.
        ' A row holding only its own picture has intCount 0, and a row with three members has 2.
        ' Every reader loops 0 To intCount(j) inclusive. ReDim without Preserve fills the array
        ' with zeros. The last row (j = intPictureCount - 1) never enters the k loop, so it keeps
        ' 0 and starts as a group of one.
        ReDim intCount(intPictureCount - 1)
        ' With one picture, the inner k loop runs from 1 to 0 and does nothing, so the only row is
        ' {0} with intCount 0 and the merge loop finds nothing to join.
        For j = 0 To intPictureCount - 1
            ' Column 0 holds the row's own picture, so every picture starts in a group of one.
            intFirst(j, 0) = j
            ' l is the last filled column of row j and restarts at 0 for each row.
            l = 0
            ' Only pairs with k > j are tested, so each overlapping pair is recorded once, in the
            ' row of the lower index. If picture 2 overlaps picture 0, row 0 lists 2 but row 2
            ' never lists 0. The merge loop further down joins rows that share a member into one
            ' group.
            For k = j + 1 To intPictureCount - 1
                ' The box for j depends only on j, but it is rebuilt on every k pass. Boxes are
                ' capped at intActiveFormW and intActiveFormH and floored at 0. A value of
                ' intContainType(j) outside 0 to 4 matches no Case. The Draw1 values left from the
                ' previous pass are then used as the box for j, or 0 on the very first pass.
                Select Case intContainType(j)
                    ' Cases 1 and 0 run the same code. The box is the bare start plus size, with
                    ' no line-width margin. The caps and floors are applied first. The sign
                    ' branches below then rewrite any axis with a negative size from raw values,
                    ' so that axis ends up neither capped nor floored. A size of exactly 0 on
                    ' either axis matches none of the strict sign tests, so the values above
                    ' stand. For example, width 0 with height -5 from y = 100 gives Y1 = 100 and
                    ' Y2 = 95, an inverted box.
                    Case ContainType.Text
                        '整个第一个包含进第二个
                        sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j))
                        ' Start and size are added before CSng, so X2 is the raw far edge before
                        ' any capping: x = 100 with width 50 gives 150, which is capped below only
                        ' if intActiveFormW is smaller.
                        sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j))
                        sngDraw1RegionX1 = sigPictureDrawStartPositionX(j)
                        sngDraw1RegionY1 = sigPictureDrawStartPositiony(j)

                        ' Only the high ends are capped and only the start is floored. A start
                        ' already beyond the form is kept, which leaves X1 above X2: x = 700,
                        ' width 50, intActiveFormW = 600 gives X1 = 700 and X2 = 600.
                        If sngDraw1RegionX2 > intActiveFormW Then
                            ' Example: x = 580, width 50, intActiveFormW = 600 gives X2 = 630 at
                            ' first, cut to 600 here, so the box runs from 580 to 600.
                            sngDraw1RegionX2 = intActiveFormW
                        End If

                        If sngDraw1RegionY2 > intActiveFormH Then
                            ' The Y cap works the same way against intActiveFormH: y = 400, height
                            ' 100, intActiveFormH = 450 gives Y2 = 500, cut to 450.
                            sngDraw1RegionY2 = intActiveFormH
                        End If

                        ' The floor tests the raw start, which in Cases 1 and 0 is the same value
                        ' as X1.
                        If sigPictureDrawStartPositionX(j) < 0 Then
                            ' Example: x = -20, width 100 gives X2 = 80 and X1 = 0 here, so the
                            ' box covers 0 to 80 and the part left of the form is dropped.
                            sngDraw1RegionX1 = 0
                        End If

                        If sigPictureDrawStartPositiony(j) < 0 Then
                            ' Example: y = -10, height 30 gives Y1 = 0 and Y2 = 20.
                            sngDraw1RegionY1 = 0
                        End If

                        ' When both sizes are positive there is nothing to reorder, and the capped
                        ' and floored box stands.
                        If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ' A negative width rebuilds X from the raw start: x = 10, width -40
                            ' gives X1 = -30 and X2 = 10. X1 stays below 0 here, and the Y ends
                            ' keep the capped and floored values set above.
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                        ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' Only Y is rebuilt here: y = 100, height -40 gives Y1 = 60 and Y2 =
                            ' 100, while X keeps the values set above.
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' Both axes are rebuilt from raw values in this branch, so none of the
                            ' caps or floors above survive.
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        End If
                    ' The Picture case repeats the Text case line for line. A change to one has to
                    ' be copied to the other, here and in every later pass that rebuilds boxes.
                    Case ContainType.Picture
                        '整个第一个包含进第二个
                        sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j))
                        sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j))
                        sngDraw1RegionX1 = sigPictureDrawStartPositionX(j)
                        sngDraw1RegionY1 = sigPictureDrawStartPositiony(j)

                        If sngDraw1RegionX2 > intActiveFormW Then
                            sngDraw1RegionX2 = intActiveFormW
                        End If

                        If sngDraw1RegionY2 > intActiveFormH Then
                            sngDraw1RegionY2 = intActiveFormH
                        End If

                        If sigPictureDrawStartPositionX(j) < 0 Then
                            sngDraw1RegionX1 = 0
                        End If

                        ' Example for a Picture: y = -5, height 10 gives a box from 0 to 5 in Y.
                        If sigPictureDrawStartPositiony(j) < 0 Then
                            sngDraw1RegionY1 = 0
                        End If

                        If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ' As in the Text case there is no cap after this rewrite: x = 700,
                            ' width -50, intActiveFormW = 600 gives X1 = 650 and X2 = 700, both
                            ' past the form width.
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                        ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' A negative height rebuilds Y from raw values: y = 20, height -30
                            ' gives Y1 = -10, and the floor above no longer applies to it.
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        End If
                    ' Cases 4 and 3 widen the box by sigLineWidth on every side. The >= tests send
                    ' a zero size to the nonnegative branches. Each branch orders the ends so X1
                    ' <= X2 and Y1 <= Y2 when the line width is not negative. The strict sign
                    ' block further down then overwrites any negative axis with the raw ends,
                    ' which drops the margin. Example with a positive height: x = 100, width -40,
                    ' line width 3 gives X1 = 57 and X2 = 103 here, then X1 = 60 and X2 = 100.
                    ' With a height of exactly 0 the strict block matches nothing, and the margin
                    ' stays.
                    Case ContainType.Ellipse
                        '第一个的直线把第二个的直线包含进去
                        If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                            ' Example: x = 100, y = 50, width 40, height 20, line width 3 gives X1
                            ' = 97, X2 = 143, Y1 = 47 and Y2 = 73.
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' With a negative height, the Y ends swap roles: y = 100, height -40,
                            ' line width 3 gives Y1 = 57 and Y2 = 103, so Y1 <= Y2 holds before
                            ' the caps.
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                            ' With a negative width the X ends swap: X2 is the start plus the
                            ' margin, and X1 is the far end minus the margin.
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' Both axes swap here, and each is widened by the line width on both
                            ' sides.
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                        End If

                        ' The caps and floors act on the widened box, so any part of the margin
                        ' that crosses an edge of the form is cut off there.
                        If sngDraw1RegionX2 > intActiveFormW Then
                            ' Example: x = 590, width 20, line width 3, intActiveFormW = 600 gives
                            ' X2 = 613, cut to 600 here.
                            sngDraw1RegionX2 = intActiveFormW
                        End If

                        If sngDraw1RegionY2 > intActiveFormH Then
                            ' The Y cap comes after the margin is added: y = 390, height 5, line
                            ' width 10, intActiveFormH = 400 gives 405, cut to 400.
                            sngDraw1RegionY2 = intActiveFormH
                        End If

                        If sngDraw1RegionX1 < 0 Then
                            ' Unlike the Text and Picture cases, the floor tests the widened X1
                            ' itself: x = 2 with line width 3 gives X1 = -1, floored to 0.
                            sngDraw1RegionX1 = 0
                        End If

                        If sngDraw1RegionY1 < 0 Then
                            sngDraw1RegionY1 = 0
                        End If


                        ' These tests are strict, unlike the >= tests above. A negative axis is
                        ' reset to its raw ends without margin, and a zero size leaves the widened
                        ' box alone.
                        If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ' This overwrite ignores the cap and floor just applied on X: x = 10,
                            ' width -40, line width 3 had a widened X1 of -33 floored to 0, and
                            ' now X1 = -30 and X2 = 10.
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                        ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' Example: y = 100, height -40, line width 3 gives Y1 = 60 and Y2 =
                            ' 100, so the 57 and 103 from the widening are dropped while X keeps
                            ' its margin.
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        End If
                    ' Case 2 differs from Cases 3 and 4. With a nonnegative width and a negative
                    ' height, the vertical margin is doubled: y = 100, height -40, line width 3
                    ' gives Y1 = 54 and Y2 = 106. With a negative width the ends are ordered:
                    ' x = 100, width -40, line width 3 gives X1 = 57 and X2 = 103. With both
                    ' sizes negative the Y ends are ordered the same way. Case 2 has no sign
                    ' block afterwards.
                    Case ContainType.Line
                        If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                            ' For nonnegative sizes the Line case widens exactly as the Ellipse
                            ' and Rectangle cases do. A horizontal line at x = 10, y = 50, width
                            ' 100, height 0, line width 2 gives the box 8, 48 to 112, 52.
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j) * 2)
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                            ' Y2 is the start plus twice the line width, so the Y range extends
                            ' two line widths past the start on that side, while X keeps a single
                            ' margin.
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j) * 2)
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                            ' With a negative width this is the same X ordering the Ellipse case
                            ' builds before its sign block. For a Line the ordering is final.
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            ' Both axes are ordered and widened. With no sign block to follow,
                            ' both margins stay.
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                        End If

                        ' Case 2's caps and floors act on the ends as they are. With a negative
                        ' width X1 holds the smaller value and is floored: x = 10, width -40,
                        ' line width 3 gives X1 = 0 and X2 = 13.
                        If sngDraw1RegionX2 > intActiveFormW Then
                            ' Because the Line case has no later overwrite, this cap is final: x =
                            ' 580, width 30, line width 3, intActiveFormW = 600 gives X2 = 613,
                            ' cut to 600.
                            sngDraw1RegionX2 = intActiveFormW
                        End If

                        If sngDraw1RegionY2 > intActiveFormH Then
                            sngDraw1RegionY2 = intActiveFormH
                        End If

                        If sngDraw1RegionX1 < 0 Then
                            sngDraw1RegionX1 = 0
                        End If

                        If sngDraw1RegionY1 < 0 Then
                            ' With a negative height, the floor acts on the doubled-margin Y1: y =
                            ' 10, height -5, line width 3 gives Y1 = -1, floored to 0, and Y2 =
                            ' 16.
                            sngDraw1RegionY1 = 0
                        End If
                    ' Case 3 runs the same code as Case 4, including the strict sign block that
                    ' drops the margin on a negative axis.
                    Case ContainType.Rectangle

                        ' Example with a zero width: x = 100, y = 100, width 0, height 30, line
                        ' width 2 gives X1 = 98, X2 = 102, Y1 = 98 and Y2 = 132. The strict block
                        ' below leaves all four values.
                        If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                            sngDraw1RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                            sngDraw1RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                            sngDraw1RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                        End If


                        If sngDraw1RegionX2 > intActiveFormW Then
                            sngDraw1RegionX2 = intActiveFormW
                        End If

                        If sngDraw1RegionY2 > intActiveFormH Then
                            sngDraw1RegionY2 = intActiveFormH
                        End If

                        If sngDraw1RegionX1 < 0 Then
                            sngDraw1RegionX1 = 0
                        End If

                        If sngDraw1RegionY1 < 0 Then
                            sngDraw1RegionY1 = 0
                        End If

                        If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                        ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                            sngDraw1RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                            sngDraw1RegionX2 = sigPictureDrawStartPositionX(j)
                            sngDraw1RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                            sngDraw1RegionY2 = sigPictureDrawStartPositiony(j)
                        End If

                End Select

                ' The same box rules are applied again, this time to picture k and into the Draw2
                ' variables. A change to any Case above has to be repeated here and in the later
                ' passes that rebuild boxes, or the overlap test and the drawing will disagree.
                Select Case intContainType(k)
                    ' Picture k's box goes into the Draw2 variables, so the Draw1 box for picture
                    ' j built just above is kept for the comparison.
                    Case ContainType.Text
                        '整个第一个包含进第二个
                        sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k))
                        sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k))
                        sngDraw2RegionX1 = sigPictureDrawStartPositionX(k)
                        sngDraw2RegionY1 = sigPictureDrawStartPositiony(k)

                        ' Draw2 is capped by the same form size as Draw1, so both boxes are
                        ' clipped to the same area before they are compared.
                        If sngDraw2RegionX2 > intActiveFormW Then
                            sngDraw2RegionX2 = intActiveFormW
                        End If

                        If sngDraw2RegionY2 > intActiveFormH Then
                            sngDraw2RegionY2 = intActiveFormH
                        End If

                        If sigPictureDrawStartPositionX(k) < 0 Then
                            ' Example: picture k at x = -15, width 40 gives Draw2 X1 = 0 and X2 =
                            ' 25.
                            sngDraw2RegionX1 = 0
                        End If

                        If sigPictureDrawStartPositiony(k) < 0 Then
                            sngDraw2RegionY1 = 0
                        End If

                        If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ' For k as for j, a negative width with a positive height leaves X
                            ' unclipped: x = 5, width -20 gives X1 = -15. That box can still meet
                            ' a Draw1 box that was clipped at 0.
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                        ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        End If
                    Case ContainType.Picture
                        '整个第一个包含进第二个
                        sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k))
                        sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k))
                        sngDraw2RegionX1 = sigPictureDrawStartPositionX(k)
                        sngDraw2RegionY1 = sigPictureDrawStartPositiony(k)

                        If sngDraw2RegionX2 > intActiveFormW Then
                            sngDraw2RegionX2 = intActiveFormW
                        End If

                        If sngDraw2RegionY2 > intActiveFormH Then
                            sngDraw2RegionY2 = intActiveFormH
                        End If

                        If sigPictureDrawStartPositionX(k) < 0 Then
                            sngDraw2RegionX1 = 0
                        End If

                        If sigPictureDrawStartPositiony(k) < 0 Then
                            sngDraw2RegionY1 = 0
                        End If

                        If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                        ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        End If
                    ' Picture k's own line width widens its box, so two pictures can overlap even
                    ' when their bare rectangles are apart. A Text box for j ending at X2 = 50 and
                    ' an Ellipse for k at x = 53, width 20, line width 3 give Draw2 X1 = 50, which
                    ' counts as touching.
                    Case ContainType.Ellipse
                        '第一个的直线把第二个的直线包含进去
                        If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                            ' Example for picture k: x = 200, y = 10, width 30, height 30, line
                            ' width 1 gives 199, 9 to 231, 41.
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k))
                        End If

                        If sngDraw2RegionX2 > intActiveFormW Then
                            sngDraw2RegionX2 = intActiveFormW
                        End If

                        If sngDraw2RegionY2 > intActiveFormH Then
                            sngDraw2RegionY2 = intActiveFormH
                        End If

                        If sngDraw2RegionX1 < 0 Then
                            sngDraw2RegionX1 = 0
                        End If

                        If sngDraw2RegionY1 < 0 Then
                            sngDraw2RegionY1 = 0
                        End If


                        If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ' As for picture j, this drops k's margin on X: x = 60, width -10,
                            ' line width 5 with a positive height gives a box from 50 to 60, not
                            ' 45 to 65.
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                        ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        End If
                    ' For picture k, the Line case keeps its margins on negative axes. A Line can
                    ' therefore reach further in the overlap test than an Ellipse or Rectangle
                    ' with the same numbers.
                    Case ContainType.Line
                        If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k) * 2)
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) - sigLineWidth(k))
                            ' Example: y = 100, height -40, line width 3 gives a k box from 54 to
                            ' 106 in Y. That overlaps a Draw1 box ending at Y2 = 55, even though
                            ' the bare extent starts at 60.
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigLineWidth(k) * 2)
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k))
                        End If

                        If sngDraw2RegionX2 > intActiveFormW Then
                            sngDraw2RegionX2 = intActiveFormW
                        End If

                        If sngDraw2RegionY2 > intActiveFormH Then
                            sngDraw2RegionY2 = intActiveFormH
                        End If

                        If sngDraw2RegionX1 < 0 Then
                            sngDraw2RegionX1 = 0
                        End If

                        If sngDraw2RegionY1 < 0 Then
                            sngDraw2RegionY1 = 0
                        End If

                    Case ContainType.Rectangle

                        If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                            ' Example: a Rectangle at x = 200, width 50, line width 5 spans 195 to
                            ' 255 in X. A Draw1 box ending at 196 therefore counts as overlapping
                            ' when the Y ranges also meet.
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) - sigLineWidth(k))
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(k) + sigLineWidth(k))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(k) + sigLineWidth(k))
                            sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k))
                            sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k))
                        End If


                        If sngDraw2RegionX2 > intActiveFormW Then
                            sngDraw2RegionX2 = intActiveFormW
                        End If

                        If sngDraw2RegionY2 > intActiveFormH Then
                            sngDraw2RegionY2 = intActiveFormH
                        End If

                        If sngDraw2RegionX1 < 0 Then
                            sngDraw2RegionX1 = 0
                        End If

                        If sngDraw2RegionY1 < 0 Then
                            sngDraw2RegionY1 = 0
                        End If

                        If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                        ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            sngDraw2RegionX2 = sigPictureDrawStartPositionX(k)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            sngDraw2RegionY2 = sigPictureDrawStartPositiony(k)
                        End If

                End Select
                ' Two boxes count as overlapping unless one lies wholly past the other on some
                ' axis. The tests are strict, so boxes that only touch still join the same row:
                ' Draw1 X2 = 50 and Draw2 X1 = 50 count as overlapping. An inverted box from a
                ' zero size is compared as it stands without reordering.
                If sngDraw1RegionX1 > sngDraw2RegionX2 Or sngDraw2RegionX1 > sngDraw1RegionX2 Or sngDraw1RegionY1 > sngDraw2RegionY2 Or sngDraw2RegionY1 > sngDraw1RegionY2 Then
                Else
                    ' Each overlapping k goes into the next free column of row j.
                    l = l + 1
                    ' Example: if pictures 0 and 2 overlap but 0 and 1 do not, row 0 becomes {0,
                    ' 2} with intCount(0) = 1.
                    intFirst(j, l) = k
                End If
                ' This is written after every k, so after the loop intCount(j) is the last filled
                ' column. When no k overlaps, it stays 0.
                intCount(j) = l
            Next
        Next

        ' The Do loop merges any two rows that share a picture index. It appends the members of
        ' the later row k that row j lacks, then removes row k by shifting the rows below it up by
        ' one. It repeats while a pass reports a merge, so pictures linked by a chain of overlaps
        ' end up in one row. For example, rows {0,1} and {1,2} become {0,1,2}.
        d = False
        ' VB fixes a For loop's end value when the loop starts. The j loop keeps the intLength it
        ' began with, and each k loop keeps the intLength current when that k loop began. A merge
        ' that shrinks intLength does not shorten a loop that is already running.
        intLength = intPictureCount
        ' With no pictures or no overlaps, the first pass sets nothing, a stays False, and the
        ' loop ends after that single pass.
        a = True
        ' intLength counts the live rows. The bound loops after the draw passes read only rows 0
        ' to intLength - 1. Rows at or past intLength are leftovers from shifting.
        Do While a
            ' Every pass that sets a also removes at least one row, so n pictures allow at most n
            ' - 1 merges, and the Do loop always ends.
            a = False
            '对于已确定的第一值遍历所有数组元素
            For j = 0 To intLength - 1
                '如果没有第1-r个相当于没有数组元素
                If intCount(j) = 0 Then
                    ' A row holding only its own picture has nothing to merge.
                Else
                    '否则遍历一层  对于每个元素
                    For k = j + 1 To intLength - 1
                        ' Rows at or past intLength are leftovers from shifting and are not compared.
                        If k > intLength - 1 Then Exit For
                        ' This looks for any index present in both rows j and k.
                        For l = 0 To intCount(j)
                            ' m runs over row k from column 0, so row k's own picture can be the
                            ' shared index.
                            For m = 0 To intCount(k)
                                ' Both rows list picture indices, so equal values mean the same
                                ' picture is in both groups. Rows 0 = {0,1} and 1 = {1,2} match at
                                ' l = 1, m = 0 on index 1.
                                If intFirst(j, l) = intFirst(k, m) Then
                                    ' If no pair of l and m matches, d stays False and row k is
                                    ' neither changed nor removed.
                                    d = True
                                    a = True
                                    ' Exit For here would leave only the m loop. The jump lands
                                    ' just past it, where the d test also leaves the l loop. The
                                    ' first shared index therefore ends the search.
                                    GoTo break
                                End If
                            Next
' The label sits at the end of the l loop body, after the m loop. The jump keeps the current l and
' goes straight to the d test.
break:
                            If d = True Then
                                ' After this Exit, the merge block below runs for the same k. It
                                ' assigns l and m again before it uses them.
                                Exit For
                            End If
                        Next
                        ' On a shared index, row k's missing members are added to row j, and row k
                        ' is then removed.
                        If d = True Then
                            ' c ends True only when no cell of row j equals intFirst(k, l); only
                            ' then is that index appended. Row j already holds the shared index
                            ' found above, so at least that one is never appended twice.
                            c = True
                            ' Here l indexes row k and m indexes row j, the reverse of the search
                            ' above.
                            For l = 0 To intCount(k)
                                ' The end value intCount(j) is read again for each l. Indices
                                ' appended for an earlier l are therefore included in the later
                                ' comparisons.
                                For m = 0 To intCount(j)
                                    If intFirst(j, m) = intFirst(k, l) Then
                                        c = False
                                        Exit For
                                    Else
                                        ' A mismatch can set c back to True only until a match is
                                        ' found, because a match leaves this loop at once.
                                        c = True
                                    End If
                                Next
                                If c = True Then
                                    c = False
                                    ' Row j grows by one for each new index. Both rows hold
                                    ' distinct indices and only absent ones are added. So
                                    ' intCount(j) never exceeds intPictureCount - 1, the last
                                    ' column of intFirst.
                                    intCount(j) = intCount(j) + 1
                                    ' Example: row j = {0,1} and row k = {1,2}. Index 1 is found
                                    ' in row j and skipped. Index 2 is absent, so intCount(j)
                                    ' becomes 2 and intFirst(j, 2) = 2, giving {0,1,2}.
                                    intFirst(j, intCount(j)) = intFirst(k, l)
                                End If
                            Next
                            ' Rows k + 1 to intLength - 1 each move up one place. Only columns 0
                            ' to intCount(l + 1) are copied. Cells further right in row l keep
                            ' older values, and no reader sees them only because intCount(l) is
                            ' copied with the row and every reader stops there. The old last row
                            ' is not cleared and remains as a copy of the row now above it.
                            For l = k To intLength - 2
                                ' Example: intLength = 4 and k = 1. l runs 1 to 2, so row 1 takes
                                ' row 2 and row 2 takes row 3, while row 3 keeps its old contents.
                                For m = 0 To intCount(l + 1)
                                    ' Rows are copied upward in order. Each row is overwritten
                                    ' only after its own contents were copied into the row above
                                    ' in the previous step, so no row is lost except the merged
                                    ' row k.
                                    intFirst(l, m) = intFirst(l + 1, m)
                                Next
                                ' intCount moves with its row. If it stayed behind, readers would
                                ' take the wrong number of columns from the shifted row.
                                intCount(l) = intCount(l + 1)
                            Next
                            ' After the shift, row k holds what was row k + 1. The k loop now
                            ' moves on to k + 1, so that row is not compared with row j in this
                            ' pass. Only a later pass of the Do loop can merge the two.
                            intLength = intLength - 1
                            ' d is cleared so the next k starts a fresh search.
                            d = False
                        End If
                    Next
                End If
            Next
        Loop

        ' Mode 0 draws each picture's box through FunctionCollection.Black, mode 1 through
        ' FunctionCollection.Gray, and mode 2 does neither here. Only modes 0 and 1 rebuild the
        ' group bounds afterwards.
        Select Case intDrawMode
            ' Both draw passes loop over pictures, not groups, so a picture in a merged group is
            ' drawn once, not once for each group it joined.
            Case enumDrawMode.Black
                ' Bitmap is a reference type, so this assignment makes
                ' bitmapWholeBlackActivePicture point at the same canvas object as
                ' bitmapWholeDrawPicture, not a copy. While both fields point at it, drawing
                ' through either one changes the same bitmap.
                bitmapWholeBlackActivePicture = bitmapWholeDrawPicture

                ' Every picture is drawn on its own, regardless of group. This loop runs to
                ' intPictureCount, not intLength, and its box rules repeat those of the overlap
                ' pass.
                For j = 0 To intPictureCount - 1
                    Select Case intContainType(j)
                        Case ContainType.Text
                            ' Example: a Text picture at x = 100, y = 40, width 200, height 30, on
                            ' a form at least 300 by 70, gives the box 100, 40 to 300, 70. Black
                            ' then receives a Y extent of 30 and an X extent of 200 before
                            ' scaling.
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j))
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(j)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(j)

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sigPictureDrawStartPositionX(j) < 0 Then
                                ' A Text picture starting at x = -30 with width 100 is drawn from
                                ' 0 to 70, so the part left of the form is not passed on.
                                sngDraw2RegionX1 = 0
                            End If

                            If sigPictureDrawStartPositiony(j) < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                ' Example: x = 10, width -40 with a positive height gives the box
                                ' -30 to 10. Its extent of 40 passes the skip test, so Black
                                ' receives an X start of -30 times intAccurance.
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                ' A negative height with a positive width flips only Y. Black gets
                                ' a Y start of y plus height and a positive Y extent.
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If
                        Case ContainType.Picture
                            '整个第一个包含进第二个
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j))
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(j)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(j)

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sigPictureDrawStartPositionX(j) < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sigPictureDrawStartPositiony(j) < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                ' A Picture with a negative width is drawn over its raw extent,
                                ' neither capped nor floored: x = 620, width -40, intActiveFormW =
                                ' 600 gives a box from 580 to 620.
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If
                        Case ContainType.Ellipse
                            '第一个的直线把第二个的直线包含进去
                            If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                ' Example: an Ellipse at x = 100, y = 100, width 60, height 40,
                                ' line width 2 gives the box 98, 98 to 162, 142, which is a Y
                                ' extent of 44 and an X extent of 64.
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                ' For an Ellipse with a negative height, this ordered, widened Y
                                ' lasts only until the strict block below, which sets Y from the
                                ' raw ends.
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            End If

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sngDraw2RegionX1 < 0 Then
                                ' A widened box at the form's left edge is floored here: x = 1
                                ' with line width 3 gives X1 = -2, drawn from 0.
                                sngDraw2RegionX1 = 0
                            End If

                            If sngDraw2RegionY1 < 0 Then
                                sngDraw2RegionY1 = 0
                            End If


                            ' Because these tests are strict, a zero-width Ellipse keeps its
                            ' margin and is drawn as a strip two line widths wide: x = 100, width
                            ' 0, line width 3 gives X from 97 to 103.
                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If
                        Case ContainType.Line
                            If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                ' Example: y = 100, height -40, line width 3 gives Y from 54 to
                                ' 106. Black receives a Y extent of 52 times intAccurance for a
                                ' shape that spans 40.
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j) * 2)
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j) * 2)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                ' With both sizes negative, a Line keeps its margins on both axes:
                                ' x = 100, y = 100, width -20, height -10, line width 2 gives 78,
                                ' 88 to 102, 102.
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            End If

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sngDraw2RegionX1 < 0 Then
                                ' Example: x = 20, width -30, line width 2 gives a widened X1 of
                                ' -12, floored to 0, and X2 = 22, so the drawn X extent is 22.
                                sngDraw2RegionX1 = 0
                            End If

                            If sngDraw2RegionY1 < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                        Case ContainType.Rectangle

                            If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                ' Example: a Rectangle at x = 50, y = 60, width 100, height 80,
                                ' line width 4 gives 46, 56 to 154, 144, so Black gets extents of
                                ' 88 in Y and 108 in X.
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            End If


                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sngDraw2RegionX1 < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sngDraw2RegionY1 < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                ' For a Rectangle with a negative height and a positive width, the
                                ' drawn Y runs from y plus height to y with no margin, while X
                                ' keeps its margin.
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If

                    End Select
                    ' A box with negative extent on either axis is skipped. This covers the
                    ' zero-size cases left inverted. A box with zero extent is still passed on.
                    ' Corners and extents are scaled by intAccurance
                    ' and then converted with CInt, which rounds halves to even: with intAccurance
                    ' = 2, X1 = 1.25 gives 2.5 and then 2. The Y extent is passed before the X
                    ' extent.
                    If sngDraw2RegionY2 - sngDraw2RegionY1 < 0 Or sngDraw2RegionX2 - sngDraw2RegionX1 < 0 Then
                    Else
                        '对黑白线
                        bitmapWholeBlackActivePicture = FunctionCollection.Black(bitmapWholeBlackActivePicture, CInt(CSng(sngDraw2RegionX1 * intAccurance)), CInt(CSng(sngDraw2RegionY1 * intAccurance)), CInt(CSng((sngDraw2RegionY2 - sngDraw2RegionY1) * intAccurance)), CInt(CSng((sngDraw2RegionX2 - sngDraw2RegionX1) * intAccurance)))
                    End If
                Next

                ' ReDim without Preserve clears these arrays and gives each intLength + 1
                ' elements. The loop fills only 0 to intLength - 1, so the extra last element
                ' stays 0.
                ReDim intStartPointX(intLength)
                ReDim intStartPointY(intLength)
                ReDim intEndPointX(intLength)
                ReDim intEndPointY(intLength)

                ' This builds one bounding box per live group row, over the members listed in
                ' intFirst.
                For j = 0 To intLength - 1
                    ' Starting the minimum at the form size and the maximum at 0 lets any member
                    ' box lying within the form replace all four values. A member whose X1 is
                    ' beyond the form width does not lower the start.
                    intStartPointX(j) = intActiveFormW
                    ' Example: intActiveFormW = 600 and intActiveFormH = 400 start a row at 600,
                    ' 400 and 0, 0. A single member box of 100, 50 to 200, 120 then replaces all
                    ' four values.
                    intStartPointY(j) = intActiveFormH
                    ' A member whose box ends at or below 0 leaves an end at 0. A Text picture at
                    ' x = -50 with width 30 has X2 = -20 and X1 floored to 0, so the start becomes
                    ' 0 and the end stays 0.
                    intEndPointX(j) = 0
                    intEndPointY(j) = 0
                    ' k runs 0 To intCount(j) inclusive, so column 0, the row's own index, is
                    ' included.
                    For k = 0 To intCount(j)
                        ' intFirst(j, k) is the picture index. Its box uses the rules of the
                        ' overlap pass.
                        Select Case intContainType(intFirst(j, k))
                            Case ContainType.Text
                                ' Example group: a Text member at 10, 10 sized 50 by 20 and a
                                ' Picture member at 40, 25 sized 30 by 30 give bounds of 10, 10 to
                                ' 70, 55. The order of the members in the row does not change the
                                ' result.
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)))
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k))
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k))

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sigPictureDrawStartPositionX(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sigPictureDrawStartPositiony(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If
                            Case ContainType.Picture
                                '整个第一个包含进第二个
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)))
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k))
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k))

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sigPictureDrawStartPositionX(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sigPictureDrawStartPositiony(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If
                            Case ContainType.Ellipse
                                '第一个的直线把第二个的直线包含进去
                                If sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    ' An Ellipse member adds its line width on every side, so the
                                    ' group bounds reach past the bare shape by that margin on any
                                    ' axis whose size is not negative.
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                End If

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sngDraw2RegionX1 < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sngDraw2RegionY1 < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If
                            ' In the bounds pass, Case 2 orders its ends when the width is
                            ' negative. For x = 100, width -40, line width 3 it gives X1 = 57 and
                            ' X2 = 103, as the overlap and draw passes also do. The branch with a
                            ' nonnegative width and a negative height still uses the doubled
                            ' vertical margin.
                            Case ContainType.Line
                                If sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    ' In a group, the doubled margin can set the bound. With y =
                                    ' 100, height -40 and line width 3 this member spans Y 54 to
                                    ' 106, even if every other member ends at 100.
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)) * 2)
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)) * 2)
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    ' The ordering here matches the overlap pass, so for a
                                    ' negative width the group's X bound includes the line's
                                    ' margin on both sides.
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                End If

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sngDraw2RegionX1 < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sngDraw2RegionY1 < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                            Case ContainType.Rectangle

                                If sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                End If


                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sngDraw2RegionX1 < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sngDraw2RegionY1 < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If

                        End Select

                        ' The bounds take the smallest X1 and Y1 and the largest X2 and Y2 over
                        ' the members. An inverted box still contributes its ends as they stand.
                        If sngDraw2RegionX1 < intStartPointX(j) Then
                            ' Example: bounds of 100, 50 to 200, 120 and a Text member at y = 60
                            ' with height 240 when intActiveFormH = 250. The member's Y2 is capped
                            ' from 300 to 250 and its X1 is 80, so the bounds become 80, 50 to
                            ' 200, 250.
                            intStartPointX(j) = sngDraw2RegionX1
                        End If

                        If sngDraw2RegionY1 < intStartPointY(j) Then
                            ' Since the start began at intActiveFormH, a member with Y1 at or
                            ' above that value leaves the start unchanged.
                            intStartPointY(j) = sngDraw2RegionY1
                        End If

                        If sngDraw2RegionX2 > intEndPointX(j) Then
                            ' An X2 past intActiveFormW can raise the end only where a sign block
                            ' rewrote X from raw values, because every Case caps X2 before that
                            ' point.
                            intEndPointX(j) = sngDraw2RegionX2
                        End If

                        If sngDraw2RegionY2 > intEndPointY(j) Then
                            intEndPointY(j) = sngDraw2RegionY2
                        End If
                    Next
                Next
            ' Mode 1 repeats mode 0 step for step but draws into bitmapWholeGrayActivePicture
            ' through FunctionCollection.Gray. The two blocks have to be changed together.
            Case enumDrawMode.Gray

                ' As in mode 0, bitmapWholeGrayActivePicture now points at the canvas object
                ' itself, not a copy.
                bitmapWholeGrayActivePicture = bitmapWholeDrawPicture

                ' This uses the same per-picture box rules and loop bound as the mode 0 draw loop.
                For j = 0 To intPictureCount - 1
                    ' For the same picture data this loop builds the same boxes as the mode 0
                    ' loop. Only the target field and the function called differ.
                    Select Case intContainType(j)
                        Case ContainType.Text
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j))
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(j)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(j)

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sigPictureDrawStartPositionX(j) < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sigPictureDrawStartPositiony(j) < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If
                        Case ContainType.Picture
                            '整个第一个包含进第二个
                            sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j))
                            sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j))
                            sngDraw2RegionX1 = sigPictureDrawStartPositionX(j)
                            sngDraw2RegionY1 = sigPictureDrawStartPositiony(j)

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sigPictureDrawStartPositionX(j) < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sigPictureDrawStartPositiony(j) < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If
                        Case ContainType.Ellipse
                            '第一个的直线把第二个的直线包含进去
                            If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            End If

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sngDraw2RegionX1 < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sngDraw2RegionY1 < 0 Then
                                sngDraw2RegionY1 = 0
                            End If


                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If
                        Case ContainType.Line
                            If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                ' For a Line with a negative height, Gray also receives the
                                ' doubled vertical extent, for example 52 for y = 100, height -40
                                ' and line width 3, before scaling.
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j) * 2)
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j) * 2)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            End If

                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sngDraw2RegionX1 < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sngDraw2RegionY1 < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                        Case ContainType.Rectangle

                            If sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) >= 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) >= 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) - sigLineWidth(j))
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(j) + sigLineWidth(j))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(j) + sigLineWidth(j))
                                sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j) - sigLineWidth(j))
                                sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j) - sigLineWidth(j))
                            End If


                            If sngDraw2RegionX2 > intActiveFormW Then
                                sngDraw2RegionX2 = intActiveFormW
                            End If

                            If sngDraw2RegionY2 > intActiveFormH Then
                                sngDraw2RegionY2 = intActiveFormH
                            End If

                            If sngDraw2RegionX1 < 0 Then
                                sngDraw2RegionX1 = 0
                            End If

                            If sngDraw2RegionY1 < 0 Then
                                sngDraw2RegionY1 = 0
                            End If

                            If sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) > 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                            ElseIf sigDrawPictureSizeWidth(j) > 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            ElseIf sigDrawPictureSizeWidth(j) < 0 And sigDrawPictureSizeHeight(j) < 0 Then
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(j) + sigDrawPictureSizeWidth(j)
                                sngDraw2RegionX2 = sigPictureDrawStartPositionX(j)
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(j) + sigDrawPictureSizeHeight(j)
                                sngDraw2RegionY2 = sigPictureDrawStartPositiony(j)
                            End If

                    End Select
                    ' The skip test and scaling are the same as in mode 0. Gray also receives the
                    ' Y extent before the X extent.
                    If sngDraw2RegionY2 - sngDraw2RegionY1 < 0 Or sngDraw2RegionX2 - sngDraw2RegionX1 < 0 Then
                    Else
                        '对黑白线
                        bitmapWholeGrayActivePicture = FunctionCollection.Gray(bitmapWholeGrayActivePicture, CInt(CSng(sngDraw2RegionX1 * intAccurance)), CInt(CSng(sngDraw2RegionY1 * intAccurance)), CInt(CSng((sngDraw2RegionY2 - sngDraw2RegionY1) * intAccurance)), CInt(CSng((sngDraw2RegionX2 - sngDraw2RegionX1) * intAccurance)))
                    End If
                Next

                ' As in mode 0, each array has intLength + 1 elements, and the last one stays 0.
                ReDim intStartPointX(intLength)
                ReDim intStartPointY(intLength)
                ReDim intEndPointX(intLength)
                ReDim intEndPointY(intLength)

                ' This is the same bounds loop as mode 0, over rows 0 to intLength - 1.
                For j = 0 To intLength - 1
                    ' As in mode 0, a row whose members all start past the right edge keeps
                    ' intStartPointX at intActiveFormW.
                    intStartPointX(j) = intActiveFormW
                    intStartPointY(j) = intActiveFormH
                    intEndPointX(j) = 0
                    intEndPointY(j) = 0
                    For k = 0 To intCount(j)
                        Select Case intContainType(intFirst(j, k))
                            Case ContainType.Text
                                ' The member boxes follow the rules of the draw loop above. Each
                                ' group bound therefore covers the same boxes that went to Gray,
                                ' plus any boxes the extent test skipped there.
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)))
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k))
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k))

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sigPictureDrawStartPositionX(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sigPictureDrawStartPositiony(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If
                            Case ContainType.Picture
                                '整个第一个包含进第二个
                                sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)))
                                sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)))
                                sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k))
                                sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k))

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sigPictureDrawStartPositionX(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sigPictureDrawStartPositiony(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If
                            Case ContainType.Ellipse
                                '第一个的直线把第二个的直线包含进去
                                If sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                End If

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sngDraw2RegionX1 < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sngDraw2RegionY1 < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If
                            ' Case 2 here matches the mode 0 bounds pass: the ends are ordered for
                            ' a negative width.
                            Case ContainType.Line
                                If sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)) * 2)
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)) * 2)
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                End If

                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sngDraw2RegionX1 < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sngDraw2RegionY1 < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If

                            Case ContainType.Rectangle

                                If sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) >= 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) >= 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX2 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY2 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionX1 = CSng(sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                    sngDraw2RegionY1 = CSng(sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k)) - sigLineWidth(intFirst(j, k)))
                                End If


                                If sngDraw2RegionX2 > intActiveFormW Then
                                    sngDraw2RegionX2 = intActiveFormW
                                End If

                                If sngDraw2RegionY2 > intActiveFormH Then
                                    sngDraw2RegionY2 = intActiveFormH
                                End If

                                If sngDraw2RegionX1 < 0 Then
                                    sngDraw2RegionX1 = 0
                                End If

                                If sngDraw2RegionY1 < 0 Then
                                    sngDraw2RegionY1 = 0
                                End If


                                If sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) > 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) > 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                ElseIf sigDrawPictureSizeWidth(intFirst(j, k)) < 0 And sigDrawPictureSizeHeight(intFirst(j, k)) < 0 Then
                                    sngDraw2RegionX1 = sigPictureDrawStartPositionX(intFirst(j, k)) + sigDrawPictureSizeWidth(intFirst(j, k))
                                    sngDraw2RegionX2 = sigPictureDrawStartPositionX(intFirst(j, k))
                                    sngDraw2RegionY1 = sigPictureDrawStartPositiony(intFirst(j, k)) + sigDrawPictureSizeHeight(intFirst(j, k))
                                    sngDraw2RegionY2 = sigPictureDrawStartPositiony(intFirst(j, k))
                                End If

                        End Select

                        ' As in mode 0, the bounds take the extreme ends over the members,
                        ' inverted boxes included.
                        If sngDraw2RegionX1 < intStartPointX(j) Then
                            intStartPointX(j) = sngDraw2RegionX1
                        End If

                        If sngDraw2RegionY1 < intStartPointY(j) Then
                            intStartPointY(j) = sngDraw2RegionY1
                        End If

                        If sngDraw2RegionX2 > intEndPointX(j) Then
                            intEndPointX(j) = sngDraw2RegionX2
                        End If

                        If sngDraw2RegionY2 > intEndPointY(j) Then
                            intEndPointY(j) = sngDraw2RegionY2
                        End If
                    Next
                Next

            ' Mode 2 neither draws nor rebuilds the group bounds in this handler.
            Case enumDrawMode.Grbl

        End Select

        ' This runs after the draw passes and the group bounds, and before the PictureBox is
        ' sized. The sizing below reads the bitmaps as they stand after this call.
        RefreshPreview()
        ' i is read only by the sizing code below.
        Dim i As Integer
        ' i is a fixed allowance. The height available to the preview is Me.Height minus i, minus
        ' twice ToolStrip1.Height, minus StatusStrip1.Height.
        i = 70
        ' The top leaves room for twice the ToolStrip height plus 10. The left offset is 10, and
        ' the width test below subtracts 20 from Me.Width.
        pboxPreview.Location = New Point(10, ToolStrip1.Height * 2 + 10)
        ' The mode is tested again after RefreshPreview. Control visibility and the bitmap being
        ' fitted are chosen per mode, even though modes 0 and 1 fit the same canvas.
        Select Case intDrawMode
            Case enumDrawMode.Black
                ' The tbarBlack slider and its two labels are shown in mode 0 and hidden in modes
                ' 1 and 2.
                tbarBlack.Visible = True
                labBlack.Visible = True
                Label1.Visible = True
                ' Scaling happens only when the bitmap is larger than the available space on
                ' either axis; otherwise it is shown at its own size. When it does scale, the
                ' smaller of the two ratios wins. For a 500 by 500 bitmap in 780 by 400 of space
                ' the ratios are 1.56 and 0.8, so the height governs and the preview becomes 400
                ' by 400.
                If Me.Width - 20 < bitmapWholeDrawPicture.Width Or Me.Height - i - ToolStrip1.Height * 2 - StatusStrip1.Height < bitmapWholeDrawPicture.Height Then
                    ' When the width ratio is the smaller one, the Else branch scales by width.
                    ' For a 500 by 500 bitmap with 300 of width and 600 of height available, the
                    ' ratios are 0.6 and 1.2, and the preview becomes 300 by 300.
                    If (Me.Width - 20) / bitmapWholeDrawPicture.Width > (Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2) / bitmapWholeDrawPicture.Height Then
                        ' / is floating-point division in VB. Assigning the Double result to Width
                        ' rounds halves to even, so 250.5 becomes 250.
                        pboxPreview.Width = bitmapWholeDrawPicture.Width * (Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2) / bitmapWholeDrawPicture.Height
                        ' The height takes the full available height, and the width above follows
                        ' from the bitmap's aspect ratio: a 500 by 500 bitmap in a space 400 high
                        ' gets a width of 400.
                        pboxPreview.Height = Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2
                    Else
                        ' Width times (Me.Width - 20) divided by Width is just Me.Width - 20. The
                        ' height is scaled by the same ratio.
                        pboxPreview.Width = bitmapWholeDrawPicture.Width * (Me.Width - 20) / bitmapWholeDrawPicture.Width
                        ' Example: a 500 by 500 bitmap with Me.Width - 20 = 300 gives a height of
                        ' 500 × 300 / 500 = 300.
                        pboxPreview.Height = bitmapWholeDrawPicture.Height * (Me.Width - 20) / bitmapWholeDrawPicture.Width
                    End If
                Else
                    ' When the bitmap fits on both axes, it is shown at its own size of 500 by 500
                    ' and never enlarged.
                    pboxPreview.Width = bitmapWholeDrawPicture.Width
                    pboxPreview.Height = bitmapWholeDrawPicture.Height
                End If

            ' This fits bitmapWholeDrawPicture the same way as mode 0.
            Case enumDrawMode.Gray
                ' In mode 1 the slider and its labels are hidden. The fit below works on the same
                ' canvas as in mode 0.
                tbarBlack.Visible = False
                labBlack.Visible = False
                Label1.Visible = False
                ' This is the same fit test as in mode 0, on the same 500 by 500 canvas, so modes
                ' 0 and 1 give the preview the same size for the same window.
                If Me.Width - 20 < bitmapWholeDrawPicture.Width Or Me.Height - i - ToolStrip1.Height * 2 - StatusStrip1.Height < bitmapWholeDrawPicture.Height Then
                    If (Me.Width - 20) / bitmapWholeDrawPicture.Width > (Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2) / bitmapWholeDrawPicture.Height Then
                        pboxPreview.Width = bitmapWholeDrawPicture.Width * (Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2) / bitmapWholeDrawPicture.Height
                        pboxPreview.Height = Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2
                    Else
                        pboxPreview.Width = bitmapWholeDrawPicture.Width * (Me.Width - 20) / bitmapWholeDrawPicture.Width
                        pboxPreview.Height = bitmapWholeDrawPicture.Height * (Me.Width - 20) / bitmapWholeDrawPicture.Width
                    End If
                Else
                    pboxPreview.Width = bitmapWholeDrawPicture.Width
                    pboxPreview.Height = bitmapWholeDrawPicture.Height
                End If

            ' Mode 2 fits bitmapWholeBlackActivePicture instead of bitmapWholeDrawPicture.
            Case enumDrawMode.Grbl
                tbarBlack.Visible = False
                labBlack.Visible = False
                Label1.Visible = False
                ' Both the test and the ratios use the black bitmap's size.
                If Me.Width - 20 < bitmapWholeBlackActivePicture.Width Or Me.Height - i - ToolStrip1.Height * 2 - StatusStrip1.Height < bitmapWholeBlackActivePicture.Height Then
                    ' The choice between the two ratios works as in the other modes, applied to
                    ' the black bitmap's width and height.
                    If (Me.Width - 20) / bitmapWholeBlackActivePicture.Width > (Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2) / bitmapWholeBlackActivePicture.Height Then
                        pboxPreview.Width = bitmapWholeBlackActivePicture.Width * (Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2) / bitmapWholeBlackActivePicture.Height
                        pboxPreview.Height = Me.Height - StatusStrip1.Height - i - ToolStrip1.Height * 2
                    Else
                        ' Example: a black bitmap of 1000 by 500 with 780 of width and 600 of
                        ' height available gives ratios of 0.78 and 1.2, so this branch sizes the
                        ' preview to 780 by 390.
                        pboxPreview.Width = bitmapWholeBlackActivePicture.Width * (Me.Width - 20) / bitmapWholeBlackActivePicture.Width
                        pboxPreview.Height = bitmapWholeBlackActivePicture.Height * (Me.Width - 20) / bitmapWholeBlackActivePicture.Width
                    End If
                Else
                    pboxPreview.Width = bitmapWholeBlackActivePicture.Width
                    pboxPreview.Height = bitmapWholeBlackActivePicture.Height
                End If

        End Select

    End Sub

End Class
