Imports System.Reflection

''' <summary>
''' Tests for the editing commands of the main window. Each test runs on the UI thread through
''' Ui.Run, clicks the real menu or toolbar items, and then reads the shared per-item arrays
''' (position, size, type, selection) to check the result.
''' </summary>
Public Class EditTests
    ''' <summary>
    ''' A new 100 mm canvas from the New menu, holding rectangles {x, y, w, h} in mm, of which
    ''' the given indices are selected.
    ''' </summary>
    Private Shared Sub Canvas(ByVal selected As Integer(), ByVal ParamArray boxes As Single()())
        strActiveStatue.bolHaveActive = False
        Ui.Main.RefreshButton()
        ' The answer is registered before New is clicked because the New command opens
        ' ActiveFormOption as a dialog. The handler types a 100 × 100 size and presses OK, and the
        ' dialog is then taken as closed with OK.
        Ui.AnswerDialog(Of ActiveFormOption)(Sub(d)
                                                 d.tboxAFOW.Text = "100" : d.tboxAFOH.Text = "100"
                                                 d.btnAFOOK.PerformClick()
                                             End Sub, DialogResult.OK)
        Ui.Main.tsmNewFile.PerformClick()
        ' RedimData sizes the per-item arrays, but the count is set by hand. Every box gets type
        ' 3, which the double-click tests below answer with the rectangle dialog, and a 0.5 mm
        ' line.
        RedimData(boxes.Length)
        intPictureCount = boxes.Length
        For i = 0 To boxes.Length - 1
            intContainType(i) = 3
            sigLineWidth(i) = 0.5
            ' Both calls take millimetres and fill the fields the asserts read back. For example,
            ' the copy test's box {10, 20, 5, 6} reads back as X 10, Y 20 and height 6.
            RefreshPictureLocation(boxes(i)(0), boxes(i)(1), i)
            RefreshPictureSize(boxes(i)(2), boxes(i)(3), i)
        Next
        ' The total counts the selected items, and the array lists their indices in the order
        ' given.
        intSelectedPictureTotal = selected.Length
        ' With no selection the total is 0, but the index array still gets a first element, so
        ' code that reads intSelectedPictureCount(0) finds one.
        intSelectedPictureCount = If(selected.Length > 0, selected, {0})
        ' Clearing both flags keeps a copy or paste from an earlier canvas from enabling Paste
        ' when RefreshButton recomputes the toolbar.
        bolHaveCopyData = False : bolHavePasteData = False
        Ui.Main.RefreshButton()
    End Sub

    ''' <summary>A new canvas holding one straight text "x" in Arial 15.</summary>
    Private Shared Sub TextCanvas()
        ' Item 0 starts as a one-box rectangle and is then turned into type 1 text. The 1 × 1
        ' bitmap gives it a picture before the dialog's repaint replaces it, and both text ratios
        ' start at 1.
        Canvas({}, {10, 10, 20, 20})
        intContainType(0) = 1
        strTextString(0) = "x"
        fontTextFont(0) = New Font("Arial", 15)
        bitmapActivePicture(0) = New Bitmap(1, 1)
        sigTextWidthPro(0) = 1 : sigTextHeightPro(0) = 1
    End Sub

    ''' <summary>A user's double-click in the middle of item i as the canvas shows it.</summary>
    Private Shared Sub DoubleClickOn(ByVal i As Integer)
        ' The events go to the canvas's own picture box, which is repainted first. The point is
        ' aimed in the pixel coordinates held in pointPictureStartPosition and sizePictureSize.
        Dim box As PictureBox = NewActiveForm.pboxActive
        box.Refresh()
        ' Halving an Integer gives a Double, which New Size converts back with banker's rounding.
        ' A 25 px width gives 12.5, so the point lands 12 px in.
        Dim p As Point = pointPictureStartPosition(i) + New Size(sizePictureSize(i).Width / 2, sizePictureSize(i).Height / 2)
        ' Down, up, down, double-click, up is the order in which Windows raises a double-click.
        ' The protected On methods are invoked by reflection so that the form's own handlers run
        ' as they would for a real click.
        For Each ev In {"OnMouseDown", "OnMouseUp", "OnMouseDown", "OnDoubleClick", "OnMouseUp"}
            ' OnDoubleClick takes a plain EventArgs, while the mouse events take a left-button
            ' MouseEventArgs at p with a click count of one.
            Dim args As EventArgs = If(ev = "OnDoubleClick", EventArgs.Empty, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
            GetType(Control).GetMethod(ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {args})
        Next
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedItemAndClosesTheGap()
        Ui.Run(Sub()
                   Canvas({1}, {10, 10, 5, 5}, {20, 10, 5, 5}, {30, 10, 5, 5})
                   ' With item 1 of three deleted, the item at x 30 shifts down into slot 1, and
                   ' the selection ends on index 0.
                   Ui.Main.tsbDelete.PerformClick()
                   Assert.Equal(2, intPictureCount)
                   Assert.Equal(30.0F, sigPictureDrawStartPositionX(1))
                   Assert.Equal(0, intSelectedPictureCount(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub DeletingTheLastItemSelectsTheOneBeforeAndTheOnlyItemLeavesNone()
        Ui.Run(Sub()
                   Canvas({1}, {10, 10, 5, 5}, {20, 10, 5, 5})
                   ' Deleting the last item selects index 0 with a total of 1. Deleting that only
                   ' item then empties both the canvas and the selection.
                   Ui.Main.tsmDelete.PerformClick()
                   Assert.Equal(1, intPictureCount)
                   Assert.Equal(0, intSelectedPictureCount(0))
                   Assert.Equal(1, intSelectedPictureTotal)
                   Ui.Main.tsmDelete.PerformClick()
                   Assert.Equal(0, intPictureCount)
                   Assert.Equal(0, intSelectedPictureTotal)
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyPasteAddsTheCopyWhereTheItemWasAndMovesTheItem1mmUpLeft()
        Ui.Run(Sub()
                   Canvas({0}, {10, 20, 5, 6})
                   ' After copy and paste, the new item in slot 1 sits where the original was, at
                   ' 10, 20, and keeps its height of 6 and type 3. The original in slot 0 moves to
                   ' 9, 19.
                   Ui.Main.tsbCopy.PerformClick()
                   Ui.Main.tsmPaste.PerformClick()
                   Assert.Equal(2, intPictureCount)
                   Assert.Equal({9.0F, 19.0F, 10.0F, 20.0F, 6.0F}, {sigPictureDrawStartPositionX(0), sigPictureDrawStartPositiony(0), sigPictureDrawStartPositionX(1), sigPictureDrawStartPositiony(1), sigDrawPictureSizeHeight(1)})
                   Assert.Equal(3, intContainType(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub CutTakesTheItemOutAndPastePutsItBack()
        Ui.Run(Sub()
                   Canvas({0}, {10, 10, 5, 5}, {20, 10, 7, 7})
                   ' Cutting item 0 of two leaves the item at x 20 as the only one, now in slot 0.
                   Ui.Main.tsmCut.PerformClick()
                   Assert.Equal(1, intPictureCount)
                   Assert.Equal(20.0F, sigPictureDrawStartPositionX(0))
                   Ui.Main.tsbPaste.PerformClick()
                   Assert.Equal(2, intPictureCount)
                   ' The selection stayed on the item that moved into slot 0, and paste nudges it.
                   Assert.Equal({19.0F, 10.0F}, {sigPictureDrawStartPositionX(0), sigPictureDrawStartPositionX(1)})
               End Sub)
    End Sub

    <Fact>
    Public Sub FrontAndBackSwapTheItemWithItsNeighbour()
        Ui.Run(Sub()
                   Canvas({0}, {10, 10, 5, 5}, {20, 10, 5, 5})
                   ' Front swaps the selected item with the one after it, and the selection
                   ' follows it to index 1. Back swaps it back, and the selection returns to 0.
                   Ui.Main.tsmMoveFront.PerformClick()
                   Assert.Equal({20.0F, 10.0F}, {sigPictureDrawStartPositionX(0), sigPictureDrawStartPositionX(1)})
                   Assert.Equal(1, intSelectedPictureCount(0))
                   Ui.Main.tsmMoveBehind.PerformClick()
                   Assert.Equal({10.0F, 20.0F}, {sigPictureDrawStartPositionX(0), sigPictureDrawStartPositionX(1)})
                   Assert.Equal(0, intSelectedPictureCount(0))
                   ' Two neighbours selected together move as a block and keep their order.
                   Canvas({1, 2}, {10, 10, 5, 5}, {20, 10, 5, 5}, {30, 10, 5, 5}, {40, 10, 5, 5})
                   ' Items 1 and 2 move up one slot together, so the x 40 item drops below them to
                   ' slot 1. Back then restores the starting order.
                   Ui.Main.tsmMoveFront.PerformClick()
                   Assert.Equal({10.0F, 40.0F, 20.0F, 30.0F}, sigPictureDrawStartPositionX.Take(4))
                   Ui.Main.tsmMoveBehind.PerformClick()
                   Assert.Equal({10.0F, 20.0F, 30.0F, 40.0F}, sigPictureDrawStartPositionX.Take(4))
                   ' A delete leaves both items on, so back is offered to the item now first and
                   ' front to the only item left; neither moves it.
                   Canvas({1}, {10, 10, 5, 5}, {20, 10, 5, 5}, {30, 10, 5, 5})
                   Ui.Main.tsbDelete.PerformClick()
                   Ui.Main.tsmMoveBehind.PerformClick()
                   Assert.Equal({10.0F, 30.0F}, sigPictureDrawStartPositionX.Take(2))
                   Ui.Main.tsbDelete.PerformClick()
                   Ui.Main.tsmMoveFront.PerformClick()
                   ' The second delete leaves only the x 30 item. Front then keeps the count at 1
                   ' with index 0 selected.
                   Assert.Equal({1, 0}, {intPictureCount, intSelectedPictureCount(0)})
                   Assert.Equal(30.0F, sigPictureDrawStartPositionX(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub RightAlignMovesTheOthersToTheFirstSelectedRightEdge()
        Ui.Run(Sub()
                   Canvas({0, 1}, {10, 10, 50, 5}, {70, 30, 20, 5})
                   ' The first selected item spans 10 to 60 mm. Item 1 is 20 wide, so its left
                   ' edge moves to 60 − 20 = 40, and its y of 30 is kept.
                   Ui.Main.tsmRightAlig.PerformClick()
                   Assert.Equal({40.0F, 30.0F}, {sigPictureDrawStartPositionX(1), sigPictureDrawStartPositiony(1)})
               End Sub)
    End Sub

    <Fact>
    Public Sub VerticalSpacingSpreadsTheMiddleItemsEvenly()
        Ui.Run(Sub()
                   ' The selection is listed out of order, yet the expected end items are still
                   ' the topmost and bottommost, at y 0 and 100. Between the top item's bottom
                   ' edge at 10 and the bottom item's top edge at 100 lie 90 mm. The middle item
                   ' is 10 mm high, which leaves two 40 mm gaps, so item 1 moves from 30 to 50.
                   Canvas({2, 0, 1}, {5, 0, 5, 10}, {5, 30, 5, 10}, {5, 100, 5, 20})
                   Ui.Main.tsmVerticalSpace.PerformClick()
                   Assert.Equal({0.0F, 50.0F, 100.0F}, {sigPictureDrawStartPositiony(0), sigPictureDrawStartPositiony(1), sigPictureDrawStartPositiony(2)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ArrayRepeatsTheItemInRowsAndColumns()
        Ui.Run(Sub()
                   Canvas({0}, {10, 10, 20, 5})
                   Ui.AnswerDialog(Of ArrayPropertyForm)(Sub(d)
                                                             ' Three along X and two along Y make six cells. A
                                                             ' count of 6 shows that the original item fills one
                                                             ' cell and five copies are added.
                                                             d.tboxArrayLineNum.Text = "3" : d.tboxArrayColumnNum.Text = "2"
                                                             d.tboxArrayColumnApart.Text = "1" : d.tboxArrayLineApart.Text = "2"
                                                             d.btnOK.PerformClick()
                                                         End Sub, DialogResult.OK)
                   Ui.Main.tsbArray.PerformClick()
                   Assert.Equal(6, intPictureCount)
                   ' The last cell is 3rd along X (2 steps of 20 + 1 mm) and 2nd along Y (5 + 2 mm).
                   Assert.Equal({52.0F, 17.0F, 20.0F}, {sigPictureDrawStartPositionX(5), sigPictureDrawStartPositiony(5), sigDrawPictureSizeWidth(5)})
                   ' The copies keep the source item's type as well as its 20 mm width.
                   Assert.Equal(3, intContainType(5))
                   ' No rows: nothing is added and no item is lost.
                   Ui.AnswerDialog(Of ArrayPropertyForm)(Sub(d)
                                                             d.tboxArrayLineNum.Text = "0"
                                                             d.btnOK.PerformClick()
                                                         End Sub, DialogResult.OK)
                   Ui.Main.tsbArray.PerformClick()
                   Assert.Equal(6, intPictureCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub RectangleAndEllipseDialogsApplySizePlaceLineAndTurnOnOkOnly()
        Ui.Run(Sub()
                   Canvas({}, {10, 10, 20, 10})
                   ' Typing 99 and then cancelling must leave the width at 20, so the dialog
                   ' writes nothing unless it closes with OK.
                   Ui.AnswerDialog(Of RecPropertyForm)(Sub(d) d.tboxRecWidth.Text = "99", DialogResult.Cancel)
                   DoubleClickOn(0)
                   Assert.Equal(20.0F, sigDrawPictureSizeWidth(0))
                   Ui.AnswerDialog(Of RecPropertyForm)(Sub(d)
                                                           ' All values are in millimetres: size 30 × 12, a 2
                                                           ' mm line, and the top-left corner at 5, 6.
                                                           d.tboxRecWidth.Text = "30" : d.tboxRecHeight.Text = "12" : d.tboxRecLineWidth.Text = "2"
                                                           d.tboxRecLocationLeft.Text = "5" : d.tboxRecLocationTop.Text = "6"
                                                           d.btnOK.PerformClick()
                                                       End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   Assert.Equal({30.0F, 12.0F, 2.0F, 5.0F, 6.0F}, {sigDrawPictureSizeWidth(0), sigDrawPictureSizeHeight(0), sigLineWidth(0), sigPictureDrawStartPositionX(0), sigPictureDrawStartPositiony(0)})
                   ' Type 4 makes the same double-click open the ellipse dialog instead of the
                   ' rectangle one.
                   intContainType(0) = 4
                   Ui.AnswerDialog(Of EllipesPropertyForm)(Sub(d)
                                                               d.tboxEllipesWidth.Text = "40" : d.tboxEllipesLineWidth.Text = "1"
                                                               ' Turn choice 1 is applied once to the sizes and
                                                               ' position, and intTurn reads back as 0 afterwards.
                                                               d.cboxEllipesTurn.SelectedIndex = 1
                                                               d.btnOK.PerformClick()
                                                           End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   ' A quarter turn swaps the sides about the right edge: 40 × 12 at 5 becomes -12 × 40 at
                   ' 45, which the mouse release turns into 12 × 40 at 33.
                   Assert.Equal({12.0F, 40.0F, 33.0F, 1.0F, 0}, {sigDrawPictureSizeWidth(0), sigDrawPictureSizeHeight(0), sigPictureDrawStartPositionX(0), sigLineWidth(0), intTurn(0)})
               End Sub)
    End Sub

    <Fact>
    Public Sub LineDialogSetsStartEndOffsetAndWidth()
        Ui.Run(Sub()
                   Canvas({}, {10, 10, 20, 20})
                   ' Type 2 opens the line dialog. Its width and height act as the end's offset
                   ' from the start, so the width of −8 is kept as typed while the top stays at
                   ' the canvas value of 10.
                   intContainType(0) = 2
                   Ui.AnswerDialog(Of LineProfertyForm)(Sub(d)
                                                            d.tboxLineLocationLeft.Text = "12" : d.tboxLineWidth.Text = "-8" : d.tboxLineHeight.Text = "0"
                                                            d.tboxLineLineWidth.Text = "0.5"
                                                            d.btnOK.PerformClick()
                                                        End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   Assert.Equal({12.0F, 10.0F, -8.0F, 0.0F, 0.5F}, {sigPictureDrawStartPositionX(0), sigPictureDrawStartPositiony(0), sigDrawPictureSizeWidth(0), sigDrawPictureSizeHeight(0), sigLineWidth(0)})
               End Sub)
    End Sub

    <Fact>
    Public Sub PictureDialogLoadsTheChosenImageAtItsOwnProportions()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "edit-test.png")
        ' A 40 × 10 PNG with a red pixel only at its top-left corner, so a left-right mirror shows
        ' up at x 39.
        Dim image As New Bitmap(40, 10)
        image.SetPixel(0, 0, Color.Red)
        image.Save(file)
        Ui.Run(Sub()
                   Canvas({}, {10, 10, 20, 20})
                   intContainType(0) = 0
                   ' The item's 8 × 8 bitmap must be replaced by the file's 40 × 10 image.
                   bitmapActivePicture(0) = New Bitmap(8, 8)
                   Ui.AnswerDialog(Of PicturePropertyForm)(Sub(d)
                                                               ' Only the width is given. At the image's
                                                               ' proportions the height becomes 30 × 10 / 40 = 7.5
                                                               ' mm.
                                                               d.tboxPictureFile.Text = file : d.tboxPictureWidth.Text = "30"
                                                               d.cboxPictureMirror.SelectedIndex = 1
                                                               d.btnOK.PerformClick()
                                                           End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   Assert.Equal({40, 10}, {bitmapActivePicture(0).Width, bitmapActivePicture(0).Height})
                   ' Mirrored left to right by the repaint, once.
                   Assert.Equal(Color.Red.ToArgb(), bitmapActivePicture(0).GetPixel(39, 0).ToArgb())
                   Assert.Equal({30.0F, 7.5F}, {sigDrawPictureSizeWidth(0), sigDrawPictureSizeHeight(0)})
                   Assert.Equal(0, intMirror(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub TextDialogAppliesCircleText()
        Ui.Run(Sub()
                   TextCanvas()
                   Ui.AnswerDialog(Of TextPropertyForm)(Sub(d)
                                                            ' The CRLF typed in the box is stored as a single
                                                            ' LF.
                                                            d.tboxTextString.Text = "Easy" & vbCrLf & "Engrave"
                                                            ' Type choice 1 reads back as intTextType 1, with
                                                            ' intTextAngel set to 100 and a radius of 25.
                                                            d.cboxTextType.SelectedIndex = 1 : d.tboxTextR.Text = "25"
                                                            d.chkTextBold.Checked = True
                                                            d.btnOK.PerformClick()
                                                        End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   Assert.Equal("Easy" & vbLf & "Engrave", strTextString(0))
                   Assert.Equal({1, 100}, {intTextType(0), intTextAngel(0)})
                   Assert.Equal(25, sigTextR(0))
                   Assert.True(fontTextFont(0).Bold)
               End Sub)
    End Sub

    <Fact>
    Public Sub TextDialogAppliesStraightTextWithAnEmptyFirstLine()
        Ui.Run(Sub()
                   TextCanvas()
                   Ui.AnswerDialog(Of TextPropertyForm)(Sub(d)
                                                            ' The text starts with an empty line, and it must
                                                            ' survive both the LF conversion and the measuring.
                                                            d.tboxTextString.Text = vbCrLf & "Engrave"
                                                            d.btnOK.PerformClick()
                                                        End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   Assert.Equal(vbLf & "Engrave", strTextString(0))
                   ' The canvas and the engraving picture both hold the empty line above the word.
                   Dim lineHeight = NewActiveForm.pboxActive.CreateGraphics().MeasureString("好", fontTextFont(0)).Height
                   Assert.True(bitmapActivePicture(0).Height > lineHeight * 1.5)
                   ' RefreshDrawActive rebuilds the engraving picture. Its font is the canvas font
                   ' scaled by 100 / intShowAccurance, which stays at 15 when the accuracy is 100.
                   Ui.Main.RefreshDrawActive()
                   Dim engraveFont As New Font("Arial", 15 * 100 / intShowAccurance)
                   Assert.True(bitmapActivePicture(0).Height > NewActiveForm.pboxActive.CreateGraphics().MeasureString("好", engraveFont).Height * 1.5)
                   ' Line feeds alone leave no character: the text keeps a box one 好 wide on both.
                   Ui.AnswerDialog(Of TextPropertyForm)(Sub(d)
                                                            d.tboxTextString.Text = vbCrLf
                                                            d.btnOK.PerformClick()
                                                        End Sub, DialogResult.OK)
                   DoubleClickOn(0)
                   ' CInt rounds the measured float width to the whole pixels a bitmap can have.
                   Assert.Equal(CInt(NewActiveForm.pboxActive.CreateGraphics().MeasureString("好", fontTextFont(0)).Width), bitmapActivePicture(0).Width)
                   Ui.Main.RefreshDrawActive()
                   Assert.Equal(CInt(NewActiveForm.pboxActive.CreateGraphics().MeasureString("好", engraveFont).Width), bitmapActivePicture(0).Width)
               End Sub)
    End Sub
End Class
