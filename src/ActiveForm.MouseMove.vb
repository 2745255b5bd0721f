Partial Public Class ActiveForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles every pointer move over pboxActive. It first shows the position in the status bar
    ''' and redraws the ruler. It then branches on bolMouseDownStatue: with the button up it only
    ''' picks a cursor, and with the button down it resizes, moves or draws according to
    ''' intButtonClickStatue. The drag formulas read the snapshot arrays that pboxActive_MouseDown
    ''' fills (pointMouseDownPictureStartPosition, sizeMouseDownPictureSize, fontMouseDownTextFont
    ''' and the two Pro arrays), so MouseDown must run before any drag move. This method never sets
    ''' bolMouseDownStatue itself.
    ''' </summary>
    Private Sub pboxActive_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pboxActive.MouseMove
        ' Stored first, because every drag formula below reads pointMouseNowPositionToActive
        ' rather than e.Location.
        pointMouseNowPositionToActive = e.Location
        ' Status bar: X and Y each go through ShowDistanceToDrawDistance and Format ".00". That
        ' means two decimals and no forced leading zero, so 0.5 shows as .50 and 3.14159 as 3.14.
        ' The unit text follows the Y value only.
        MainForm.tsslMouseNowPosition.Text = Format(ShowDistanceToDrawDistance(e.X), ".00") + "," + Format(ShowDistanceToDrawDistance(e.Y), ".00") + "毫米"
        ' The ruler is redrawn on every move, hover or drag, before any cursor or drag work.
        DrawRuler()
        ' Scratch values for one-object resizing: the sigScale values serve keep-scale text and
        ' the Height/Width pairs serve free-scale text. They are locals, so each call starts them
        ' at 0 and nothing carries over from the previous move.
        Dim sigScaleBottomMiddle, sigScaleLeftBottom, sigScaleLeftMiddle, sigScaleLeftTop, sigScaleRightBottom, sigScaleRightMiddle, sigScaleRightTop, sigScaleTopMiddle As Single
        ' Results for the free-mode bottom-middle, left-bottom, left-middle and left-top handles.
        ' In VB, every name in one Dim list that ends in As Single is declared Single.
        Dim sigBottomMiddleHeight, sigBottomMiddleWidth, sigLeftBottomHeight, sigLeftBottomWidth, sigLeftMiddleHeight, sigLeftMiddleWidth, sigLeftTopHeight, sigLeftTopWidth As Single
        ' The matching pairs for the right-bottom, right-middle, right-top and top-middle handles.
        ' Each pair is written only inside its own handle's free-mode text case.
        Dim sigRightBottomHeight, sigRightBottomWidth, sigRightMiddleHeight, sigRightMiddleWidth, sigRightTopHeight, sigRightTopWidth, sigTopMiddleHeight, sigTopMiddleWidth As Single
        ' Loop index for moving a multiple selection.
        Dim intSelectedIndex As Integer
        ' With no button held, only the cursor is chosen. Nothing is moved or resized.
        If bolMouseDownStatue = False Then
            ' Hover only. None of these cases writes object data, so moving with the button up
            ' cannot change the drawing. A tool value not listed here leaves Me.Cursor as it was.
            Select Case intButtonClickStatue
                ' In select mode the cursor reflects what lies under the pointer now. The drag
                ' code further down uses the status taken at mouse-down instead.
                Case enumButtonClickStatue.Selected
                    ' Held as Object, so each = test below is a late-bound comparison, which
                    ' Option Strict On would refuse. The tests run top to bottom and the first
                    ' match wins.
                    Dim objPositionStatue As Object = Judgemousepositionstatue(e.Location)
                    ' Judgemousepositionstatue runs once for this move, and every branch tests
                    ' that one result.
                    If objPositionStatue = MousePositionStatue.InSelectedObjetAndInTopObject Then
                        ' Over the selected object while it is the top object: the normal arrow.
                        ' The Move cursor is shown only for InSelectedObjetAndOutTopObject.
                        Me.Cursor = GetCursor(CursorStatue.Normal)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetAndOutTopObject Then
                        ' The single-selection drag branch below has no case for
                        ' InSelectedObjetAndOutTopObject. A drag that starts with this status
                        ' therefore changes nothing there while one object is selected.
                        Me.Cursor = GetCursor(CursorStatue.Move)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle Then
                        ' The bottom-middle and top-middle handles share the vertical resize
                        ' cursor.
                        Me.Cursor = GetCursor(CursorStatue.TopToBottom)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetLeftBottom Then
                        ' The left-bottom and right-top handles share the same diagonal cursor.
                        Me.Cursor = GetCursor(CursorStatue.LeftBottomToRightTop)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle Then
                        ' The left-middle and right-middle handles share the horizontal resize
                        ' cursor.
                        Me.Cursor = GetCursor(CursorStatue.LeftToRight)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetLeftTop Then
                        ' The left-top and right-bottom handles share the other diagonal cursor.
                        Me.Cursor = GetCursor(CursorStatue.LeftTopToRightBottom)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetRightBottom Then
                        Me.Cursor = GetCursor(CursorStatue.LeftTopToRightBottom)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetRightMiddle Then
                        Me.Cursor = GetCursor(CursorStatue.LeftToRight)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetRightTop Then
                        Me.Cursor = GetCursor(CursorStatue.LeftBottomToRightTop)
                    ElseIf objPositionStatue = MousePositionStatue.InSelectedObjetTopMiddle Then
                        Me.Cursor = GetCursor(CursorStatue.TopToBottom)
                    ElseIf objPositionStatue = MousePositionStatue.OutOfAllTheObject Then
                        ' Empty canvas. A press here in select mode makes MouseDown reset
                        ' intSelectedPictureTotal to 0.
                        Me.Cursor = GetCursor(CursorStatue.Normal)
                    ElseIf objPositionStatue = MousePositionStatue.OutOfSelectedObjectAndInOtherObject Then
                        ' Another, unselected object under the pointer still gets the plain arrow,
                        ' although a press here makes MouseDown select it.
                        Me.Cursor = GetCursor(CursorStatue.Normal)
                    Else
                        ' Any status not listed above falls back to the normal cursor.
                        Me.Cursor = GetCursor(CursorStatue.Normal)
                    End If
                ' A drawing or zoom tool sets its own cursor whatever lies under the pointer.
                Case enumButtonClickStatue.AddText
                    ' From here on the cursor depends only on the tool. Judgemousepositionstatue
                    ' is not called, so these moves run no hit test.
                    Me.Cursor = GetCursor(CursorStatue.AddText)
                ' The non-Ctrl MouseDown path has no case for AddText, AddPicture, Enlarge, Shrink
                ' or AnyLocation, and the drag branch below has none either. For these tools this
                ' method therefore only sets the cursor and runs the common refreshes.
                Case enumButtonClickStatue.AddPicture
                    Me.Cursor = GetCursor(CursorStatue.AddPicture)
                Case enumButtonClickStatue.Enlarge
                    ' The zoom tools show their own cursor. No zoom is applied anywhere in this
                    ' method.
                    Me.Cursor = GetCursor(CursorStatue.Enlarge)
                Case enumButtonClickStatue.Shrink
                    Me.Cursor = GetCursor(CursorStatue.Shrink)
                Case enumButtonClickStatue.AddLine
                    ' AddLine, AddRec and AddEllipse get a tool cursor on hover. The shape is
                    ' created in MouseDown and then sized by the matching case in the drag branch.
                    Me.Cursor = GetCursor(CursorStatue.AddLine)
                Case enumButtonClickStatue.AddRec
                    Me.Cursor = GetCursor(CursorStatue.AddRec)
                Case enumButtonClickStatue.AddEllipse
                    Me.Cursor = GetCursor(CursorStatue.AddEllipse)
                Case enumButtonClickStatue.AnyLocation
                    ' The polygon tool uses the AnyLocation cursor.
                    Me.Cursor = GetCursor(CursorStatue.AnyLocation)
            End Select
        Else
            ' Button held: what the drag does depends on the active tool. Tools not listed here do
            ' nothing while dragging.
            If bolMouseDownStatue = True Then
                ' intButtonClickStatue is read again on every move, so the branch taken follows
                ' the current tool even in the middle of a drag.
                Select Case intButtonClickStatue
                    ' Select-mode dragging keys off intMouseDownMousePositionStatue, which was
                    ' stored at mouse-down, not off the status under the pointer now. A handle
                    ' drag therefore keeps going after the pointer leaves the handle.
                    Case enumButtonClickStatue.Selected
                        ' A single selected object gets handle resizing and moving. Two or more go
                        ' to the branch further down, which can only move them.
                        If intSelectedPictureTotal = 1 Then
                            ' Keep-scale mode: each handle changes both sides by one factor. Text
                            ' changes only its font size and position, leaving sigTextWidthPro and
                            ' sigTextHeightPro alone. Pictures and shapes get a proportional size.
                            If bolKeepScale(intSelectedPictureCount(0)) = True Then
                                ' The handle cases below can overwrite
                                ' intMouseDownMousePositionStatue during the drag, so the next
                                ' move may enter a different case of this Select.
                                Select Case intMouseDownMousePositionStatue
                                    ' This status comes from Judgemousepositionstatue at
                                    ' mouse-down, evaluated after MouseDown had already updated
                                    ' the selection.
                                    Case MousePositionStatue.InOtherObjetAndInNowPicture
                                        ' The slot-0 switch must come before the position call,
                                        ' because that call indexes the start position through
                                        ' slot 0.
                                        intSelectedPictureCount(0) = intMouseOnObjectNumber
                                        ' Move = mouse-down start + (pointer now − pointer at
                                        ' mouse-down) on each axis, both converted. The base is
                                        ' read and never written here, so a long drag does not
                                        ' build up rounding.
                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                        ' Repaints so that the moved object shows at its new place
                                        ' on this move.
                                        RefreshActive()
                                    ' Dragging the body of the one selected object. Example: start
                                    ' X 100, pressed at X 150 and pointer now at 180 give 100 +
                                    ' 180 − 150 = 130 before conversion. The size is not touched.
                                    Case MousePositionStatue.InSelectedObjetAndInTopObject
                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                        RefreshActive()
                                    ' Bottom-middle handle in keep-scale mode. No type here calls
                                    ' RefreshPictureLocation, so the top edge stays put while the
                                    ' bottom follows the pointer.
                                    Case MousePositionStatue.InSelectedObjetBottomMiddle
                                        ' Branches on the object's type code. A code outside these
                                        ' five changes nothing, and only the repaint after the
                                        ' Select runs.
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text has two layouts here, chosen by intTextType.
                                            ' Any other intTextType value leaves the text
                                            ' unchanged at this handle.
                                            Case ContainType.Text
                                                Select Case intTextType(intSelectedPictureCount(0))
                                                    ' Neither text layout calls RefreshPictureSize or
                                                    ' RefreshPictureLocation at this handle.
                                                    Case TextType.Multiline
                                                        ' New height = mouse-down height + vertical pointer
                                                        ' offset. Example: 40 px and a 20 px drag down give
                                                        ' 60.
                                                        sigScaleBottomMiddle = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y
                                                        ' The font changes only for a positive new height.
                                                        ' Font rejects sizes of zero or less, and a negative
                                                        ' height would give a negative size. Past that point
                                                        ' the font stays at the last size accepted.
                                                        If sigScaleBottomMiddle > 0 Then
                                                            ' Font size = mouse-down size × new height /
                                                            ' mouse-down height, so 12 pt at 40 px dragged to 60
                                                            ' px becomes 18 pt. Name and style always come from
                                                            ' the mouse-down font, so repeated moves do not
                                                            ' compound.
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleBottomMiddle / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                        End If
                                                    Case TextType.Circle
                                                        ' Vertical text changes sigTextR rather than the
                                                        ' font. It adds half the vertical offset, converted,
                                                        ' to the mouse-down value: a 20 px drag down adds
                                                        ' the converted value of 10 px. There is no
                                                        ' positive-size test, so dragging up lowers sigTextR
                                                        ' below its mouse-down value.
                                                        sigTextR(intSelectedPictureCount(0)) = sigMouseDownTextR(intSelectedPictureCount(0)) + ShowDistanceToDrawDistance((pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) / 2)
                                                End Select
                                            Case ContainType.Picture
                                                ' A picture is resized only while the new height
                                                ' stays positive, so it never flips or reaches zero
                                                ' height. It then keeps the last accepted size.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y > 0 Then
                                                    ' Width keeps the picture's current width-to-height
                                                    ' ratio: current 80 x 40 and new height 60 give
                                                    ' width 60 × 80 / 40 = 120. Both values go through
                                                    ' ShowDistanceToDrawDistance before
                                                    ' RefreshPictureSize.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Rectangles and ellipses can have negative sides,
                                                ' so there is one branch per sign pair of the
                                                ' current size. A current width or height of exactly
                                                ' 0 matches no branch, and then nothing is resized
                                                ' on this move.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Positive height: new height = mouse-down height +
                                                    ' vertical offset. Width keeps the current
                                                    ' width-to-height ratio, so the shape keeps its
                                                    ' proportions.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width with positive height uses the same
                                                    ' formula as the branch above. The negative width
                                                    ' divided by the positive current height keeps the
                                                    ' new width negative. Example: current −80 x 40 with
                                                    ' new height 60 gives −120 x 60.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' With a negative current height the vertical offset
                                                    ' is subtracted. Example: mouse-down height −40 and
                                                    ' a 10 px drag down give −50. The width still
                                                    ' follows current width ÷ current height, so a
                                                    ' current 80 x −40 gives −50 × 80 / −40 = 100, and
                                                    ' the width keeps its own sign.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative. The offset is subtracted from
                                                    ' the height, and the ratio of the two negatives is
                                                    ' positive. So −80 x −40 with a 10 px drag down
                                                    ' gives height −50 and width −50 × −80 / −40 = −100.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                                ' Handle flip. Compare the sign of each side now
                                                ' with its sign at mouse-down. If either side has
                                                ' reached zero or crossed it (<= 0 for a side that
                                                ' started positive, >= 0 for one that started
                                                ' negative), the active handle becomes the opposite
                                                ' one, and later moves in this drag run through that
                                                ' handle's branch with the same mouse-down base. If
                                                ' either side was exactly 0 at mouse-down, none of
                                                ' the four tests match and the handle never
                                                ' switches.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' sizePictureSize is read here after
                                                    ' RefreshPictureSize has run for this move, so the
                                                    ' switch happens on the same move that reaches or
                                                    ' passes zero.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        ' Bottom-middle mirrors to top-middle.
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    ' A width that started negative counts as crossed
                                                    ' once it is 0 or more. A height that started
                                                    ' positive counts as crossed once it is 0 or less.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        ' Every sign pair in this block targets the same
                                                        ' handle, top-middle. Only the trigger test differs.
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' A height that started negative counts as crossed
                                                    ' at 0 or more, and a width that started positive
                                                    ' counts as crossed at 0 or less.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    ' Both sides started negative, so either one
                                                    ' reaching 0 or more triggers the switch.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                End If
                                            ' Lines are not changed from the bottom-middle handle
                                            ' in keep-scale mode.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipses use the same sign-pair rules and handle
                                                ' flip as rectangles.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Both sides positive. As for the rectangle, current
                                                    ' 80 x 40 with a new height of 60 gives 120 x 60.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width only. The ratio carries the width's
                                                    ' sign into the new width.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height. The offset is subtracted, so
                                                    ' dragging down makes the height more negative while
                                                    ' the width keeps its sign.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative. The formula matches the
                                                    ' branch above and gives two negative sides.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                                ' The same four-way flip test as the rectangle, with
                                                ' top-middle as the target in every case.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetTopMiddle
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints once after the per-type work, even when a guard
                                        ' skipped every change on this move.
                                        RefreshActive()
                                    ' Left-bottom handle in keep-scale mode. The new height sets
                                    ' the scale, and the position step holds both the right edge
                                    ' and the top edge.
                                    Case MousePositionStatue.InSelectedObjetLeftBottom
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text at this handle changes its font and its
                                            ' position but never calls RefreshPictureSize.
                                            Case ContainType.Text
                                                ' Keep-scale text at the left-bottom handle scales
                                                ' by height alone: mouse-down 40 px and a 10 px drag
                                                ' down give factor 50 / 40 = 1.25.
                                                sigScaleLeftBottom = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y
                                                ' A zero or negative height skips both the font
                                                ' change and the location update, so the text keeps
                                                ' the last accepted size and place.
                                                If sigScaleLeftBottom > 0 Then
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleLeftBottom / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                    ' Left-bottom handle: X = mouse-down X + (mouse-down
                                                    ' width − sizePictureSize width), which holds the
                                                    ' right edge in place. Example: mouse-down X 100 and
                                                    ' width 80, current width 60 give X 120, and 120 +
                                                    ' 60 = 180 = 100 + 80. Y stays at the mouse-down Y
                                                    ' because only the bottom edge moves. This holds
                                                    ' when sizePictureSize already has the width set by
                                                    ' this move.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Picture
                                                ' Same positive-height test as the bottom-middle
                                                ' handle. Only then are size and position both
                                                ' updated.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y > 0 Then
                                                    ' Example: current 80 x 40, mouse-down height 40 and
                                                    ' pointer 10 px down give new height 50 and width 50
                                                    ' × 80 / 40 = 100.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    ' Runs after RefreshPictureSize and reads
                                                    ' sizePictureSize, so the right edge is held using
                                                    ' the width as it stands after the resize.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Same sign-pair split as the bottom-middle
                                                ' rectangle, plus the right-edge hold when the width
                                                ' is positive.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Both sides positive. The size formula is the same
                                                    ' as at the bottom-middle handle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    ' Example: mouse-down X 100 and width 80 with a new
                                                    ' width of 100 give X 80, so the right edge stays at
                                                    ' 180.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' In the negative-width cases the size changes but
                                                    ' the location does not. The position is
                                                    ' recalculated only when the current width is
                                                    ' positive.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Positive width with negative height. The height
                                                    ' grows more negative as the pointer moves down, and
                                                    ' the right edge is held as in the first branch.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative. The size changes but the
                                                    ' location does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                                ' Left-bottom mirrors to right-top when a side
                                                ' reaches or crosses zero.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Left-bottom and right-top are diagonal opposites.
                                                    ' A crossing here hands later moves of this drag to
                                                    ' the right-top case.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                End If
                                            ' Lines do nothing at this handle in keep-scale mode,
                                            ' and only the repaint below runs.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipse at the left-bottom handle follows the
                                                ' rectangle rules, including the position update
                                                ' only for a positive width.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Ellipse with both sides positive: it is resized by
                                                    ' the height and then the right edge is held,
                                                    ' exactly as in the rectangle case.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    ' The right edge is held using the width that the
                                                    ' line above has just set.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the size changes and the position
                                                    ' does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height with positive width: the ellipse
                                                    ' is resized and the right edge is held.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                                ' Flips to right-top under the same tests as the
                                                ' rectangle.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightTop
                                                    End If
                                                End If
                                        End Select
                                        ' One repaint per move, after both the resize and any
                                        ' handle switch.
                                        RefreshActive()
                                    ' Left-middle handle in keep-scale mode. The width follows the
                                    ' horizontal drag, and the height is derived from the
                                    ' mouse-down ratio.
                                    Case MousePositionStatue.InSelectedObjetLeftMiddle
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text at this handle changes its font and moves its
                                            ' left edge. It makes no size call.
                                            Case ContainType.Text
                                                ' Left-middle handle: dragging left widens. New
                                                ' width = mouse-down width − horizontal offset, so
                                                ' 100 px dragged 20 px left gives 120. The font
                                                ' scales by 120 / 100 = 1.2.
                                                sigScaleLeftMiddle = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X
                                                ' A width of zero or less leaves the font at its
                                                ' last accepted size, since Font needs a positive
                                                ' size.
                                                If sigScaleLeftMiddle > 0 Then
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleLeftMiddle / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                    ' The left edge goes to the pointer X itself, not
                                                    ' the mouse-down X plus the offset. If the press was
                                                    ' a few pixels inside the handle, the edge jumps to
                                                    ' the pointer on the first move. Y stays at the
                                                    ' mouse-down Y.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Picture
                                                ' The test uses the same expression that becomes the
                                                ' new width, so a width of 0 or less is never passed
                                                ' on.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X > 0 Then
                                                    ' Height follows the mouse-down ratio (new width ÷
                                                    ' mouse-down width × mouse-down height), unlike the
                                                    ' bottom-middle handle, which uses the current
                                                    ' ratio. Example: mouse-down 100 x 50 widened to 120
                                                    ' gives height 60.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    ' The left edge is placed at the pointer X, and the
                                                    ' top stays where it was at mouse-down.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Positive width: width = mouse-down width −
                                                ' horizontal offset, and the left edge follows the
                                                ' pointer.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Example: mouse-down 100 x 50 with the pointer 20
                                                    ' px left gives width 120, height 120 / 100 × 50 =
                                                    ' 60, and the left edge at the pointer X.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the horizontal offset is added, so
                                                    ' mouse-down −100 and a 20 px drag left give −120.
                                                    ' The position is not moved in this case.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Positive width with negative height. The
                                                    ' mouse-down ratio multiplies in the negative
                                                    ' mouse-down height, so the new height stays
                                                    ' negative, and the left edge follows the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative. New width over mouse-down
                                                    ' width is a positive factor applied to the negative
                                                    ' mouse-down height, so both sides stay negative.
                                                    ' The location does not change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                                ' Left-middle mirrors to right-middle when a side
                                                ' reaches or crosses zero.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Left-middle mirrors to right-middle, the handle on
                                                    ' the opposite side.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                End If
                                            ' Lines are not changed from the left-middle handle in
                                            ' keep-scale mode.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipse follows the rectangle rules for this
                                                ' handle.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Both sides positive: width from the horizontal
                                                    ' drag, height from the mouse-down ratio, and the
                                                    ' left edge at the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the offset is added and the
                                                    ' position is left alone.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: the same formula as the
                                                    ' first branch, with the left edge at the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                                ' Flips to right-middle under the rectangle's tests.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightMiddle
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints once after the type-specific work for this
                                        ' handle.
                                        RefreshActive()
                                    ' Left-top handle in keep-scale mode. The scale comes from the
                                    ' width alone, and only the X coordinate follows the pointer.
                                    Case MousePositionStatue.InSelectedObjetLeftTop
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text at this handle changes its font and moves its
                                            ' left edge. It makes no size call.
                                            Case ContainType.Text
                                                ' Left-top handle in keep-scale mode scales text by
                                                ' width only: new width = mouse-down width −
                                                ' horizontal offset.
                                                sigScaleLeftTop = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X
                                                ' A width of zero or less leaves the font and
                                                ' position as the last accepted move set them.
                                                If sigScaleLeftTop > 0 Then
                                                    ' Example: 12 pt at a mouse-down width of 100, with
                                                    ' a new width of 125, gives 12 × 125 / 100 = 15 pt.
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleLeftTop / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                    ' X goes to the pointer, and Y is passed as the
                                                    ' stored sigPictureDrawStartPositiony without
                                                    ' conversion. The top edge therefore stays where it
                                                    ' is, and the text grows downward, much like the
                                                    ' left-middle handle.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Picture
                                                ' A picture is resized only while the new width
                                                ' stays positive.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X > 0 Then
                                                    ' Height follows the mouse-down ratio. Mouse-down 80
                                                    ' x 60 widened to 100 gives height 75.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    ' Only the left edge follows the pointer. The top
                                                    ' edge keeps its stored value.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Positive-width cases move the left edge to the
                                                ' pointer. Negative-width cases add the offset and
                                                ' leave the position alone.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Example: mouse-down 80 x 60 with the pointer 20 px
                                                    ' left gives 100 x 75, and the left edge goes to the
                                                    ' pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the offset is added and the
                                                    ' position does not change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only. The width comes from the
                                                    ' drag, and the height comes from the mouse-down
                                                    ' ratio, so it stays negative. X follows the
                                                    ' pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                                ' Left-top mirrors to right-bottom when a side
                                                ' reaches or crosses zero.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Left-top mirrors to right-bottom, its diagonal
                                                    ' opposite.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                End If
                                            ' Lines are not changed from the left-top handle in
                                            ' keep-scale mode.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipse follows the rectangle rules for this
                                                ' handle.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Ellipse with both sides positive: the rectangle's
                                                    ' size formula, with X at the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the size changes and the position
                                                    ' does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: the ellipse is resized and X
                                                    ' moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                                ' Flips to right-bottom under the rectangle's tests.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetRightBottom
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints after this handle's resize and any handle
                                        ' switch.
                                        RefreshActive()
                                    ' Right-bottom handle in keep-scale mode. The new width sets
                                    ' the scale, and the height follows by the mouse-down ratio.
                                    Case MousePositionStatue.InSelectedObjetRightBottom
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text at this handle changes only its font. No size
                                            ' or location call is made.
                                            Case ContainType.Text
                                                ' Right-bottom handle: new width = mouse-down width
                                                ' + horizontal offset. The font scales by that over
                                                ' the mouse-down width, so 100 px dragged 25 px
                                                ' right gives factor 1.25. No position change,
                                                ' because the top-left corner is the anchor.
                                                sigScaleRightBottom = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X
                                                ' A width of zero or less leaves the font at the
                                                ' last accepted size.
                                                If sigScaleRightBottom > 0 Then
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleRightBottom / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                End If
                                            Case ContainType.Picture
                                                ' A picture is resized only while the new width
                                                ' stays positive.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X > 0 Then
                                                    ' Height follows the mouse-down ratio. Mouse-down
                                                    ' 100 x 40 widened to 150 gives height 60.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Positive width: grow to the right with no position
                                                ' change. Negative width: the offset is subtracted
                                                ' and X moves to the pointer.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Example: mouse-down 100 x 50 dragged 20 px right
                                                    ' gives 120 x 60, and the top-left corner does not
                                                    ' change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width. The offset is subtracted, so
                                                    ' mouse-down −100 dragged 20 px right gives −120,
                                                    ' and the height follows by the same positive
                                                    ' factor, 1.2.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    ' With a negative width the object extends left of
                                                    ' its X, so X follows the pointer while Y keeps its
                                                    ' stored value.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only. The width grows to the
                                                    ' right, and the height (the mouse-down ratio
                                                    ' applied to a negative mouse-down height) stays
                                                    ' negative. The location does not change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the offset is subtracted from
                                                    ' the width, and X follows the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                                ' Right-bottom mirrors to left-top. In the
                                                ' all-positive case a side that lands on exactly 0
                                                ' is also pushed to −1 below.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Tested after this move's resize. A side that is
                                                    ' now 0 or below triggers both the switch and the −1
                                                    ' step.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                        ' After switching to the left-top handle, an exact 0
                                                        ' on either side is replaced with −1. The sign-pair
                                                        ' branches of the right-bottom handle have no case
                                                        ' for 0, so a zero side would stop all further
                                                        ' resizing. −1 makes the next move fall into a
                                                        ' negative-side branch instead. No other handle in
                                                        ' this method does this.
                                                        If sizePictureSize(intSelectedPictureCount(0)).Height = 0 Then
                                                            sizePictureSize(intSelectedPictureCount(0)).Height = -1
                                                        End If
                                                        If sizePictureSize(intSelectedPictureCount(0)).Width = 0 Then
                                                            sizePictureSize(intSelectedPictureCount(0)).Width = -1
                                                        End If
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    ' The other three sign pairs only switch the handle.
                                                    ' The −1 step belongs to the all-positive case
                                                    ' alone.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                End If
                                            ' The factor comes from the mouse-down width, so a
                                            ' line with zero width at mouse-down, such as one
                                            ' drawn with Shift, is left as it is.
                                            Case ContainType.Line
                                                ' Keep-scale line: width = mouse-down width +
                                                ' horizontal offset, and height follows by the same
                                                ' factor. Example: mouse-down 100 x 50 dragged 20 px
                                                ' right becomes 120 x 60. No sign branch or handle
                                                ' flip applies to lines here, and this right-bottom
                                                ' handle is the only one that resizes a line in
                                                ' keep-scale mode.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width <> 0 Then
                                                    ' The factor is also applied to the mouse-down
                                                    ' height, so a line whose height was negative at
                                                    ' mouse-down keeps a negative height.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Ellipse
                                                ' Ellipse follows the rectangle rules for this
                                                ' handle but has no zero-to-−1 step.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Ellipse with both sides positive: it grows right
                                                    ' and down, with no location change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the offset is subtracted and X
                                                    ' moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the offset is subtracted and
                                                    ' X moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                                ' Ellipse mirrors to left-top the same way as the
                                                ' rectangle.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftTop
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints after any resize and handle switch for this
                                        ' handle.
                                        RefreshActive()
                                    ' Right-middle handle in keep-scale mode. The size and
                                    ' position rules match right-bottom, with the width setting
                                    ' the scale.
                                    Case MousePositionStatue.InSelectedObjetRightMiddle
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text at this handle changes only its font.
                                            Case ContainType.Text
                                                ' Right-middle handle: new width = mouse-down width
                                                ' + horizontal offset, and the font scales by width
                                                ' only.
                                                sigScaleRightMiddle = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X
                                                ' A zero or negative width leaves the font
                                                ' unchanged.
                                                If sigScaleRightMiddle > 0 Then
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleRightMiddle / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                End If
                                            Case ContainType.Picture
                                                ' A picture is resized only while the new width
                                                ' stays positive. Its height follows the mouse-down
                                                ' ratio.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X > 0 Then
                                                    ' Example: mouse-down 100 x 40 dragged 25 px right
                                                    ' gives 125 x 50.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Positive width grows to the right in place.
                                                ' Negative width subtracts the offset and moves X to
                                                ' the pointer.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Both sides positive: the shape grows to the right
                                                    ' and no location call is made.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: mouse-down −100 with the pointer
                                                    ' 20 px left gives −100 + 20 = −80.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the offset is subtracted and
                                                    ' X moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                                ' Right-middle mirrors to left-middle when a side
                                                ' reaches or crosses zero.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Right-middle mirrors to left-middle, the handle on
                                                    ' the opposite side.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                End If
                                            ' Lines are not changed from the right-middle handle
                                            ' in keep-scale mode.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipse follows the rectangle rules for this
                                                ' handle.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Ellipse with both sides positive: it grows to the
                                                    ' right in place.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the offset is subtracted and X
                                                    ' moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: the size changes and the
                                                    ' position does not.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the offset is subtracted and
                                                    ' X moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                                ' Flips to left-middle under the rectangle's tests.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftMiddle
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints after this handle's resize and any handle
                                        ' switch.
                                        RefreshActive()
                                    ' Right-top handle in keep-scale mode. The width sets the
                                    ' scale, and for positive widths the top-left corner is re-set
                                    ' to its mouse-down X and stored Y, so the shape grows right
                                    ' and down rather than up.
                                    Case MousePositionStatue.InSelectedObjetRightTop
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Text at this handle changes its font and re-sets its
                                            ' location.
                                            Case ContainType.Text
                                                ' Right-top handle: new width = mouse-down width +
                                                ' horizontal offset, and the font scales by width.
                                                sigScaleRightTop = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X
                                                ' A zero or negative width skips both the font
                                                ' change and the location step.
                                                If sigScaleRightTop > 0 Then
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleRightTop / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                    ' X stays at the mouse-down X and Y at the stored
                                                    ' value, so the text keeps its top-left corner even
                                                    ' though the handle is at the top.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Picture
                                                ' A picture is resized only while the new width
                                                ' stays positive.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X > 0 Then
                                                    ' Example: mouse-down 80 x 40 dragged 20 px right
                                                    ' gives 100 x 50.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    ' The top-left corner is kept, so the picture grows
                                                    ' right and down by the one factor.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Positive width keeps X at the mouse-down X.
                                                ' Negative width subtracts the offset and moves X to
                                                ' the pointer. Y keeps its stored value in every
                                                ' case.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Both sides positive: the shape grows by the width
                                                    ' factor.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    ' X is written back as the converted mouse-down X on
                                                    ' every move, rather than left untouched.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the offset is subtracted, so
                                                    ' dragging right makes the width more negative.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: the same steps as the first
                                                    ' branch, and the height stays negative through the
                                                    ' mouse-down ratio.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: the offset is subtracted and
                                                    ' X moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                                ' Right-top mirrors to left-bottom when a side
                                                ' reaches or crosses zero.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Right-top mirrors to left-bottom, its diagonal
                                                    ' opposite.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                End If
                                            ' Lines are not changed from the right-top handle in
                                            ' keep-scale mode.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipse follows the rectangle rules for this
                                                ' handle.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Ellipse with both sides positive: the rectangle's
                                                    ' rule, with X held at the mouse-down X.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the offset is subtracted and X
                                                    ' moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height only: X is held at the mouse-down
                                                    ' X.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: X moves to the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X) / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width * sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(0))
                                                End If
                                                ' Flips to left-bottom under the rectangle's tests.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetLeftBottom
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints after this handle's resize and any handle
                                        ' switch.
                                        RefreshActive()
                                    ' Nothing happens for this status in keep-scale mode. The
                                    ' RefreshButton and RefreshSelectOject calls at the end still
                                    ' run.
                                    Case MousePositionStatue.InOtherObjetAndInTopObject
                                    ' Top-middle handle in keep-scale mode. Dragging up enlarges
                                    ' the shape, the width follows the current ratio, and for
                                    ' positive heights the top edge moves to the pointer.
                                    Case MousePositionStatue.InSelectedObjetTopMiddle
                                        Select Case intContainType(intSelectedPictureCount(0))
                                            ' Of the text handles, only this one reads the current
                                            ' size (sizePictureSize). The others read mouse-down
                                            ' sizes alone.
                                            Case ContainType.Text
                                                ' Top-middle handle: new height = mouse-down height
                                                ' − vertical offset, turned into a width through the
                                                ' current width-to-height ratio. The font factor is
                                                ' that width over the mouse-down width. Example:
                                                ' mouse-down and current 80 x 40, dragged 10 px up:
                                                ' height 50, width 50 × 80 / 40 = 100, so 16 pt
                                                ' becomes 20 pt.
                                                sigScaleTopMiddle = (sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height
                                                ' A zero or negative result leaves the font and
                                                ' position unchanged.
                                                If sigScaleTopMiddle > 0 Then
                                                    fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigScaleTopMiddle / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                    ' X stays at the mouse-down X and the top edge goes
                                                    ' to the pointer Y.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Picture
                                                ' A picture is resized only while the new height
                                                ' stays positive.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y > 0 Then
                                                    ' Width keeps the current ratio, as at the
                                                    ' bottom-middle handle, and the top edge follows the
                                                    ' pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                            Case ContainType.Rectangle
                                                ' Positive height: subtract the vertical offset and
                                                ' move the top edge to the pointer. Negative height:
                                                ' add the offset and leave the position alone.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Example: current and mouse-down 80 x 40 with the
                                                    ' pointer 10 px up gives height 50, width 100, and
                                                    ' the top edge at the pointer Y.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width with positive height: the same
                                                    ' formula, and the ratio keeps the width negative.
                                                    ' The top edge still follows the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height: mouse-down −40 and a 10 px drag
                                                    ' down give −30, with no position change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative. The offset is added, and the
                                                    ' ratio of two negatives keeps the width negative.
                                                    ' The position does not change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                                ' Top-middle mirrors to bottom-middle when a side
                                                ' reaches or crosses zero.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    ' Top-middle mirrors to bottom-middle, the handle on
                                                    ' the opposite edge.
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                End If
                                            ' Lines are not changed from the top-middle handle in
                                            ' keep-scale mode.
                                            Case ContainType.Line
                                            Case ContainType.Ellipse
                                                ' Ellipse follows the rectangle rules for this
                                                ' handle.
                                                If sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Ellipse with both sides positive: height from the
                                                    ' upward drag, width from the current ratio, and the
                                                    ' top edge at the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height > 0 Then
                                                    ' Negative width: the same formula and the same
                                                    ' position rule.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width > 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Negative height: the offset is added and the
                                                    ' position stays.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ElseIf sizePictureSize(intSelectedPictureCount(0)).Width < 0 And sizePictureSize(intSelectedPictureCount(0)).Height < 0 Then
                                                    ' Both sides negative: handled as in the branch
                                                    ' above.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance((sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y) * sizePictureSize(intSelectedPictureCount(0)).Width / sizePictureSize(intSelectedPictureCount(0)).Height), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                End If
                                                ' Flips to bottom-middle under the rectangle's
                                                ' tests.
                                                If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height <= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width > 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width <= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                ElseIf sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height < 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width < 0 Then
                                                    If sizePictureSize(intSelectedPictureCount(0)).Height >= 0 Or sizePictureSize(intSelectedPictureCount(0)).Width >= 0 Then
                                                        intMouseDownMousePositionStatue = MousePositionStatue.InSelectedObjetBottomMiddle
                                                    End If
                                                End If
                                        End Select
                                        ' Repaints after this handle's resize and any handle
                                        ' switch.
                                        RefreshActive()
                                    Case MousePositionStatue.InOtherObjetAndOutTopObject
                                        ' Dragging another object: slot 0 of the selection is
                                        ' first set to the object under the pointer. The position
                                        ' below then reads that object's own mouse-down start and
                                        ' adds the total pointer offset.
                                        intSelectedPictureCount(0) = intMouseOnObjectNumber
                                        ' Example: that object's start X 40, a press at X 60 and
                                        ' the pointer now at 90 give a new X of 40 + 90 − 60 = 70
                                        ' before conversion.
                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                        RefreshActive()
                                End Select
                            Else
                                ' Free mode: width and height change independently. Shapes get no
                                ' positive-size guard here, so a drag past the opposite edge
                                ' leaves zero or negative sides, which the keep-scale sign
                                ' branches handle later.
                                If bolKeepScale(intSelectedPictureCount(0)) = False Then
                                    ' Free mode never rewrites intMouseDownMousePositionStatue, so
                                    ' there is no handle flip. A drag past the opposite edge keeps
                                    ' using the same handle's formulas for the rest of the drag.
                                    Select Case intMouseDownMousePositionStatue
                                        ' The same status as the keep-scale case of that name,
                                        ' handled the same way.
                                        Case MousePositionStatue.InOtherObjetAndInNowPicture
                                            ' As in keep-scale mode, slot 0 of the selection
                                            ' becomes the object under the pointer before it is
                                            ' moved.
                                            intSelectedPictureCount(0) = intMouseOnObjectNumber
                                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                            RefreshActive()
                                        ' Body drag of the selected object: position only, as in
                                        ' keep-scale mode.
                                        Case MousePositionStatue.InSelectedObjetAndInTopObject
                                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                            RefreshActive()
                                        ' Bottom-middle in free mode: only the height changes, and
                                        ' the top edge stays.
                                        Case MousePositionStatue.InSelectedObjetBottomMiddle
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                ' In free mode, text changes through its font and
                                                ' the two Pro values. RefreshPictureSize is not
                                                ' called for text at any free-mode handle.
                                                Case ContainType.Text
                                                    ' Bottom-middle in free mode: only the height
                                                    ' changes, and the width stays at its mouse-down
                                                    ' value.
                                                    sigBottomMiddleHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y
                                                    ' Copying the unchanged width gives a width factor
                                                    ' of exactly 1, so the shared two-factor formulas
                                                    ' below also work for a one-sided handle.
                                                    sigBottomMiddleWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width
                                                    ' Both new sides must be positive before anything
                                                    ' changes. A zero or negative factor would ask Font
                                                    ' for a size of zero or less, which its constructor
                                                    ' rejects with ArgumentException, and it would flip
                                                    ' the sign of the two ratio values. When the test
                                                    ' fails, the text keeps what the last accepted move
                                                    ' set.
                                                    If (sigBottomMiddleHeight > 0 And sigBottomMiddleWidth > 0) Then
                                                        ' Free-resize text: the height and width factors are
                                                        ' each new side over the mouse-down side. The font
                                                        ' takes the larger factor, and sigTextWidthPro and
                                                        ' sigTextHeightPro take up the difference. Example
                                                        ' for this bottom-middle handle: mouse-down 100 x 40
                                                        ' px with the pointer 20 px lower gives height 60,
                                                        ' so factor 1.5 against width factor 1.0. The font
                                                        ' grows by 1.5 and the width value is multiplied by
                                                        ' 1.0 / 1.5, about 0.667. The font carries the
                                                        ' stretch and the width value carries the squeeze.
                                                        If sigBottomMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigBottomMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigBottomMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            ' Width value = mouse-down width value × width
                                                            ' factor ÷ height factor. With factors 1.0 and 1.5,
                                                            ' a mouse-down value of 1.2 becomes 0.8.
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigBottomMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigBottomMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            ' The height factor divided by itself is 1, so this
                                                            ' puts the height value back to its mouse-down value
                                                            ' instead of scaling it. In this branch the font
                                                            ' alone carries the vertical stretch.
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigBottomMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigBottomMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            ' Reached when the width factor is larger than the
                                                            ' height factor or equal to it, ties included. Here
                                                            ' the font follows the width and the height value
                                                            ' takes the ratio instead. With the width fixed at
                                                            ' its mouse-down value (factor 1), any height at or
                                                            ' below the mouse-down height lands here: the font
                                                            ' stays at its mouse-down size and only the height
                                                            ' value shrinks.
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigBottomMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            ' Height value = mouse-down height value × height
                                                            ' factor ÷ width factor. Factors 0.5 and 1.0 halve
                                                            ' it.
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigBottomMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigBottomMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            ' The width factor divided by itself is 1, so the
                                                            ' width value returns to its mouse-down value while
                                                            ' the font carries the width change.
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigBottomMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigBottomMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture needs a positive new height. Its width
                                                    ' stays at the mouse-down width.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y > 0 Then
                                                        ' Example: mouse-down 100 x 40 dragged 15 px down
                                                        ' gives 100 x 55, with no location change.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle height has no guard, so dragging above
                                                    ' the top edge gives a zero or negative height.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ' Lines are not changed from the bottom-middle
                                                ' handle in free mode.
                                                Case ContainType.Line

                                                Case ContainType.Ellipse
                                                    ' Ellipse height has no guard, the same as the
                                                    ' rectangle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                            End Select
                                            ' Repaints whether or not a size was applied on this
                                            ' move.
                                            RefreshActive()
                                        ' Left-bottom in free mode. The width grows to the left
                                        ' and the height grows downward. For text, pictures,
                                        ' rectangles and ellipses the right and top edges stay
                                        ' where they were.
                                        Case MousePositionStatue.InSelectedObjetLeftBottom
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                ' Text at this handle changes its font, its Pro
                                                ' values and its position.
                                                Case ContainType.Text
                                                    ' Left-bottom in free mode: height grows downward
                                                    ' and width grows leftward.
                                                    sigLeftBottomHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y
                                                    ' Example: a mouse-down width of 100 with the
                                                    ' pointer 20 px left gives 120.
                                                    sigLeftBottomWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X
                                                    ' Both new sides must be positive, as in the
                                                    ' bottom-middle text case.
                                                    If (sigLeftBottomHeight > 0 And sigLeftBottomWidth > 0) Then
                                                        ' Example: mouse-down 100 x 40, pointer 20 px left
                                                        ' and 10 px down: width 120 (factor 1.2), height 50
                                                        ' (factor 1.25). The height factor is larger, so the
                                                        ' font scales by 1.25 and the width value by 1.2 /
                                                        ' 1.25 = 0.96.
                                                        If sigLeftBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigLeftBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigLeftBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigLeftBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigLeftBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigLeftBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigLeftBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            ' When the width factor is larger or equal, the font
                                                            ' follows the width and the height value takes the
                                                            ' height factor divided by the width factor.
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigLeftBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigLeftBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigLeftBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigLeftBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigLeftBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                        ' The right edge stays fixed, as in keep-scale mode.
                                                        ' This runs only when both new sides were positive.
                                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture changes only when both new sides are
                                                    ' positive. Size and position are updated together.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y > 0 Then
                                                        ' Example: mouse-down 100 x 40 with the pointer 20
                                                        ' px left and 10 px down gives 120 x 50.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                        ' Runs after the resize. With mouse-down X 100 and a
                                                        ' width of 100 that becomes 120, the new X is 80.
                                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle: free width and height with no guard.
                                                    ' The right edge is held in place after the resize.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    ' With no guard, a negative width puts X beyond the
                                                    ' mouse-down right edge. Example: mouse-down X 100,
                                                    ' width 100 and current width −20 give X 220.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                                Case ContainType.Line
                                                    ' For a line the vertical offset is subtracted here,
                                                    ' unlike the rectangle: mouse-down height 30 and a
                                                    ' 10 px drag down give 20.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    ' The line keeps X + width and Y + height at their
                                                    ' mouse-down values. Example: Y 50, mouse-down
                                                    ' height 30, current 20 gives Y = 50 − 20 + 30 = 60,
                                                    ' and 60 + 20 = 80.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y - sizePictureSize(intSelectedPictureCount(0)).Height + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                Case ContainType.Ellipse
                                                    ' Ellipse is handled like the rectangle: free sides,
                                                    ' right edge held.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X - sizePictureSize(intSelectedPictureCount(0)).Width + sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                            End Select
                                            ' Repaints after the left-bottom work.
                                            RefreshActive()
                                        ' Left-middle in free mode. Only the width changes, and
                                        ' the left edge is moved after the type switch.
                                        Case MousePositionStatue.InSelectedObjetLeftMiddle
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                Case ContainType.Text
                                                    ' Left-middle in free mode: the height factor is
                                                    ' fixed at 1, so widening scales the font by the
                                                    ' width factor and narrowing keeps the font while
                                                    ' sigTextWidthPro shrinks.
                                                    sigLeftMiddleHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height
                                                    ' Dragging left widens: a mouse-down width of 100
                                                    ' with the pointer 30 px left gives 130.
                                                    sigLeftMiddleWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X
                                                    ' The height is the mouse-down height, so in
                                                    ' practice only the width decides this test.
                                                    If (sigLeftMiddleHeight > 0 And sigLeftMiddleWidth > 0) Then
                                                        ' Example: mouse-down width 100 dragged 30 px left
                                                        ' gives 130, so the font scales by 1.3 and the
                                                        ' height value by 1 / 1.3. Dragged 30 px right gives
                                                        ' 70: the font stays, and the width value scales by
                                                        ' 0.7.
                                                        If sigLeftMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigLeftMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigLeftMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigLeftMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigLeftMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigLeftMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigLeftMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigLeftMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigLeftMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigLeftMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigLeftMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigLeftMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture needs a positive new width. Its height
                                                    ' stays at the mouse-down height.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X > 0 Then
                                                        ' Example: mouse-down 100 x 40 with the pointer 30
                                                        ' px left gives 130 x 40.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle width has no guard.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ' Lines are not changed from the left-middle handle
                                                ' in free mode.
                                                Case ContainType.Line

                                                Case ContainType.Ellipse
                                                    ' Ellipse width has no guard, the same as the
                                                    ' rectangle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                            End Select
                                            ' Runs for every type after the switch, including Line
                                            ' and a text or picture whose new width failed its
                                            ' test. In those cases the left edge still moves to
                                            ' the pointer X without a size change.
                                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y), intSelectedPictureCount(0))
                                            ' Repaints after the size and location steps.
                                            RefreshActive()
                                        ' Left-top in free mode. Both sides grow as the pointer
                                        ' moves up and left, and the top-left corner tracks the
                                        ' pointer.
                                        Case MousePositionStatue.InSelectedObjetLeftTop
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                ' Text at this handle changes its font, its Pro
                                                ' values and its position.
                                                Case ContainType.Text
                                                    ' Left-top in free mode: both sides grow as the
                                                    ' pointer moves up and left.
                                                    sigLeftTopHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y
                                                    ' The width grows to the left: 80 with a 20 px move
                                                    ' left gives 100.
                                                    sigLeftTopWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X
                                                    ' Both new sides must be positive before the font or
                                                    ' the location changes.
                                                    If (sigLeftTopHeight > 0 And sigLeftTopWidth > 0) Then
                                                        ' Example: mouse-down 80 x 40, pointer 20 px left
                                                        ' and 20 px up: width 100 (1.25), height 60 (1.5).
                                                        ' The font scales by 1.5 and the width value by 1.25
                                                        ' / 1.5, about 0.833.
                                                        If sigLeftTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigLeftTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigLeftTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigLeftTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigLeftTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigLeftTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigLeftTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigLeftTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigLeftTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigLeftTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigLeftTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigLeftTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                        ' The top-left corner goes straight to the pointer,
                                                        ' and only when both new sides are positive.
                                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture changes only when both new sides are
                                                    ' positive.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y > 0 Then
                                                        ' Example: mouse-down 80 x 40 with the pointer 20 px
                                                        ' left and 10 px up gives 100 x 50, with the corner
                                                        ' at the pointer.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle has no guard and its corner follows the
                                                    ' pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    ' The corner follows the pointer even when the sides
                                                    ' have gone negative.
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                Case ContainType.Line
                                                    ' Line is handled like the rectangle at this handle:
                                                    ' both offsets subtracted, corner at the pointer.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                Case ContainType.Ellipse
                                                    ' Ellipse is handled like the rectangle at this
                                                    ' handle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width - pointMouseNowPositionToActive.X + pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                            End Select
                                            ' Repaints after the left-top work.
                                            RefreshActive()
                                        ' Right-bottom in free mode. Both sides grow as the
                                        ' pointer moves right and down, and no type moves its
                                        ' top-left corner here.
                                        Case MousePositionStatue.InSelectedObjetRightBottom
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                ' Text at this handle changes only its font and its
                                                ' Pro values.
                                                Case ContainType.Text
                                                    ' Right-bottom in free mode: both sides grow as the
                                                    ' pointer moves down and right. The top-left corner
                                                    ' never moves.
                                                    sigRightBottomHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y
                                                    ' The width grows to the right: 100 with a 50 px
                                                    ' move right gives 150.
                                                    sigRightBottomWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X
                                                    ' Both new sides must be positive before anything
                                                    ' changes.
                                                    If (sigRightBottomHeight > 0 And sigRightBottomWidth > 0) Then
                                                        ' Example: mouse-down 100 x 40, pointer 50 px right
                                                        ' and 4 px down: width factor 1.5, height factor
                                                        ' 1.1. The font scales by 1.5 and the height value
                                                        ' by 1.1 / 1.5, about 0.733.
                                                        If sigRightBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigRightBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigRightBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigRightBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigRightBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigRightBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigRightBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigRightBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigRightBottomHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigRightBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigRightBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigRightBottomWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture changes only when both new sides are
                                                    ' positive.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y > 0 Then
                                                        ' Example: mouse-down 100 x 40 with the pointer 20
                                                        ' px right and 10 px down gives 120 x 50.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle, line and ellipse all add both offsets
                                                    ' with no guard and no position change.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ' For a line both offsets are added, so the far end
                                                ' follows the pointer and a side can cross to
                                                ' negative.
                                                Case ContainType.Line
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                Case ContainType.Ellipse
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                            End Select
                                            ' Repaints after the right-bottom work.
                                            RefreshActive()
                                        ' Right-middle in free mode. Only the width changes, and
                                        ' no location call is made.
                                        Case MousePositionStatue.InSelectedObjetRightMiddle
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                Case ContainType.Text
                                                    ' Right-middle in free mode: height factor fixed at
                                                    ' 1, and the width grows to the right.
                                                    sigRightMiddleHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height
                                                    ' The width grows to the right: 100 with a 30 px
                                                    ' move right gives 130.
                                                    sigRightMiddleWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X
                                                    ' The height is fixed at its mouse-down value, so
                                                    ' only the width decides this test.
                                                    If (sigRightMiddleHeight > 0 And sigRightMiddleWidth > 0) Then
                                                        ' Widening past the mouse-down width switches the
                                                        ' font to the width factor. Narrowing keeps the font
                                                        ' and shrinks sigTextWidthPro.
                                                        If sigRightMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigRightMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigRightMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigRightMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigRightMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigRightMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigRightMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigRightMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigRightMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigRightMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigRightMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigRightMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture needs a positive new width. Its height
                                                    ' stays at the mouse-down height.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X > 0 Then
                                                        ' Example: mouse-down 100 x 40 with the pointer 30
                                                        ' px right gives 130 x 40.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle width has no guard.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                                ' Lines are not changed from the right-middle handle
                                                ' in free mode.
                                                Case ContainType.Line

                                                Case ContainType.Ellipse
                                                    ' Ellipse width has no guard, the same as the
                                                    ' rectangle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height), intSelectedPictureCount(0))
                                            End Select
                                            ' Repaints after the right-middle work.
                                            RefreshActive()
                                        ' Right-top in free mode. The width grows to the right,
                                        ' the height grows upward, and the top edge follows the
                                        ' pointer Y.
                                        Case MousePositionStatue.InSelectedObjetRightTop
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                Case ContainType.Text
                                                    ' Right-top in free mode: width grows to the right
                                                    ' and height grows upward.
                                                    sigRightTopHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y
                                                    ' The width grows to the right: 100 with a 10 px
                                                    ' move right gives 110.
                                                    sigRightTopWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X
                                                    ' Both new sides must be positive before the font or
                                                    ' the location changes.
                                                    If (sigRightTopHeight > 0 And sigRightTopWidth > 0) Then
                                                        ' Example: mouse-down 100 x 50, pointer 10 px right
                                                        ' and 25 px up: width factor 1.1, height factor 1.5.
                                                        ' The font scales by 1.5 and the width value by 1.1
                                                        ' / 1.5.
                                                        If sigRightTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigRightTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigRightTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigRightTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigRightTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigRightTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigRightTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigRightTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigRightTopHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigRightTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigRightTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigRightTopWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                        ' The left edge stays at the mouse-down X and the
                                                        ' top follows the pointer Y.
                                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture changes only when the new width and new
                                                    ' height are both positive.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X > 0 And sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y > 0 Then
                                                        ' Example: mouse-down 100 x 50 with the pointer 20
                                                        ' px right and 10 px up gives 120 x 60, with the top
                                                        ' at the pointer Y.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle has no guard. The top edge follows the
                                                    ' pointer and the left edge stays.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                                Case ContainType.Line
                                                    ' For a line the vertical offset is added here, not
                                                    ' subtracted, and the line is not moved.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                Case ContainType.Ellipse
                                                    ' Ellipse is handled like the rectangle at this
                                                    ' handle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                            End Select
                                            ' Repaints after the right-top work.
                                            RefreshActive()
                                        ' Nothing happens for this status in free mode.
                                        Case MousePositionStatue.InOtherObjetAndInTopObject
                                        ' Top-middle in free mode. Only the height changes, and
                                        ' the top edge is moved after the type switch.
                                        Case MousePositionStatue.InSelectedObjetTopMiddle
                                            Select Case intContainType(intSelectedPictureCount(0))
                                                Case ContainType.Text
                                                    ' Top-middle in free mode: the width factor is fixed
                                                    ' at 1 and the height grows upward.
                                                    sigTopMiddleHeight = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y
                                                    ' Copying the mouse-down width fixes the width
                                                    ' factor at 1.
                                                    sigTopMiddleWidth = sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width
                                                    ' The width is the mouse-down width, so in practice
                                                    ' the new height decides this test.
                                                    If (sigTopMiddleHeight > 0 And sigTopMiddleWidth > 0) Then
                                                        ' Example: mouse-down height 40 dragged 20 px up
                                                        ' gives 60, so the font scales by 1.5 and the width
                                                        ' value by 1 / 1.5. Dragging down to 30 keeps the
                                                        ' font, and the height value scales by 0.75.
                                                        If sigTopMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height > sigTopMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width Then
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigTopMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigTopMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigTopMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigTopMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigTopMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height)
                                                        Else
                                                            fontTextFont(intSelectedPictureCount(0)) = New Font(fontMouseDownTextFont(intSelectedPictureCount(0)).Name, fontMouseDownTextFont(intSelectedPictureCount(0)).Size * sigTopMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width, fontMouseDownTextFont(intSelectedPictureCount(0)).Style)
                                                            sigTextHeightPro(intSelectedPictureCount(0)) = sigMouseDownHeightPro(intSelectedPictureCount(0)) * sigTopMiddleHeight / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height / (sigTopMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                            sigTextWidthPro(intSelectedPictureCount(0)) = sigMouseDownWidthPro(intSelectedPictureCount(0)) * sigTopMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width / (sigTopMiddleWidth / sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width)
                                                        End If
                                                    End If
                                                Case ContainType.Picture
                                                    ' A picture needs a positive new height. Its width
                                                    ' stays at the mouse-down width.
                                                    If sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y > 0 Then
                                                        ' Example: mouse-down 100 x 40 with the pointer 10
                                                        ' px up gives 100 x 50.
                                                        RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                    End If
                                                Case ContainType.Rectangle
                                                    ' Rectangle height has no guard.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                                ' Lines are not changed from the top-middle handle
                                                ' in free mode.
                                                Case ContainType.Line

                                                Case ContainType.Ellipse
                                                    ' Ellipse height has no guard, the same as the
                                                    ' rectangle.
                                                    RefreshPictureSize(ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Width), ShowDistanceToDrawDistance(sizeMouseDownPictureSize(intSelectedPictureCount(0)).Height - pointMouseNowPositionToActive.Y + pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                            End Select
                                            ' Runs for every type, including Line and a text or
                                            ' picture whose height failed its test, so the top
                                            ' edge follows the pointer Y in those cases too.
                                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intSelectedPictureCount(0))
                                            ' Repaints after the size and location steps.
                                            RefreshActive()
                                        ' The same move rule as the keep-scale case of this
                                        ' status.
                                        Case MousePositionStatue.InOtherObjetAndOutTopObject
                                            ' Slot 0 of the selection becomes the object under the
                                            ' pointer, which is then moved by the total offset.
                                            intSelectedPictureCount(0) = intMouseOnObjectNumber
                                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(0)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                                            RefreshActive()
                                    End Select
                                End If
                            End If
                        Else
                            ' Zero or several selected objects: only moving is possible. Resizing
                            ' needs exactly one selection.
                            Select Case intMouseDownMousePositionStatue
                                Case MousePositionStatue.InMultiSelectedObject
                                    ' Each selected object moves by the same pointer offset from
                                    ' its own mouse-down start, so their relative layout stays
                                    ' fixed. With a total of 0 the loop does not run, but the
                                    ' repaint after it still happens.
                                    For intSelectedIndex = 0 To intSelectedPictureTotal - 1 Step 1
                                        ' Example: two objects starting at X 40 and 200, with the
                                        ' pointer moved 15 px right, go to 55 and 215 before
                                        ' conversion. Each object is reached through
                                        ' intSelectedPictureCount, so entries 0 to Total − 1 must
                                        ' hold valid object numbers.
                                        RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(intSelectedIndex)).X + pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPictureStartPosition(intSelectedPictureCount(intSelectedIndex)).Y + pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y), intSelectedPictureCount(intSelectedIndex))
                                    Next
                                    ' One repaint after the whole group has moved.
                                    RefreshActive()
                                ' The NUll status leaves everything as it is during the drag.
                                Case MousePositionStatue.NUll
                            End Select
                        End If
                    ' Line tool: the drawn object is the one in slot 0 of intSelectedPictureCount,
                    ' anchored at the mouse-down point.
                    Case enumButtonClickStatue.AddLine
                        ' A nonzero And result counts as True. Shift is tested first, so
                        ' Shift+Ctrl draws the vertical form.
                        If (ModifierKeys And Keys.Shift) Then
                            ' Shift: width 0 and height from the vertical offset only. 3 px is
                            ' added before conversion, so a press with no movement gives 3 px, and
                            ' a drag 3 px up gives 0.
                            RefreshPictureSize(0, ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), intSelectedPictureCount(0))
                            ' The location is re-set to the mouse-down point on every move, so the
                            ' line's start stays pinned while its size changes.
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        ElseIf (ModifierKeys And Keys.Control) Then
                            ' Ctrl: height 0 and width from the horizontal offset + 3 px.
                            RefreshPictureSize(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X + 3), 0, intSelectedPictureCount(0))
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        Else
                            ' No modifier: both sides come from the offsets + 3 px. Dragging up or
                            ' left gives negative sides, and the start point does not move.
                            RefreshPictureSize(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X + 3), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), intSelectedPictureCount(0))
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        End If
                        ' Repaints after each line-drawing move.
                        RefreshActive()
                    ' Rectangle tool. As with the line tool, the object drawn is slot 0 of
                    ' intSelectedPictureCount, which MouseDown set to the new rectangle.
                    Case enumButtonClickStatue.AddRec
                        ' Rectangle with Shift: both sides come from the vertical offset alone,
                        ' giving a square that ignores sideways movement. A drag 47 px down gives
                        ' 50 x 50 px before conversion.
                        If (ModifierKeys And Keys.Shift) Then
                            ' The vertical offset supplies both sides, so dragging up gives a
                            ' square with two negative sides.
                            RefreshPictureSize(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), intSelectedPictureCount(0))
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        Else
                            ' Without Shift: free size from both offsets + 3 px, anchored at the
                            ' mouse-down point. Negative sides are allowed.
                            RefreshPictureSize(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X + 3), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), intSelectedPictureCount(0))
                            ' Example: a drag 37 px right and 17 px down gives 40 x 20 px before
                            ' conversion.
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        End If
                        ' Repaints after each rectangle-drawing move.
                        RefreshActive()
                    ' Ellipse tool. It is sized the same way as the rectangle tool, on the ellipse
                    ' that MouseDown created in slot 0.
                    Case enumButtonClickStatue.AddEllipse
                        ' Ellipse with Shift: both sides come from the vertical offset, as for the
                        ' rectangle, which gives a circle.
                        If (ModifierKeys And Keys.Shift) Then
                            ' Example: a drag 27 px down, whatever the sideways movement, gives 30
                            ' x 30 px before conversion.
                            RefreshPictureSize(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), intSelectedPictureCount(0))
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        Else
                            ' Without Shift: free ellipse from both offsets + 3 px, anchored at
                            ' the mouse-down point.
                            RefreshPictureSize(ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X - pointMouseDownPositionToActive.X + 3), ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y - pointMouseDownPositionToActive.Y + 3), intSelectedPictureCount(0))
                            ' Example: a drag 57 px right and 27 px down gives a 60 x 30 px
                            ' ellipse before conversion.
                            RefreshPictureLocation(ShowDistanceToDrawDistance(pointMouseDownPositionToActive.X), ShowDistanceToDrawDistance(pointMouseDownPositionToActive.Y), intSelectedPictureCount(0))
                        End If
                        ' Repaints after each ellipse-drawing move.
                        RefreshActive()
                End Select
            End If
        End If
        ' Runs after every move, hover or drag, whatever the branches above did.
        MainForm.RefreshButton()
        ' The selection display is refreshed last, after any size or position change above.
        RefreshSelectOject()
    End Sub
End Class
