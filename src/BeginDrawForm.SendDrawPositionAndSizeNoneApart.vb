Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Class BeginDrawForm
    Inherits Form

    ''' <summary>
    ''' Works out one box that covers every item on the layout and sends it to the machine as
    ''' "E20,x,y,w,h". Returns True when intSeriesStatue is 0 afterwards. Otherwise it shows
    ''' strSendWrong, clears intSeriesStatue and returns False. The box stays in work-area units and
    ''' is scaled by intAccurance only when it is compared with the bitmaps and sent.
    ''' </summary>
    Function SendDrawPositionAndSizeNoneApart() As Boolean

        ' The thread is created only after the box is finished, and each call makes a new one, so
        ' no thread object carries over from one call to the next.
        Dim BeginSend As Thread
        ' k indexes the pictures in the first loop and then the layout items in the box loop. Both
        ' loops run from 0 to intPictureCount - 1, so every array indexed by k must hold at least
        ' intPictureCount entries.
        Dim k As Integer

        '-----------------获取选取区域的左上角和右下角点的位置，这@1般是以什么为参照呢，首先找出图片上的某1点作为参照呢---------------- 
        Dim x1 As Single
        ' The corners are Single, so fractional work-area positions survive until the send, where
        ' CInt rounds them half to even once scaled: a scaled value of 2.5 is sent as 2 and 3.5 as
        ' 4.
        Dim y1 As Single
        ' After each item is bounded, x2 is compared with intStartPointXNoneApart and x1 with
        ' intEndPointXNoneApart.
        Dim x2 As Single
        Dim y2 As Single
        ' intDrawCount is not reset here, so each call appends intPictureCount new entries after
        ' whatever pointDrawStartPoint and sizeDrawSize already hold. ReDim Preserve grows both
        ' arrays to intDrawCount + 1 slots and keeps the earlier entries.
        For k = 0 To intPictureCount - 1
            ' The counter moves before the arrays grow, so each new entry's index is the new upper
            ' bound. If intDrawCount was 3 and intPictureCount is 3, pictures 0, 1 and 2 fill
            ' slots 4, 5 and 6.
            intDrawCount = intDrawCount + 1
            ' Both arrays are resized to the same bound on every pass, so one index names one
            ' picture's start and size together. ReDim Preserve builds a new array and copies the
            ' old entries each time.
            ReDim Preserve pointDrawStartPoint(intDrawCount)
            ReDim Preserve sizeDrawSize(intDrawCount)
            ' A picture that runs past the right edge of bitmapWholeActivePicture has its width
            ' cut so it ends at that edge. For example, bitmap width 500, X 450 and width 100 give
            ' a width of 50.
            If pointPictureStartPosition(k).X + sizePictureSize(k).Width > bitmapWholeActivePicture.Width Then
                ' The test uses the original X, not the clamped start set further down. With
                ' bitmap width 500, X -20 and width 100, nothing is clipped: the width stays 100
                ' and the start becomes 0, so the entry spans 0 to 100. A picture starting at or
                ' past the right edge gets a zero or negative width: X 520 gives -20.
                sizeDrawSize(intDrawCount).Width = bitmapWholeActivePicture.Width - pointPictureStartPosition(k).X
            Else
                ' A picture that ends exactly at the edge is not clipped. X 400, width 100 and
                ' bitmap width 500 give 500, which is not greater than 500, so the width stays
                ' 100.
                sizeDrawSize(intDrawCount).Width = sizePictureSize(k).Width
            End If
            ' Height follows the same rule against bitmapWholeActivePicture.Height. A bitmap
            ' height of 300, Y 250 and a picture height of 100 cut the height to 50.
            If pointPictureStartPosition(k).Y + sizePictureSize(k).Height > bitmapWholeActivePicture.Height Then
                sizeDrawSize(intDrawCount).Height = bitmapWholeActivePicture.Height - pointPictureStartPosition(k).Y
            Else
                sizeDrawSize(intDrawCount).Height = sizePictureSize(k).Height
            End If
            ' A start left of or above the bitmap is moved to 0. The width and height worked out
            ' above are not changed by this.
            If pointPictureStartPosition(k).X < 0 Then
                ' Only the start moves. X -30 with width 60 keeps width 60 from 0, not the 30
                ' pixels that lie inside the bitmap.
                pointDrawStartPoint(intDrawCount).X = 0
            Else
                ' A start inside the bitmap, or one past its right edge, is copied unchanged; only
                ' negative values are moved.
                pointDrawStartPoint(intDrawCount).X = pointPictureStartPosition(k).X
            End If
            ' Y is clamped to 0 separately from X, so a picture above the top edge but inside
            ' horizontally keeps its X.
            If pointPictureStartPosition(k).Y < 0 Then
                pointDrawStartPoint(intDrawCount).Y = 0
            Else
                pointDrawStartPoint(intDrawCount).Y = pointPictureStartPosition(k).Y
            End If
        Next
        '------------------------不分色拼版-------
        Select Case intDrawMode
            ' The start is seeded with the far corner of the work area and the end with 0, so the
            ' first item replaces both. With no items they stay that way, and the width sent comes
            ' out as 1 - intActiveFormW * intAccurance (the height likewise).
            Case enumDrawMode.Black
                ' From here on, the box is built in work-area units from the sig arrays and
                ' intContainType, limited by intActiveFormW and intActiveFormH, and not from the
                ' entries filled above. For example, one item spanning X 10 to 60 replaces the
                ' seeded start X with 10 and the seeded end X of 0 with 60.
                intStartPointXNoneApart = intActiveFormW
                intStartPointYNoneApart = intActiveFormH
                intEndPointXNoneApart = 0
                intEndPointYNoneApart = 0
                ' Each pass bounds one item into x1, y1, x2 and y2 according to its type. It then
                ' folds those corners into the four NoneApart values after the Select.
                For k = 0 To intPictureCount - 1
                    ' x1, y1 are the far corner and x2, y2 the near corner. They are declared
                    ' outside the loop, so a type other than 0 to 4 matches no case. The previous
                    ' item's corners (0 for the first item) then go into the union again.
                    Select Case intContainType(k)
                        ' Example: X 100, width 50 and intActiveFormW 120 give x1 = 150, which is
                        ' clamped to 120, and x2 = 100. The far edge is cut but the near edge is
                        ' kept.
                        Case ContainType.Text
                            ' The far corner is clamped to intActiveFormW and intActiveFormH. The
                            ' near corner is set to 0 only when the start itself is negative.
                            x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            ' y1 is the bottom edge before clamping: Y 40 with height 30 gives 70.
                            y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            x2 = sigPictureDrawStartPositionX(k)
                            y2 = sigPictureDrawStartPositiony(k)
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            ' Testing the start here is the same as testing x2, since x2 was just
                            ' set to that start.
                            If sigPictureDrawStartPositionX(k) < 0 Then x2 = 0
                            If sigPictureDrawStartPositiony(k) < 0 Then y2 = 0
                            ' The empty first branch leaves positive sizes as clamped above. A
                            ' negative width or height rebuilds that axis with the start as the
                            ' far edge: X 100 with width -30 gives x2 = 70 and x1 = 100. The
                            ' rebuilt axis is not clamped again, and a zero width or height
                            ' matches no branch.
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                ' intActiveFormW was applied before this rebuild, so a far edge
                                ' past the work area comes back. X 130, width -40 and
                                ' intActiveFormW 120 give x2 = 90 and x1 = 130.
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' This mirrors the X case on Y: Y 50 with height -20 gives y2 = 30
                                ' and y1 = 50.
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' With both sizes negative, both axes are rebuilt with the start
                                ' as the far corner. X 100, Y 50, width -30 and height -20 give a
                                ' box from (70, 30) to (100, 50). A near edge below 0 stays
                                ' negative here, for example X 10 with width -30 gives x2 = -20.
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                        ' Same bounds rule as type 1.
                        Case ContainType.Picture
                            ' Example: X -10 and width 40 give x1 = 30 and x2 = 0, so the part
                            ' left of 0 is dropped from the box.
                            x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            x2 = sigPictureDrawStartPositionX(k)
                            y2 = sigPictureDrawStartPositiony(k)
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If sigPictureDrawStartPositionX(k) < 0 Then x2 = 0
                            If sigPictureDrawStartPositiony(k) < 0 Then y2 = 0
                            ' The empty branch keeps the clamped corners for ordinary positive
                            ' sizes; only negative sizes reach the rebuilds below.
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                ' Example: X 60 with width -25 gives x2 = 35 and x1 = 60.
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' Example: Y 60 with height -25 gives y2 = 35 and y1 = 60.
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                        Case ContainType.Ellipse
                            ' This type is padded by sigLineWidth on every side. For example, X
                            ' 10, width 50 and line width 2 give x2 = 8 and x1 = 62. Here a zero
                            ' size counts as positive (>=), unlike the strict tests further down.
                            If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                ' Example on Y: Y 20, height 40 and line width 3 give y2 = 17 and
                                ' y1 = 63.
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' With a negative height, the start Y becomes the bottom edge plus
                                ' padding. Y 80, height -30 and line width 2 give y1 = 82 and y2 =
                                ' 48, while X is padded as in the positive case.
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                ' With a negative width, X 100, width -30 and line width 2 give x1
                                ' = 102 and x2 = 68.
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' With both sizes negative, each axis uses the start as its far
                                ' edge, padded by sigLineWidth on both sides.
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            End If
                            ' Unlike types 0 and 1, the near corner is clamped by testing the
                            ' padded corner itself.
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            ' Example: Y 95, height 4, line width 2 and intActiveFormH 100 give y1
                            ' = 101, which is clamped to 100.
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            ' Example: X 1 with line width 2 gives x2 = -1, which is clamped to 0.
                            If x2 < 0 Then x2 = 0
                            If y2 < 0 Then y2 = 0
                            ' For a negative width or height this reassigns that axis from start
                            ' and size alone. The sigLineWidth padding and the clamping above then
                            ' no longer apply on that axis.
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                ' This rebuild runs only when the width is negative and the height
                                ' is strictly positive. A zero width or height matches none of
                                ' these strict tests, so the padded and clamped corners remain.
                                ' With X 100, width -30 and line width 2, the padded x2 = 68 and
                                ' x1 = 102 become x2 = 70 and x1 = 100.
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' With Y 80, height -30 and line width 2, the padded y2 = 48 and
                                ' y1 = 82 become y2 = 50 and y1 = 80.
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' Both axes lose their padding and clamping here, and a near edge
                                ' below 0 can come back negative.
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                        ' Padded like type 4, but with no sign-based rebuild afterwards. The
                        ' padded and clamped corners are kept for negative sizes too.
                        Case ContainType.Line
                            ' Zero counts as positive here, so a flat line still gets a box 2 *
                            ' sigLineWidth tall. X 10, Y 20, width 50, height 0 and line width 2
                            ' give x2 = 8, x1 = 62, y2 = 18 and y1 = 22.
                            If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' Only this branch doubles the Y padding, unlike the Ellipse and
                                ' Rectangle cases. Y 80, height -30 and line width 2 give y2 = 46
                                ' and y1 = 84, while X keeps single padding.
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k) * 2
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k) * 2
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                ' With a negative width, X 100, width -30 and line width 2 give x1
                                ' = 102 and x2 = 68; Y uses single padding here.
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' When both sizes are negative, each axis uses single padding, so
                                ' the Y padding doubles only when the width is not negative.
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            End If
                            ' Example: X 115, width 10, line width 2 and intActiveFormW 120 give
                            ' x1 = 127, which is clamped to 120.
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            ' Example: X 1 with line width 3 gives x2 = -2, which is clamped to 0;
                            ' for this type that value is final.
                            If x2 < 0 Then x2 = 0
                            If y2 < 0 Then y2 = 0
                        ' Same bounds rule as type 4: padding first, then clamping, then the
                        ' sign-based rebuild.
                        Case ContainType.Rectangle
                            ' Example: X 0, width 100 and line width 5 give x2 = -5, which is
                            ' clamped to 0 below, and x1 = 105.
                            If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' With a negative height, the start Y is padded downward into y1,
                                ' and Y plus height is padded upward into y2.
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            End If
                            ' Example: X 115, width 10, line width 3 and intActiveFormW 120 give
                            ' x1 = 128, which is clamped to 120.
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If x2 < 0 Then x2 = 0
                            If y2 < 0 Then y2 = 0
                            ' Positive sizes keep the padded and clamped corners. Only a strictly
                            ' negative size, with the other size nonzero, reaches a rebuild that
                            ' drops the padding.
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                ' Example: X 50, width -20 and line width 4 give padded x2 = 26
                                ' and x1 = 54, which become x2 = 30 and x1 = 50.
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                ' Example: Y 40, height -10 and line width 1 give padded y2 = 29
                                ' and y1 = 41, which become y2 = 30 and y1 = 40.
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                    End Select
                    ' Grows the overall box to take in this item, keeping the smallest near corner
                    ' and the largest far corner.
                    If x2 < intStartPointXNoneApart Then intStartPointXNoneApart = x2
                    ' Example: items spanning Y 10 to 40 and Y 25 to 80 leave the start Y at 10
                    ' and the end Y at 80.
                    If y2 < intStartPointYNoneApart Then intStartPointYNoneApart = y2
                    ' The end only grows, and it starts at 0, so an item whose far edge is
                    ' negative never lowers it.
                    If x1 > intEndPointXNoneApart Then intEndPointXNoneApart = x1
                    If y1 > intEndPointYNoneApart Then intEndPointYNoneApart = y1
                Next
            ' Types 0, 1, 3 and 4 are bounded exactly as in mode 0. Only the bitmaps checked below
            ' differ.
            Case enumDrawMode.Gray
                ' This branch is a separate copy of the Black one. A change to the bounds in one
                ' must be made in the other for both modes to send the same box.
                intStartPointXNoneApart = intActiveFormW
                intStartPointYNoneApart = intActiveFormH
                intEndPointXNoneApart = 0
                intEndPointYNoneApart = 0
                ' It uses the same loop bound and the same arrays as the Black branch, so the same
                ' length rule holds.
                For k = 0 To intPictureCount - 1
                    Select Case intContainType(k)
                        Case ContainType.Text
                            x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            x2 = sigPictureDrawStartPositionX(k)
                            y2 = sigPictureDrawStartPositiony(k)
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If sigPictureDrawStartPositionX(k) < 0 Then x2 = 0
                            If sigPictureDrawStartPositiony(k) < 0 Then y2 = 0
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                        Case ContainType.Picture
                            x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                            y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                            x2 = sigPictureDrawStartPositionX(k)
                            y2 = sigPictureDrawStartPositiony(k)

                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If sigPictureDrawStartPositionX(k) < 0 Then x2 = 0
                            If sigPictureDrawStartPositiony(k) < 0 Then y2 = 0
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                        ' As in the Black branch, padding comes first, then clamping, then a
                        ' rebuild that drops the padding on any strictly negative axis.
                        Case ContainType.Ellipse

                            If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            End If
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If x2 < 0 Then x2 = 0
                            If y2 < 0 Then y2 = 0
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                        Case ContainType.Line
                            If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                ' The Y padding is doubled here, as in the Black Line case.
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k) * 2
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k) * 2
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            End If
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If x2 < 0 Then x2 = 0
                            If y2 < 0 Then y2 = 0
                        ' Rectangle bounds match the Black branch, including the strict tests that
                        ' leave padded corners for a zero size.
                        Case ContainType.Rectangle
                            If sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) >= 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) >= 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) - sigLineWidth(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x1 = sigPictureDrawStartPositionX(k) + sigLineWidth(k)
                                y1 = sigPictureDrawStartPositiony(k) + sigLineWidth(k)
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k) - sigLineWidth(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k) - sigLineWidth(k)
                            End If
                            If x1 > intActiveFormW Then x1 = intActiveFormW
                            If y1 > intActiveFormH Then y1 = intActiveFormH
                            If x2 < 0 Then x2 = 0
                            If y2 < 0 Then y2 = 0
                            If sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) > 0 Then
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) > 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                            ElseIf sigDrawPictureSizeWidth(k) > 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            ElseIf sigDrawPictureSizeWidth(k) < 0 And sigDrawPictureSizeHeight(k) < 0 Then
                                x2 = sigPictureDrawStartPositionX(k) + sigDrawPictureSizeWidth(k)
                                x1 = sigPictureDrawStartPositionX(k)
                                y2 = sigPictureDrawStartPositiony(k) + sigDrawPictureSizeHeight(k)
                                y1 = sigPictureDrawStartPositiony(k)
                            End If
                    End Select
                    ' This folds each item into the box the same way as the Black branch.
                    If x2 < intStartPointXNoneApart Then intStartPointXNoneApart = x2
                    If y2 < intStartPointYNoneApart Then intStartPointYNoneApart = y2
                    If x1 > intEndPointXNoneApart Then intEndPointXNoneApart = x1
                    If y1 > intEndPointYNoneApart Then intEndPointYNoneApart = y1
                Next
            ' Mode 2, and any mode not listed, leaves the four box values untouched, so whatever
            ' they held before is what gets sent.
            Case enumDrawMode.Grbl
        End Select
        '打印时的最下角标记点
        Select Case intDrawMode
            ' A far edge that scales to exactly the bitmap width or height would point one past
            ' the last pixel, since pixel indices run from 0 to size - 1. It is pulled back by one
            ' scaled pixel. Only an exact match is caught; a larger value is left alone. The
            ' active bitmap is tested first, so the whole-picture test sees the value already
            ' changed by that test.
            Case enumDrawMode.Black
                ' Example: with intAccurance 1 and an active bitmap 1000 tall, an end Y of 1000
                ' scales to 1000, matches, and becomes 999, so the height sent from start 0 is
                ' 1000.
                If CInt(intEndPointYNoneApart * intAccurance) = bitmapWholeBlackActivePicture.Height Then
                    intEndPointYNoneApart = (bitmapWholeBlackActivePicture.Height - 1) / intAccurance
                End If
                ' An end X that scales to more than the width does not match and is sent
                ' unchanged.
                If CInt(intEndPointXNoneApart * intAccurance) = bitmapWholeBlackActivePicture.Width Then
                    intEndPointXNoneApart = (bitmapWholeBlackActivePicture.Width - 1) / intAccurance
                End If
                ' This test compares against bitmapWholeBlackPicture. If both bitmaps have the
                ' same size, a value already pulled back no longer matches and is left alone.
                If CInt(intEndPointYNoneApart * intAccurance) = bitmapWholeBlackPicture.Height Then
                    intEndPointYNoneApart = (bitmapWholeBlackPicture.Height - 1) / intAccurance
                End If
                If CInt(intEndPointXNoneApart * intAccurance) = bitmapWholeBlackPicture.Width Then
                    intEndPointXNoneApart = (bitmapWholeBlackPicture.Width - 1) / intAccurance
                End If
            ' Mode 1 does the same against the gray bitmaps.
            Case enumDrawMode.Gray
                If CInt(intEndPointYNoneApart * intAccurance) = bitmapWholeGrayActivePicture.Height Then
                    intEndPointYNoneApart = (bitmapWholeGrayActivePicture.Height - 1) / intAccurance
                End If
                If CInt(intEndPointXNoneApart * intAccurance) = bitmapWholeGrayActivePicture.Width Then
                    intEndPointXNoneApart = (bitmapWholeGrayActivePicture.Width - 1) / intAccurance
                End If
                If CInt(intEndPointYNoneApart * intAccurance) = bitmapWholeGrayPicture.Height Then
                    intEndPointYNoneApart = (bitmapWholeGrayPicture.Height - 1) / intAccurance
                End If
                If CInt(intEndPointXNoneApart * intAccurance) = bitmapWholeGrayPicture.Width Then
                    intEndPointXNoneApart = (bitmapWholeGrayPicture.Width - 1) / intAccurance
                End If
        End Select

        ' Join makes this method wait for SendDrawPositionAndSizeInThread to end, so intSeriesStatue
        ' is read only after the send thread has finished.
        BeginSend = New Thread(AddressOf SendDrawPositionAndSizeInThread)
        ' The fields are start X, start Y, width and height, all multiplied by intAccurance and
        ' rounded with CInt. The width counts both edge pixels. For example, start X 10, end X 60
        ' and intAccurance 2 send X 20 and width 120 - 20 + 1 = 101.
        BeginSend.Start("E20," + CInt(intStartPointXNoneApart * intAccurance).ToString + "," + CInt(intStartPointYNoneApart * intAccurance).ToString + "," + (CInt(intEndPointXNoneApart * intAccurance - CInt(intStartPointXNoneApart * intAccurance)) + 1).ToString + "," + (CInt(intEndPointYNoneApart * intAccurance - CInt(intStartPointYNoneApart * intAccurance)) + 1).ToString)
        ' Starting a thread and then joining it keeps the caller waiting for the whole send; the
        ' separate thread does not make this method return early.
        BeginSend.Join()
        Do While (BeginSend.IsAlive)
        Loop
        ' A status of 0 is taken as success. Any other value is reported and cleared back to 0, so
        ' the next check starts from 0.
        If intSeriesStatue = 0 Then
            ' True only means the status was 0 once the thread ended; the four box fields keep the
            ' values just sent.
            Return True
        Else
            ' The message is shown from the calling thread, after the send thread has ended.
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            ' On failure the box fields are not rolled back; they still hold the values computed
            ' in this call.
            Return False
        End If

    End Function


End Class
