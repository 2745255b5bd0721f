' Handles presses and double-clicks on the pboxActive drawing surface, driving selection, new
' shapes and property editing through state shared across the form. A press stores its point,
' copies each object's geometry and text values, then acts on the tool mode in
' intButtonClickStatue and the hit result of Judgemousepositionstatue. It either edits the
' selection list (intSelectedPictureCount, with intSelectedPictureTotal as its count) or appends a
' line, rectangle or ellipse at index intPictureCount. Holding Ctrl adds to the selection instead
' of replacing it. A double-click hit-tests the point saved by the preceding press and opens the
' property dialog for the chosen object's type.
Partial Public Class ActiveForm
    Inherits System.Windows.Forms.Form

    Private Sub pboxActive_CursorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub pboxActive_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Acts only in the Selected tool mode. It hit-tests pointMouseDownPositionToActive rather than
    ''' a point of its own, so it depends on pboxActive_MouseDown having run first for the same
    ''' click. Each property dialog is modal, and the surface is redrawn only when that dialog
    ''' returns OK.
    ''' </summary>
    Private Sub pboxActive_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pboxActive.DoubleClick
        ' Declared without a type, so this is an Object and is compared with the enum values below
        ' through late binding.
        Dim imouseDownMousePositionStatu
        Select Case intButtonClickStatue
            Case enumButtonClickStatue.Selected
                ' The hit test runs against the selection as the preceding mouse-down left it,
                ' because that handler has already updated intSelectedPictureCount for this click.
                imouseDownMousePositionStatu = Judgemousepositionstatue(pointMouseDownPositionToActive)
                If imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetAndInTopObject Then
                    ' Replaces any multi-selection with the single object under the cursor, so the
                    ' dialog edits exactly one object. ReDim gives the list one slot, index 0.
                    intSelectedPictureTotal = 1
                    ReDim intSelectedPictureCount(0)
                    intSelectedPictureCount(0) = intMouseOnObjectNumber
                    ' The dialog is chosen by the stored type of the selected object. A type
                    ' outside these five opens nothing.
                    Select Case intContainType(intSelectedPictureCount(0))
                        Case ContainType.Picture
                            If PicturePropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Text
                            If TextPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Rectangle
                            If RecPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Line
                            If LineProfertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Ellipse
                            If EllipesPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                    End Select
                ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetAndOutTopObject Then
                    ' The selection is left as it is, and the dialog is chosen from the first
                    ' entry in the selection list, not necessarily the object under the cursor.
                    Select Case intContainType(intSelectedPictureCount(0))
                        Case ContainType.Picture
                            If PicturePropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Text
                            If TextPropertyForm.ShowDialog = DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Rectangle
                            If RecPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Line
                            If LineProfertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Ellipse
                            If EllipesPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                    End Select
                ElseIf imouseDownMousePositionStatu = MousePositionStatue.OutOfSelectedObjectAndInOtherObject Then
                    ' An unselected object was double-clicked, so it becomes the only selection
                    ' before its dialog opens.
                    intSelectedPictureTotal = 1
                    ReDim intSelectedPictureCount(0)
                    intSelectedPictureCount(0) = intMouseOnObjectNumber
                    Select Case intContainType(intSelectedPictureCount(0))
                        Case ContainType.Picture
                            If PicturePropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Text
                            If TextPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Rectangle
                            If RecPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Line
                            If LineProfertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                        Case ContainType.Ellipse
                            If EllipesPropertyForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                RefreshActive()
                            End If
                    End Select
                    If intContainType(intSelectedPictureCount(0)) = ContainType.Text Then
                    Else
                    End If

                End If
                ' Runs after any dialog has closed, whatever it returned, and only in the Selected
                ' mode.
                Call FunctionCollection.RefreshSelectOject()
        End Select
    End Sub

    Private Sub pboxActive_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub pboxActive_MarginChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Entry point for every press on the surface. The point and the copied per-object values made
    ''' here are what later handlers in the form read, including the double-click handler.
    ''' </summary>
    Private Sub pboxActive_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pboxActive.MouseDown
        pointMouseDownPositionToActive = e.Location
        bolMouseDownStatue = True
        Dim i As Integer
        ' Copies each object's start position, size, text values and font into the MouseDown
        ' arrays. The state at the moment of the press is then kept apart from the live arrays.
        ' Only indexes 0 to intPictureCount - 1 are copied, so with no objects these loops do
        ' nothing.
        For i = 0 To intPictureCount - 1
            pointMouseDownPictureStartPosition(i) = pointPictureStartPosition(i)
        Next
        For i = 0 To intPictureCount - 1
            sizeMouseDownPictureSize(i) = sizePictureSize(i)
        Next
        For i = 0 To intPictureCount - 1
            sigMouseDownTextR(i) = sigTextR(i)
        Next
        For i = 0 To intPictureCount - 1
            fontMouseDownTextFont(i) = fontTextFont(i)
        Next
        For i = 0 To intPictureCount - 1
            sigMouseDownHeightPro(i) = sigTextHeightPro(i)
            sigMouseDownWidthPro(i) = sigTextWidthPro(i)
        Next

        ' Both are untyped Object variables. intmm is declared but not used here.
        Dim imouseDownMousePositionStatu, intmm
        ' The bitwise test isolates the Ctrl flag, so Ctrl combined with Shift or Alt still takes
        ' this branch.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Select Case intButtonClickStatue
                Case enumButtonClickStatue.Selected
                    imouseDownMousePositionStatu = Judgemousepositionstatue(pointMouseDownPositionToActive)
                    If imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetAndInTopObject Then
                        ' Grows the list by keeping its contents and setting the upper bound to
                        ' total + 1, then writes at index total. With a total of 2, the upper
                        ' bound becomes 3, the object goes into index 2, and the total becomes 3.
                        ' This leaves one unused slot at the end.
                        ReDim Preserve intSelectedPictureCount(intSelectedPictureTotal + 1)
                        intSelectedPictureCount(intSelectedPictureTotal) = intMouseOnObjectNumber
                        intSelectedPictureTotal += 1
                        Call RefreshActive()
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetAndOutTopObject Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetBottomMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetLeftBottom Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetLeftMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetLeftTop Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetRightBottom Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetRightMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetRightTop Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.OutOfAllTheObject Then
                        ' A Ctrl-click on empty space clears the selection by setting the count to
                        ' zero. The array itself is left unchanged.
                        intSelectedPictureTotal = 0
                        Call RefreshActive()
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetTopMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.OutOfSelectedObjectAndInOtherObject Then
                        ' Ctrl-clicking an unselected object appends it, using the same
                        ' grow-and-append steps as above.
                        ReDim Preserve intSelectedPictureCount(intSelectedPictureTotal + 1)
                        intSelectedPictureCount(intSelectedPictureTotal) = intMouseOnObjectNumber
                        intSelectedPictureTotal += 1
                        Call RefreshActive()
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InMultiSelectedObject Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.OutOfMultiSelectedObjectAndInOtherObject Then
                        ReDim Preserve intSelectedPictureCount(intSelectedPictureTotal + 1)
                        intSelectedPictureCount(intSelectedPictureTotal) = intMouseOnObjectNumber
                        intSelectedPictureTotal += 1
                        Call RefreshActive()

                    End If
                ' With Ctrl held, the shape-creation modes do nothing, so no shape is added.
                Case enumButtonClickStatue.AddLine
                Case enumButtonClickStatue.AddRec
                Case enumButtonClickStatue.AddEllipse
            End Select
            ' The toolbar refresh and the stored hit status run after every Ctrl press, whatever
            ' branch was taken above.
            MainForm.RefreshButton()
            ' The hit test is run again after the selection and redraw above.
            ' intMouseDownMousePositionStatue is therefore taken against the updated state, not
            ' the value that chose the branch.
            intMouseDownMousePositionStatue = Judgemousepositionstatue(pointMouseDownPositionToActive)
            Call FunctionCollection.RefreshSelectOject()
        Else
            Select Case intButtonClickStatue
                Case enumButtonClickStatue.Selected
                    imouseDownMousePositionStatu = Judgemousepositionstatue(pointMouseDownPositionToActive)
                    If imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetAndInTopObject Then
                        ' A plain click overwrites slot 0 without a ReDim, so the list must
                        ' already have at least one element. Any entries past the first stay in
                        ' the array but fall outside the new count of 1.
                        intSelectedPictureCount(0) = intMouseOnObjectNumber
                        intSelectedPictureTotal = 1
                        Call RefreshActive()
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetAndOutTopObject Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetBottomMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetLeftBottom Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetLeftMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetLeftTop Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetRightBottom Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetRightMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetRightTop Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.OutOfAllTheObject Then
                        ' Clicking empty space without Ctrl deselects everything.
                        intSelectedPictureTotal = 0
                        Call RefreshActive()
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.InSelectedObjetTopMiddle Then
                    ElseIf imouseDownMousePositionStatu = MousePositionStatue.OutOfSelectedObjectAndInOtherObject Then
                        intSelectedPictureCount(0) = intMouseOnObjectNumber
                        intSelectedPictureTotal = 1
                        Call RefreshActive()

                    End If
                ' Creates a new line at the next free index. With three objects at indexes 0 to 2,
                ' the new line goes into index 3, becomes the only selection, and intPictureCount
                ' becomes 4.
                Case enumButtonClickStatue.AddLine
                    ' Called with the current count before any per-object array is written at that
                    ' index.
                    Call FunctionCollection.RedimPreData(intPictureCount)
                    intContainType(intPictureCount) = ContainType.Line
                    bolKeepScale(intPictureCount) = False
                    sigLineWidth(intPictureCount) = 0.1
                    ' The position comes from pointMouseNowPositionToActive, not e.Location. Both
                    ' coordinates are converted with ShowDistanceToDrawDistance before they are
                    ' stored for the new object.
                    Call FunctionCollection.RefreshPictureLocation(FunctionCollection.ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), FunctionCollection.ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intPictureCount)
                    intSelectedPictureTotal = 1
                    intSelectedPictureCount(0) = intPictureCount
                    ' The count is incremented only after every field of the new index is set, so
                    ' the loops at the top of this handler never see a half-built object.
                    intPictureCount += 1

                    ' Both fields are reset to zero after each shape is added.
                    intActiveContainObject = 0
                    intSelectObject = 0
                ' Follows the same steps as AddLine, but stores the Rectangle type. The new
                ' rectangle also starts with keep-scale off and a line width of 0.1.
                Case enumButtonClickStatue.AddRec
                    Call FunctionCollection.RedimPreData(intPictureCount)
                    bolKeepScale(intPictureCount) = False
                    sigLineWidth(intPictureCount) = 0.1
                    intContainType(intPictureCount) = ContainType.Rectangle
                    Call FunctionCollection.RefreshPictureLocation(FunctionCollection.ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), FunctionCollection.ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intPictureCount)
                    intSelectedPictureTotal = 1
                    intSelectedPictureCount(0) = intPictureCount
                    intPictureCount += 1

                    intActiveContainObject = 0
                    intSelectObject = 0
                ' Follows the same steps again for an ellipse. Only the stored type differs from
                ' the rectangle case.
                Case enumButtonClickStatue.AddEllipse
                    Call FunctionCollection.RedimPreData(intPictureCount)
                    bolKeepScale(intPictureCount) = False
                    sigLineWidth(intPictureCount) = 0.1
                    intContainType(intPictureCount) = ContainType.Ellipse
                    Call FunctionCollection.RefreshPictureLocation(FunctionCollection.ShowDistanceToDrawDistance(pointMouseNowPositionToActive.X), FunctionCollection.ShowDistanceToDrawDistance(pointMouseNowPositionToActive.Y), intPictureCount)
                    intSelectedPictureTotal = 1
                    intSelectedPictureCount(0) = intPictureCount
                    intPictureCount += 1

                    intActiveContainObject = 0
                    intSelectObject = 0
            End Select
            ' As in the Ctrl branch, the toolbar and the stored hit status are refreshed after
            ' every plain press. This includes a press that has just created a shape, so the
            ' status is taken with the new object already selected.
            MainForm.RefreshButton()

            intMouseDownMousePositionStatue = Judgemousepositionstatue(pointMouseDownPositionToActive)
            Call FunctionCollection.RefreshSelectOject()
        End If
    End Sub

    Private Sub pboxActive_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
