Imports System.Drawing.Drawing2D

Partial Public Class ActiveForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws every item into bitmapWholeActivePicture and copies the result to pboxActive. It
    ''' also changes state: pending turns and mirrors are applied to the stored bitmaps, sizes and
    ''' positions, and text bitmaps are regenerated on every call. The Function has no return type
    ''' and returns no value.
    ''' </summary>
    Function RefreshActive()
        ' Every item is redrawn onto one bitmap on each call, in index order, so later items cover
        ' earlier ones. The selection marks are drawn after all items so they stay on top.
        Dim gpaintActive As Graphics = Drawing.Graphics.FromImage(bitmapWholeActivePicture)
        ' Declared once outside the item loop and reused for every Graphics opened on a character
        ' cell or on a text bitmap. Each of those is disposed once its drawing is done.
        Dim gdrawPicture As Graphics
        ' Clearing to white wipes the whole previous repaint, so every item has to be redrawn on
        ' each call, and any area no item covers shows white.
        gpaintActive.Clear(Color.White)
        Dim PenWidth As Single = 10
        ' Items are visited from index 0 to intPictureCount - 1, so a count of 0 leaves a white
        ' canvas with only the selection marks. Every per-item array read below must hold at least
        ' intPictureCount entries.
        For intFor As Integer = 0 To intPictureCount - 1
            ' Each case reads the per-item arrays at index intFor. A type value that matches no
            ' case draws nothing for that item, but the item keeps its place in the drawing order.
            Select Case intContainType(intFor)
                ' A picture keeps its bitmap between calls, so the turns and mirrors below change
                ' the stored image itself and are applied only once.
                Case ContainType.Picture
                    ' The centre is taken before the turn so the swapped box can be placed around
                    ' the same centre. Example: start (100, 50) and size 200 × 80 give centre
                    ' (200, 90), then size 80 × 200 at start (160, -10).
                    Dim sigBoxCenterPositionX As Single = sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor) / 2 '设置缩放中心点坐标(相对窗体坐标)
                    Dim sigBoxCenterPositiony As Single = sigPictureDrawStartPositiony(intFor) + sigDrawPictureSizeHeight(intFor) / 2 '设置缩放中心点坐标(相对窗体坐标)
                    Select Case intTurn(intFor)
                        ' No pending turn: the bitmap, size and position are left alone and the
                        ' picture goes straight to the mirror step.
                        Case Turn.Zero
                        Case Turn.NineZero
                            ' Rotate90FlipNone turns the pixels a quarter turn clockwise, so a 200
                            ' × 80 bitmap becomes 80 × 200 and the stored box has to be swapped to
                            ' match.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.Rotate90FlipNone)
                            ' Width and height are passed swapped, so the box takes the turned
                            ' bitmap's proportions before the position is worked out from them.
                            RefreshPictureSize(sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            ' This has to run after the size swap because it halves the new width
                            ' and height. In the worked example above it yields start (160, -10).
                            RefreshPictureLocation(sigBoxCenterPositionX - sigDrawPictureSizeWidth(intFor) / 2, sigBoxCenterPositiony - sigDrawPictureSizeHeight(intFor) / 2, intFor)
                            ' RotateFlip changes the stored bitmap itself, so the pending turn is
                            ' cleared once applied. If it stayed set, the same picture would turn
                            ' again on every repaint.
                            intTurn(intFor) = Turn.Zero
                        Case Turn.OneEightZero
                            ' A half turn keeps the bitmap's width and height, so only the pixels
                            ' change and the box needs no resize or move.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.Rotate180FlipNone)
                            ' Cleared for the same reason as the quarter turn: the stored bitmap
                            ' already carries the half turn.
                            intTurn(intFor) = Turn.Zero
                        Case Turn.TwoSevenZero
                            ' Rotate270FlipNone turns the pixels three quarters clockwise. The box
                            ' is then resized and recentred exactly as in the 90-degree case.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.Rotate270FlipNone)
                            RefreshPictureSize(sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            ' This uses the same centre-keeping placement as the 90-degree case,
                            ' based on the centre taken before the turn.
                            RefreshPictureLocation(sigBoxCenterPositionX - sigDrawPictureSizeWidth(intFor) / 2, sigBoxCenterPositiony - sigDrawPictureSizeHeight(intFor) / 2, intFor)
                            intTurn(intFor) = Turn.Zero
                    End Select

                    ' The mirror runs after the turn, so a picture with both pending is turned
                    ' first and then flipped in its new orientation. A mirror never changes the
                    ' box, so size and position stay as they are.
                    Select Case intMirror(intFor)
                        Case Mirror.Vertical
                            ' RotateNoneFlipX reverses the pixel columns, which mirrors the
                            ' picture left to right.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.RotateNoneFlipX)
                            ' The flip is also applied to the stored bitmap in place, so the
                            ' pending mirror is cleared for the same reason as the turn.
                            intMirror(intFor) = Mirror.None
                        Case Mirror.Horizental
                            ' RotateNoneFlipY reverses the pixel rows, which mirrors the picture
                            ' top to bottom.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.RotateNoneFlipY)
                            ' Cleared because the flip is now part of the stored bitmap.
                            intMirror(intFor) = Mirror.None
                    End Select
                    ' DrawImage with a destination rectangle stretches the bitmap to fill it, so
                    ' the picture shows at the stored box size whatever the bitmap's own pixel
                    ' size is.
                    gpaintActive.DrawImage(bitmapActivePicture(intFor), New Rectangle(pointPictureStartPosition(intFor), sizePictureSize(intFor)))

                ' A text bitmap is rebuilt from the string and font on every call, which is why
                ' its turn and mirror are applied again below each time.
                Case ContainType.Text
                    ' Only the straight and circular text types build a new bitmap. Any other type
                    ' value skips both builders and reaches the turn, mirror and draw steps below
                    ' with the bitmap it already had.
                    If (intTextType(intFor) = TextType.Multiline) Then
                        ' Only LF breaks a line. strLineCharacter gets one entry per line, one
                        ' more than the number of LFs. Any CR stays inside its line and gets its
                        ' own bitmap like any other character.
                        Dim intLineCount As Integer = (strTextString(intFor).Split(Chr(10)).Length - 1)
                        ' A VB array declared with upper bound intLineCount has intLineCount + 1
                        ' slots, all Nothing at first. Appending with + treats Nothing as an empty
                        ' string, so a line's first character simply starts its string.
                        Dim strLineCharacter(intLineCount) As String   '定义行字节数组
                        ' An upper bound of -1 gives an empty outer array. It stays empty when the
                        ' text holds no character other than LF, which the single-cell fallback
                        ' below tests for.
                        Dim bitmapLineTotalCharacter(-1)() As Bitmap
                        ' Incremented at each LF as it is met, so after the loop it is the index
                        ' of the last line and equals intLineCount.
                        Dim intFillLineCount As Integer = 0 '实际总行数
                        ' Reset at each LF, so at any moment it is the next free cell slot of the
                        ' current line.
                        Dim intFillTotalCount As Integer = 0    '行的总字符数
                        Dim intMaxLineCount As Integer = 0
                        ' Both start at zero for each item. They are summed from the character
                        ' cells below and then scaled into the size of the final text bitmap.
                        Dim intTotalHeight As Integer = 0
                        Dim intTotalWidth As Integer = 0
                        Dim intRealLine As Integer = 0
                        ' intFillLineCount is the index of the current line and intFillTotalCount
                        ' the number of characters already placed in it.
                        For intWhile As Integer = 0 To strTextString(intFor).Length - 1
                            ' Every character except LF, including spaces and CR, gets a cell and
                            ' is appended to the current line's string.
                            If strTextString(intFor)(intWhile) <> vbLf Then
                                ' The jagged array grows one character at a time. The outer index
                                ' is the line and the inner index the character within that line.
                                ReDim Preserve bitmapLineTotalCharacter(intFillLineCount)
                                ' ReDim Preserve on a Nothing inner array creates it with one
                                ' slot. On an existing inner array it adds one slot and keeps the
                                ' cells already drawn for this line.
                                ReDim Preserve bitmapLineTotalCharacter(intFillLineCount)(intFillTotalCount)
                                bitmapLineTotalCharacter(intFillLineCount)(intFillTotalCount) = New Bitmap(10, 10)
                                ' strLineCharacter holds the same characters as the cell row, so
                                ' the width comparisons below can measure a line from its string
                                ' alone.
                                strLineCharacter(intFillLineCount) = strLineCharacter(intFillLineCount) + strTextString(intFor)(intWhile)
                                gdrawPicture = Graphics.FromImage(bitmapLineTotalCharacter(intFillLineCount)(intFillTotalCount))
                                gdrawPicture.Dispose()
                                bitmapLineTotalCharacter(intFillLineCount)(intFillTotalCount).Dispose()
                                ' Each character gets its own bitmap, sized by MeasureString for
                                ' that single character and rounded to whole pixels, so characters
                                ' can be spaced and stretched one by one.
                                bitmapLineTotalCharacter(intFillLineCount)(intFillTotalCount) = New Bitmap(CInt(gpaintActive.MeasureString(strTextString(intFor)(intWhile), fontTextFont(intFor)).Width), CInt(gpaintActive.MeasureString(strTextString(intFor)(intWhile), fontTextFont(intFor)).Height))
                                ' This Graphics draws only the one glyph and is disposed right
                                ' after, before the next character is read.
                                gdrawPicture = Graphics.FromImage(bitmapLineTotalCharacter(intFillLineCount)(intFillTotalCount))
                                ' Normal text is black on the transparent background a new Bitmap
                                ' starts with. With bolTextOpposite each character is white on a
                                ' black cell, so inverted text forms a solid black band.
                                If bolTextOpposite(intFor) = False Then
                                    ' The glyph is drawn in black on a cell that stays
                                    ' transparent, so whatever lies beneath shows between the
                                    ' strokes once the cell is placed on the text bitmap.
                                    gdrawPicture.DrawString(strTextString(intFor)(intWhile), fontTextFont(intFor), Brushes.Black, New Point(0, 0))
                                Else
                                    ' The cell is cleared to black before the glyph is drawn, so
                                    ' the whole cell is filled, not only the glyph.
                                    gdrawPicture.Clear(Color.Black)
                                    ' White glyph on the black cell.
                                    gdrawPicture.DrawString(strTextString(intFor)(intWhile), fontTextFont(intFor), Brushes.White, New Point(0, 0))
                                End If
                                gdrawPicture.Dispose()
                                ' The count advances only after drawing, so it stays equal to the
                                ' number of cells in the current line.
                                intFillTotalCount += 1
                            Else
                                ' An LF opens the next line. After this increment,
                                ' intFillLineCount - 1 is the line just closed, and that is the
                                ' line measured below.
                                intFillLineCount += 1
                                ' A line with no characters never becomes the widest line.
                                ' intFillTotalCount is still reset below so the next line counts
                                ' from zero.
                                If intFillTotalCount > 0 Then
                                    If intRealLine = 0 Then
                                        Dim intFirLineWidth As Integer = 0
                                        Dim intSecLineWidth As Integer = 0
                                        ' Widths are summed per character with MeasureString and
                                        ' rounded to Integer at every step, so lines are compared
                                        ' on rounded totals. Only a strictly wider line replaces
                                        ' the current one, so among equally wide lines the
                                        ' earliest wins.
                                        For intWhile2 As Integer = 0 To strLineCharacter(intFillLineCount - 1).Length - 1
                                            ' Each character's Single width is rounded as it is
                                            ' added to the Integer sum.
                                            intFirLineWidth = intFirLineWidth + gpaintActive.MeasureString(strLineCharacter(intFillLineCount - 1)(intWhile2), fontTextFont(intFor)).Width
                                        Next
                                        For intWhile2 As Integer = 0 To Len(strLineCharacter(intRealLine)) - 1
                                            intSecLineWidth = intSecLineWidth + gpaintActive.MeasureString(strLineCharacter(intRealLine)(intWhile2), fontTextFont(intFor)).Width
                                        Next
                                        ' The test is strictly greater, so on a tie the earlier
                                        ' line keeps the lead.
                                        If intFirLineWidth > intSecLineWidth Then
                                            intMaxLineCount = intFillTotalCount
                                            intRealLine = intFillLineCount
                                        End If
                                    Else
                                        ' In this branch intRealLine is the index plus one, so
                                        ' intRealLine - 1 below reads the current widest line.
                                        Dim intCurrentFirLineWidth As Integer = 0
                                        Dim intCurrentSecLineWidth As Integer = 0
                                        For intWhile2 As Integer = 0 To strLineCharacter(intFillLineCount - 1).Length - 1
                                            ' The closed line is summed the same way as in the
                                            ' branch above, rounding at every character.
                                            intCurrentFirLineWidth = intCurrentFirLineWidth + gpaintActive.MeasureString(strLineCharacter(intFillLineCount - 1)(intWhile2), fontTextFont(intFor)).Width
                                        Next
                                        ' The leader always had characters when it was chosen, so
                                        ' its string is never Nothing here and .Length is read
                                        ' directly.
                                        For intWhile2 As Integer = 0 To strLineCharacter(intRealLine - 1).Length - 1
                                            intCurrentSecLineWidth = intCurrentSecLineWidth + gpaintActive.MeasureString(strLineCharacter(intRealLine - 1)(intWhile2), fontTextFont(intFor)).Width
                                        Next
                                        ' Ties keep the current leader here too.
                                        If intCurrentFirLineWidth > intCurrentSecLineWidth Then
                                            intMaxLineCount = intFillTotalCount
                                            ' Stored again as index plus one, the same encoding as
                                            ' in the branch above.
                                            intRealLine = intFillLineCount
                                        End If
                                    End If

                                End If
                                ' Reset at every LF, whether the line was empty or not, so the
                                ' next line's cells start at slot 0.
                                intFillTotalCount = 0
                            End If
                        Next

                        ' The last line has no closing LF, so the loop never compared it. It is
                        ' compared here against the widest line, reading that line through
                        ' whichever encoding intRealLine is in.
                        If intRealLine > 0 Then
                            ' intFillTotalCount now counts the cells of the last line. A value of
                            ' 0 means the text ends with LF or the last line is empty, so there is
                            ' nothing to compare.
                            If intFillTotalCount > 0 Then
                                Dim intFirLineWidth As Integer = 0
                                Dim intSecLineWidth As Integer = 0
                                ' The last line sits at intFillLineCount itself, not minus one,
                                ' because no LF followed it.
                                For intWhile2 As Integer = 0 To strLineCharacter(intFillLineCount).Length - 1
                                    intFirLineWidth = intFirLineWidth + gpaintActive.MeasureString(strLineCharacter(intFillLineCount)(intWhile2), fontTextFont(intFor)).Width
                                Next
                                ' intRealLine is in the index-plus-one encoding in this branch, so
                                ' subtracting one reads the leader.
                                For intWhile2 As Integer = 0 To strLineCharacter(intRealLine - 1).Length - 1
                                    intSecLineWidth = intSecLineWidth + gpaintActive.MeasureString(strLineCharacter(intRealLine - 1)(intWhile2), fontTextFont(intFor)).Width
                                Next
                                ' Only a strictly wider last line takes the lead, so ties keep the
                                ' earlier line.
                                If intFirLineWidth > intSecLineWidth Then
                                    intMaxLineCount = intFillTotalCount
                                    ' Stored as intFillLineCount + 1 to stay in the positive
                                    ' encoding, so the subtraction below turns it into the plain
                                    ' index of the last line.
                                    intRealLine = intFillLineCount + 1
                                End If
                            End If
                            intRealLine = intRealLine - 1
                        ElseIf intRealLine = 0 Then
                            If intFillTotalCount > 0 Then
                                Dim intFirLineWidth As Integer = 0
                                Dim intSecLineWidth As Integer = 0
                                For intWhile2 As Integer = 0 To strLineCharacter(intFillLineCount).Length - 1
                                    ' The last line is read at intFillLineCount, which still holds
                                    ' its index.
                                    intFirLineWidth = intFirLineWidth + gpaintActive.MeasureString(strLineCharacter(intFillLineCount)(intWhile2), fontTextFont(intFor)).Width
                                Next
                                For intWhile2 As Integer = 0 To Len(strLineCharacter(intRealLine)) - 1
                                    intSecLineWidth = intSecLineWidth + gpaintActive.MeasureString(strLineCharacter(intRealLine)(intWhile2), fontTextFont(intFor)).Width
                                Next
                                If intFirLineWidth > intSecLineWidth Then
                                    intMaxLineCount = intFillTotalCount
                                    ' Stored as the plain index at once, because this branch does
                                    ' no subtraction afterwards.
                                    intRealLine = intFillLineCount
                                End If
                            End If
                        End If

                        ' The rest of the straight-text code uses the measured height of 好 as the
                        ' reference line height: for empty lines, for line spacing and for the
                        ' underline and strike positions.
                        Dim intSingleCharacterWidth As Integer = gpaintActive.MeasureString("好", fontTextFont(intFor)).Width
                        ' MeasureString returns a Single. Assigning it to an Integer rounds it, so
                        ' every position derived below uses the rounded 好 size.
                        Dim intSingleCharacterHeight As Integer = gpaintActive.MeasureString("好", fontTextFont(intFor)).Height
                        If gdrawPicture IsNot Nothing Then gdrawPicture.Dispose()
                        ' A text with no character at all has no glyph row. It gets one blank cell
                        ' of the 好 size, so it keeps a box of one 好 by its lines.
                        If bitmapLineTotalCharacter.Length = 0 Then bitmapLineTotalCharacter = {New Bitmap() {New Bitmap(intSingleCharacterWidth, intSingleCharacterHeight)}}

                        ' This sums the cells of the widest line only. intRealLine is now a plain
                        ' index, and after the fallback above it points at a row that has cells.
                        For intFor1 = 0 To bitmapLineTotalCharacter(intRealLine).Length - 1
                            ' The first cell adds no gap. Every later cell adds the gap owed to
                            ' the cell before it.
                            If intFor1 <> 0 Then
                                ' A gap of intWordDis percent of each preceding character's width
                                ' is added, with no gap after the last character. Example: three
                                ' 20-px characters and intWordDis 50 give 20 + 30 + 30 = 80.
                                intTotalWidth = bitmapLineTotalCharacter(intRealLine)(intFor1).Width + intTotalWidth + bitmapLineTotalCharacter(intRealLine)(intFor1 - 1).Width * intWordDis(intFor) / 100
                            Else
                                ' The first cell adds only its own width.
                                intTotalWidth = bitmapLineTotalCharacter(intRealLine)(intFor1).Width + intTotalWidth
                            End If
                        Next
                        ' The bitmap width comes from the widest line alone, e.g. 80 × 1.5 = 120
                        ' with sigTextWidthPro 1.5. The other lines are placed inside it according
                        ' to intTextHorizentalType.
                        intTotalWidth = intTotalWidth * sigTextWidthPro(intFor)

                        ' Every line is visited, empty ones included, since each of them takes
                        ' vertical space.
                        For intFor1 = 0 To intFillLineCount
                            ' Slots in bitmapLineTotalCharacter are only created when a line gets
                            ' its first character, so an empty line has no bitmaps to read. VB
                            ' compares a Nothing string as equal to "", so a line that never got a
                            ' character also takes this Else branch and uses the 好 height.
                            If strLineCharacter(intFor1) <> "" Then
                                ' A line's height is the height of its first cell, which
                                ' MeasureString sized for one character of the item's font.
                                intTotalHeight = bitmapLineTotalCharacter(intFor1)(0).Height + intTotalHeight
                            Else
                                intTotalHeight = intSingleCharacterHeight + intTotalHeight
                            End If
                        Next
                        ' There are intFillLineCount + 1 lines and intFillLineCount gaps. Each gap
                        ' is intTextDis percent of the 好 height, not of the line's own height.
                        ' Example: three 24-px lines, intTextDis 25 and a 好 height of 24 give (72
                        ' + 2 × 0.25 × 24) × 1 = 84 with sigTextHeightPro 1.
                        intTotalHeight = (intTotalHeight + intFillLineCount * intTextDis(intFor) / 100 * intSingleCharacterHeight) * sigTextHeightPro(intFor)

                        ' The four pens are made once per text item, shared by every line and
                        ' alignment case, and disposed together after the Select.
                        Dim penUnderlineBlack As New Pen(Brushes.Black, intSingleCharacterHeight / 23)
                        Dim penStrikeBlack As New Pen(Brushes.Black, intSingleCharacterHeight / 25)
                        Dim penUnderlineWhite As New Pen(Brushes.White, intSingleCharacterHeight / 23)
                        Dim penStrikeWhite As New Pen(Brushes.White, intSingleCharacterHeight / 25)
                        ' This Graphics is opened on the current bitmap so the Dispose after the
                        ' Select has an object even when no alignment case matches. Each matching
                        ' case disposes it and opens a new one on its fresh bitmap.
                        gdrawPicture = Graphics.FromImage(bitmapActivePicture(intFor))
                        ' Case 0 starts every line at the left edge, case 1 ends it at the right
                        ' edge and case 2 centres it. Any other value leaves bitmapActivePicture
                        ' and the stored size as they were.
                        Select Case intTextHorizentalType(intFor)
                            ' Left alignment: every line starts at x = 0 and is laid out cell by
                            ' cell.
                            Case TextHorizentalType.Left
                                gdrawPicture.Dispose()
                                ' The old text bitmap is replaced by a new one of the computed
                                ' size, so drawing starts from a fully transparent canvas.
                                bitmapActivePicture(intFor) = New Bitmap(intTotalWidth, intTotalHeight)
                                ' A new Graphics is opened on the new bitmap. The previous one was
                                ' disposed just before.
                                gdrawPicture = Graphics.FromImage(bitmapActivePicture(intFor))
                                ' Inverted text starts from a black canvas, so the gaps between
                                ' characters and between lines are black as well, not only the
                                ' cells.
                                If bolTextOpposite(intFor) = True Then
                                    gdrawPicture.Clear(Color.Black)
                                End If
                                ' Both positions are Integer, so every advance and every line step
                                ' is rounded as it is stored.
                                Dim intLastWidthLocation As Integer = 0
                                ' This is the top of the current line. It moves down after each
                                ' line, whether the line is empty or not.
                                Dim intLastHeightLocation As Integer = 0
                                ' RefreshPictureSize takes the same units as
                                ' sigDrawPictureSizeWidth and Height (compare the picture turn
                                ' above), while intTotalWidth and intTotalHeight are canvas
                                ' pixels, hence the conversion.
                                RefreshPictureSize(ShowDistanceToDrawDistance(intTotalWidth), ShowDistanceToDrawDistance(intTotalHeight), intFor)
                                ' Lines are walked in order. Cells are placed left to right, and
                                ' each line then moves the top down by one line height plus the
                                ' gap.
                                For intFor1 = 0 To intFillLineCount
                                    ' The string is tested rather than the cell row, because an
                                    ' empty line has no row to index.
                                    If strLineCharacter(intFor1) <> "" Then
                                        ' Cells are drawn in the order they were read, one per
                                        ' character of the line.
                                        For intFor2 = 0 To bitmapLineTotalCharacter(intFor1).Length - 1
                                            ' The x before the advance is kept so this character's
                                            ' decoration can run from here to the next start.
                                            Dim intBeforePictureLocationX As Integer = intLastWidthLocation   '画图之前的左上坐标点(X轴)
                                            ' DrawImage with a target width and height stretches
                                            ' each cell by sigTextWidthPro and sigTextHeightPro.
                                            ' This is how the ratios reach the glyphs.
                                            gdrawPicture.DrawImage(bitmapLineTotalCharacter(intFor1)(intFor2), CSng(intLastWidthLocation), CSng(intLastHeightLocation), bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor), bitmapLineTotalCharacter(intFor1)(intFor2).Height * sigTextHeightPro(intFor))
                                            ' The advance includes the gap after this character,
                                            ' so the decoration drawn for it spans that gap and
                                            ' neighbouring decorations join into one line.
                                            ' Example: a 20-px character with ratio 1 and
                                            ' intWordDis 50 moves x by 30. Positions are Integer,
                                            ' so every advance is rounded.
                                            intLastWidthLocation = bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor) + intLastWidthLocation + (intWordDis(intFor) / 100) * bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor)
                                            ' A style value that matches none of the three cases
                                            ' draws no decoration, but the glyphs are drawn either
                                            ' way.
                                            Select Case intFontStyle(intFor)
                                                Case enumFontStyle.Underline
                                                    ' Black underline on normal text.
                                                    If bolTextOpposite(intFor) = False Then
                                                        ' The underline sits 4/5 of the 好 height below the
                                                        ' line top with a pen 1/23 of that height. The
                                                        ' strike line, in case 3 alone and with the
                                                        ' underline in case 2, sits at half height with a
                                                        ' pen of 1/25. With a 46-px height the underline is
                                                        ' at +37 with a 2-px pen and the strike at +23 with
                                                        ' a 1.84-px pen. The offsets are scaled by
                                                        ' sigTextHeightPro, as the glyphs are. White is used on inverted text
                                                        ' so the line shows on the black cells.
                                                        gdrawPicture.DrawLine(penUnderlineBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    Else
                                                        ' The same underline, but in white for text on the
                                                        ' black inverted background.
                                                        gdrawPicture.DrawLine(penUnderlineWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    End If
                                                ' Both lines are drawn for this style: the strike at
                                                ' half the 好 height and the underline at four fifths
                                                ' of it.
                                                Case enumFontStyle.StrikeoutAndUnderLine
                                                    ' Strike line first, then the underline, both in
                                                    ' black on normal text.
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penStrikeBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                        gdrawPicture.DrawLine(penUnderlineBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    Else
                                                        ' The white pair is used for inverted text.
                                                        gdrawPicture.DrawLine(penStrikeWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                        gdrawPicture.DrawLine(penUnderlineWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    End If
                                                ' This style draws the strike line alone, at half
                                                ' the 好 height.
                                                Case enumFontStyle.Strikeout
                                                    ' Black strike line on normal text.
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penStrikeBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                    Else
                                                        ' White strike line on the black inverted
                                                        ' background.
                                                        gdrawPicture.DrawLine(penStrikeWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                    End If
                                            End Select
                                        Next
                                        ' The next line top adds this line's height, taken from
                                        ' its first character bitmap, plus a gap of intTextDis
                                        ' percent of the 好 height, both scaled by
                                        ' sigTextHeightPro. This is the same rule that sized
                                        ' intTotalHeight.
                                        intLastHeightLocation = intLastHeightLocation + bitmapLineTotalCharacter(intFor1)(0).Height * sigTextHeightPro(intFor) + (intTextDis(intFor) / 100) * intSingleCharacterHeight * sigTextHeightPro(intFor)
                                        ' The next line starts again at the left edge.
                                        intLastWidthLocation = 0
                                    Else
                                        ' An empty line takes the 好 height, matching the height
                                        ' sum above.
                                        intLastHeightLocation = intLastHeightLocation + intSingleCharacterHeight * sigTextHeightPro(intFor) + (intTextDis(intFor) / 100) * intSingleCharacterHeight * sigTextHeightPro(intFor)
                                        ' Reset here as well, even though no cell was drawn on the
                                        ' empty line.
                                        intLastWidthLocation = 0
                                    End If
                                Next
                            ' Right alignment: each line is measured first and then shifted so
                            ' that it ends at the right edge.
                            Case TextHorizentalType.Right
                                gdrawPicture.Dispose()
                                ' The fresh bitmap and the inversion are handled the same way as
                                ' in the left case.
                                bitmapActivePicture(intFor) = New Bitmap(intTotalWidth, intTotalHeight)
                                gdrawPicture = Graphics.FromImage(bitmapActivePicture(intFor))
                                If bolTextOpposite(intFor) = True Then
                                    gdrawPicture.Clear(Color.Black)
                                End If
                                Dim intLastWidthLocation As Integer = 0
                                ' Top of the current line, stepping down the same way as in the
                                ' left case.
                                Dim intLastHeightLocation As Integer = 0
                                ' Collects the scaled width of the current line and is cleared
                                ' before the next line.
                                Dim intChangeLine As Integer = 0
                                ' The box size is refreshed from the canvas size before any
                                ' drawing, as in the left case.
                                RefreshPictureSize(ShowDistanceToDrawDistance(intTotalWidth), ShowDistanceToDrawDistance(intTotalHeight), intFor)
                                ' Every line is visited. Each non-empty line gets a measuring pass
                                ' and then a drawing pass.
                                For intFor1 = 0 To intFillLineCount
                                    ' Empty lines skip both passes and only add height.
                                    If strLineCharacter(intFor1) <> "" Then
                                        ' Measuring pass over the line's cells.
                                        For intFor2 = 0 To bitmapLineTotalCharacter(intFor1).Length - 1
                                            ' The first cell adds only its scaled width. Later
                                            ' cells also add the gap after the cell before them.
                                            If intFor2 = 0 Then
                                                ' This is the full scaled line width, with gaps
                                                ' between characters but none after the last. For
                                                ' the widest line it matches intTotalWidth up to
                                                ' rounding, so that line starts near x = 0.
                                                intChangeLine = intChangeLine + bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor)
                                            Else
                                                ' The gap uses the previous cell's width scaled by
                                                ' sigTextWidthPro, the same rule that produced
                                                ' intTotalWidth, so both sums treat a line alike.
                                                intChangeLine = intChangeLine + bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor) + (bitmapLineTotalCharacter(intFor1)(intFor2 - 1).Width * intWordDis(intFor) / 100) * sigTextWidthPro(intFor)
                                            End If
                                        Next
                                        ' Narrower lines are shifted right by the unused width, so
                                        ' all lines end at the right edge.
                                        intLastWidthLocation = intTotalWidth - intChangeLine
                                        ' Drawing pass: cells are placed and decorated as in the
                                        ' left case, starting from the shifted x.
                                        For intFor2 = 0 To bitmapLineTotalCharacter(intFor1).Length - 1
                                            Dim intBeforePictureLocationX As Integer = intLastWidthLocation   '画图之前的坐标点(X轴)
                                            gdrawPicture.DrawImage(bitmapLineTotalCharacter(intFor1)(intFor2), CSng(intLastWidthLocation), CSng(intLastHeightLocation), bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor), bitmapLineTotalCharacter(intFor1)(intFor2).Height * sigTextHeightPro(intFor))
                                            ' The advance includes the gap after this cell, as in
                                            ' the left case, so a decoration reaches to where the
                                            ' next cell would start.
                                            intLastWidthLocation = bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor) + intLastWidthLocation + (intWordDis(intFor) / 100) * bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor)
                                            ' Decorations here use the same positions and pens as
                                            ' in the left case.
                                            Select Case intFontStyle(intFor)
                                                Case enumFontStyle.Underline
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penUnderlineBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    Else
                                                        gdrawPicture.DrawLine(penUnderlineWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.StrikeoutAndUnderLine
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penStrikeBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                        gdrawPicture.DrawLine(penUnderlineBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    Else
                                                        gdrawPicture.DrawLine(penStrikeWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                        gdrawPicture.DrawLine(penUnderlineWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.Strikeout
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penStrikeBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                    Else
                                                        gdrawPicture.DrawLine(penStrikeWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                    End If
                                            End Select
                                        Next
                                        ' The top moves down by this line's cell height plus the
                                        ' intTextDis gap, both scaled, matching the height sum.
                                        intLastHeightLocation = intLastHeightLocation + bitmapLineTotalCharacter(intFor1)(0).Height * sigTextHeightPro(intFor) + (intTextDis(intFor) / 100) * intSingleCharacterHeight * sigTextHeightPro(intFor)
                                        ' x is cleared here, although each non-empty line also
                                        ' sets its own start.
                                        intLastWidthLocation = 0
                                        ' intChangeLine holds one line's width and must start from
                                        ' zero for each line, or the next line would be shifted by
                                        ' this one's width as well.
                                        intChangeLine = 0
                                    Else
                                        ' An empty line only moves the top down by the 好 height
                                        ' plus the gap. x needs no reset because the next
                                        ' non-empty line sets it from intTotalWidth -
                                        ' intChangeLine.
                                        intLastHeightLocation = intLastHeightLocation + intSingleCharacterHeight * sigTextHeightPro(intFor) + (intTextDis(intFor) / 100) * intSingleCharacterHeight * sigTextHeightPro(intFor)
                                    End If
                                Next
                            ' Centred alignment: each line is measured and then starts halfway
                            ' into the spare width.
                            Case TextHorizentalType.Middle
                                gdrawPicture.Dispose()
                                ' A fresh bitmap of the computed size is made, black first for
                                ' inverted text, as in the other cases.
                                bitmapActivePicture(intFor) = New Bitmap(intTotalWidth, intTotalHeight)
                                gdrawPicture = Graphics.FromImage(bitmapActivePicture(intFor))
                                If bolTextOpposite(intFor) = True Then
                                    gdrawPicture.Clear(Color.Black)
                                End If
                                ' Holds one line's scaled width, measured the same way as
                                ' intChangeLine in the right case.
                                Dim intLineWidth As Integer = 0
                                Dim intLastWidthLocation As Integer = 0
                                ' Top of the current line, advanced after each line as in the
                                ' other alignments.
                                Dim intLastHeightLocation As Integer = 0
                                ' The box size is refreshed from the canvas size before any
                                ' drawing, as in the other cases.
                                RefreshPictureSize(ShowDistanceToDrawDistance(intTotalWidth), ShowDistanceToDrawDistance(intTotalHeight), intFor)
                                ' Every line, empty or not, is visited in order.
                                For intFor1 = 0 To intFillLineCount
                                    ' Only non-empty lines are measured and drawn. Empty ones just
                                    ' add height.
                                    If strLineCharacter(intFor1) <> "" Then
                                        ' Measuring pass over the line's cells.
                                        For intFor2 = 0 To bitmapLineTotalCharacter(intFor1).Length - 1
                                            If intFor2 = 0 Then
                                                ' The first cell adds only its scaled width.
                                                intLineWidth = intLineWidth + bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor)
                                            Else
                                                ' Later cells add the gap after the previous cell,
                                                ' scaled, as in the right case.
                                                intLineWidth = intLineWidth + bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor) + (bitmapLineTotalCharacter(intFor1)(intFor2 - 1).Width * intWordDis(intFor) / 100) * sigTextWidthPro(intFor)
                                            End If
                                        Next
                                        ' Half the spare width goes on each side. For a 120-px box
                                        ' and a 90-px line the line starts at 15.
                                        intLastWidthLocation = intTotalWidth / 2 - intLineWidth / 2
                                        ' Drawing pass from the centred start, with the same cell
                                        ' placement and decorations as in the other cases.
                                        For intFor2 = 0 To bitmapLineTotalCharacter(intFor1).Length - 1
                                            Dim intBeforePictureLocationX As Integer = intLastWidthLocation   '画图之前的坐标点(X轴)
                                            gdrawPicture.DrawImage(bitmapLineTotalCharacter(intFor1)(intFor2), CSng(intLastWidthLocation), CSng(intLastHeightLocation), bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor), bitmapLineTotalCharacter(intFor1)(intFor2).Height * sigTextHeightPro(intFor))
                                            ' The advance includes the trailing gap, so each
                                            ' decoration spans up to the next cell's start.
                                            intLastWidthLocation = bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor) + intLastWidthLocation + (intWordDis(intFor) / 100) * bitmapLineTotalCharacter(intFor1)(intFor2).Width * sigTextWidthPro(intFor)
                                            ' Same decoration choice as in the other alignments.
                                            Select Case intFontStyle(intFor)
                                                Case enumFontStyle.Underline
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penUnderlineBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    Else
                                                        gdrawPicture.DrawLine(penUnderlineWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.StrikeoutAndUnderLine
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penStrikeBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                        gdrawPicture.DrawLine(penUnderlineBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    Else
                                                        gdrawPicture.DrawLine(penStrikeWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                        gdrawPicture.DrawLine(penUnderlineWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.Strikeout
                                                    If bolTextOpposite(intFor) = False Then
                                                        gdrawPicture.DrawLine(penStrikeBlack, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                    Else
                                                        gdrawPicture.DrawLine(penStrikeWhite, intBeforePictureLocationX, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2), intLastWidthLocation, intLastHeightLocation + CInt(intSingleCharacterHeight * sigTextHeightPro(intFor) / 2))
                                                    End If
                                            End Select
                                        Next
                                        ' Line step: the cell height plus the gap, both scaled,
                                        ' the same as in the other alignments.
                                        intLastHeightLocation = intLastHeightLocation + bitmapLineTotalCharacter(intFor1)(0).Height * sigTextHeightPro(intFor) + (intTextDis(intFor) / 100) * intSingleCharacterHeight * sigTextHeightPro(intFor)
                                        ' The next line's start is recomputed from its own width,
                                        ' so this reset has no effect on placement.
                                        intLastWidthLocation = 0
                                        ' intLineWidth holds one line's width and is cleared so
                                        ' the next line is measured on its own.
                                        intLineWidth = 0
                                    Else
                                        ' Empty lines add the 好 height and the gap, which keeps
                                        ' the drawn layout in step with intTotalHeight.
                                        intLastHeightLocation = intLastHeightLocation + intSingleCharacterHeight * sigTextHeightPro(intFor) + (intTextDis(intFor) / 100) * intSingleCharacterHeight * sigTextHeightPro(intFor)
                                    End If
                                Next
                        End Select
                        ' Releases the Graphics opened on the text bitmap, whichever case ran.
                        gdrawPicture.Dispose()
                        ' The pens are released only after every line has been decorated.
                        penUnderlineBlack.Dispose()
                        penStrikeBlack.Dispose()
                        penUnderlineWhite.Dispose()
                        penStrikeWhite.Dispose()
                        ' The character cells are needed only while the text bitmap is being
                        ' assembled, so they are handed to DisposeCharacterBitmaps once all
                        ' drawing is done.
                        DisposeCharacterBitmaps(bitmapLineTotalCharacter)
                    ElseIf intTextType(intFor) = TextType.Circle Then
                        ' Circular text is built by TextOnPath along a circle of radius sigTextR.
                        ' It is always black. bolTextOpposite, intFontStyle, intWordDis and the
                        ' width and height ratios are not applied here.
                        Dim objPath As TextOnPath
                        ' A new TextOnPath is made on every repaint, so none of its settings carry
                        ' over between calls.
                        objPath = New TextOnPath()

                        Dim GP As System.Drawing.Drawing2D.GraphicsPath
                        ' The fresh GraphicsPath receives only the circle added below.
                        GP = New GraphicsPath()

                        ' Uses the same per-item font as straight text, so the size of the
                        ' circular glyphs follows fontTextFont.
                        objPath.FontTOP = fontTextFont(intFor)
                        ' Both this colour and the one below are fixed to black, so circular text
                        ' has no inverted form.
                        objPath.FillColorTOP = Color.Black
                        objPath.ColorTOP = Color.Black

                        ' The whole string, LFs included, is assigned as it is. This branch does
                        ' no line splitting.
                        objPath.TextTOP = strTextString(intFor)
                        objPath.ShowPath = True

                        ' The per-item direction, start angle and spacing values are passed
                        ' through as stored. Nothing in this method checks their range.
                        objPath.PathDirectionTOP = intTextTurnDir(intFor)

                        objPath.PathAlignTOP = intTextStartAngel(intFor)
                        objPath.LetterSpacePercentage = intTextAngel(intFor)

                        ' The placement is fixed to OverPath for every circular text item.
                        objPath.TextPathPosition = TextPosition.OverPath
                        ' The ellipse size is overwritten with the diameter on every repaint, so
                        ' the path is always a circle whatever was stored before.
                        sigTextEllipesWidth(intFor) = sigTextR(intFor) * 2
                        ' Width and height are set from the same radius. Both are converted with
                        ' DrawDistanceToShowDistance before they become the ellipse size in canvas
                        ' pixels.
                        sigTextEllipesHeight(intFor) = sigTextR(intFor) * 2


                        ' 创建一个正圆路径
                        GP.AddEllipse(gpaintActive.MeasureString("好", fontTextFont(intFor)).Height, gpaintActive.MeasureString("好", fontTextFont(intFor)).Height, DrawDistanceToShowDistance(sigTextEllipesWidth(intFor)), DrawDistanceToShowDistance(sigTextEllipesHeight(intFor)))

                        ' The circle starts one 好 height from the origin on both axes, which
                        ' leaves a one-character margin above and to the left of it in the
                        ' generated bitmap.
                        objPath.PathDataTOP = GP.PathData

                        '生成图像
                        bitmapActivePicture(intFor) = objPath.TextOnPathBitmap
                        ' The stored size follows the generated bitmap, so it changes whenever the
                        ' font, text or radius changes.
                        RefreshPictureSize(ShowDistanceToDrawDistance(bitmapActivePicture(intFor).Width), ShowDistanceToDrawDistance(bitmapActivePicture(intFor).Height), intFor)
                    End If
                    Dim sigBoxCenterPositionX As Single = sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor) / 2 '设置缩放中心点坐标(相对窗体坐标)
                    Dim sigBoxCenterPositiony As Single = sigPictureDrawStartPositiony(intFor) + sigDrawPictureSizeHeight(intFor) / 2 '设置缩放中心点坐标(相对窗体坐标)
                    ' The text bitmap was rebuilt from scratch above, so the pending turn and
                    ' mirror are applied again on every repaint and intTurn and intMirror are
                    ' kept, unlike the picture case. A 90 or 270 turn swaps the width and height
                    ' just set from the measured text. The start position is not moved, so the box
                    ' turns about its start corner rather than its centre.
                    Select Case intTurn(intFor)
                        ' No turn: the rebuilt bitmap is used as it is.
                        Case Turn.Zero
                        Case Turn.NineZero
                            ' Quarter turn clockwise on a bitmap that was just rebuilt unturned.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.Rotate90FlipNone)
                            ' The size is swapped to follow the quarter turn, while the start
                            ' corner stays where it is, as the comment above notes.
                            RefreshPictureSize(sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                        Case Turn.OneEightZero
                            ' Half turn: only the pixels change, and the box keeps its size.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.Rotate180FlipNone)
                        Case Turn.TwoSevenZero
                            ' Three-quarter turn, swapped in size the same way as the quarter
                            ' turn.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.Rotate270FlipNone)
                            RefreshPictureSize(sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                    End Select
                    ' The mirror is applied after the turn on every call, and its flag stays set
                    ' as well.
                    Select Case intMirror(intFor)
                        Case Mirror.Vertical
                            ' FlipX mirrors the rebuilt text left to right.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.RotateNoneFlipX)
                        Case Mirror.Horizental
                            ' FlipY mirrors it top to bottom.
                            bitmapActivePicture(intFor).RotateFlip(RotateFlipType.RotateNoneFlipY)
                    End Select
                    ' The rebuilt bitmap is stretched into the stored box, as for pictures.
                    gpaintActive.DrawImage(bitmapActivePicture(intFor), New Rectangle(pointPictureStartPosition(intFor), sizePictureSize(intFor)))
                ' A line is a start point plus a signed size. It has no bitmap and is stroked
                ' straight onto the canvas.
                Case ContainType.Line
                    Select Case intTurn(intFor)
                        Case Turn.Zero
                        Case Turn.NineZero
                            ' Turning a segment by 90 or by 270 degrees about its midpoint gives
                            ' the same set of points, so cases 1 and 3 share this code and case 2
                            ' changes nothing. The sign of the height picks the form that keeps
                            ' the new width non-negative. Example: start (0, 0) and size (100, 40)
                            ' have midpoint (50, 20), giving start (30, 70) and size (40, -100),
                            ' so the end is (70, -30).
                            If sizePictureSize(intFor).Height > 0 Then
                                ' Positive height: the new start is the midpoint moved by
                                ' (-height/2, +width/2), and the new size is (height, -width).
                                RefreshPictureLocation((sigPictureDrawStartPositionX(intFor) + sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor)) / 2 - sigDrawPictureSizeHeight(intFor) / 2, (sigPictureDrawStartPositiony(intFor) + sigPictureDrawStartPositiony(intFor) + sigDrawPictureSizeHeight(intFor)) / 2 + sigDrawPictureSizeWidth(intFor) / 2, intFor)
                                RefreshPictureSize(sigDrawPictureSizeHeight(intFor), -sigDrawPictureSizeWidth(intFor), intFor)
                            Else
                                ' Zero or negative height: the midpoint is moved by (+height/2,
                                ' -width/2) and the size becomes (-height, width). Example: start
                                ' (0, 0) and size (100, -40) give start (30, -70) and size (40,
                                ' 100).
                                RefreshPictureLocation((sigPictureDrawStartPositionX(intFor) + sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor)) / 2 + sigDrawPictureSizeHeight(intFor) / 2, (sigPictureDrawStartPositiony(intFor) + sigPictureDrawStartPositiony(intFor) + sigDrawPictureSizeHeight(intFor)) / 2 - sigDrawPictureSizeWidth(intFor) / 2, intFor)
                                RefreshPictureSize(-sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            End If
                            ' Cleared once the coordinates are rewritten, so the turn is applied
                            ' only once.
                            intTurn(intFor) = Turn.Zero
                        ' Case 2 matches but does nothing, so the segment is left as it is and
                        ' intTurn keeps its value.
                        Case Turn.OneEightZero
                        Case Turn.TwoSevenZero
                            ' Same rewrite as the 90-degree case; see the example there.
                            If sizePictureSize(intFor).Height > 0 Then
                                RefreshPictureLocation((sigPictureDrawStartPositionX(intFor) + sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor)) / 2 - sigDrawPictureSizeHeight(intFor) / 2, (sigPictureDrawStartPositiony(intFor) + sigPictureDrawStartPositiony(intFor) + sigDrawPictureSizeHeight(intFor)) / 2 + sigDrawPictureSizeWidth(intFor) / 2, intFor)
                                RefreshPictureSize(sigDrawPictureSizeHeight(intFor), -sigDrawPictureSizeWidth(intFor), intFor)
                            Else
                                RefreshPictureLocation((sigPictureDrawStartPositionX(intFor) + sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor)) / 2 + sigDrawPictureSizeHeight(intFor) / 2, (sigPictureDrawStartPositiony(intFor) + sigPictureDrawStartPositiony(intFor) + sigDrawPictureSizeHeight(intFor)) / 2 - sigDrawPictureSizeWidth(intFor) / 2, intFor)
                                RefreshPictureSize(-sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            End If
                            intTurn(intFor) = Turn.Zero
                    End Select

                    ' The line runs from the start point to start plus size, so a negative width
                    ' or height simply points it left or up.
                    Using penLine As New Pen(Brushes.Black, DrawDistanceToShowDistance(sigLineWidth(intFor)))
                        ' The end point is the start plus the signed size, so either end may be
                        ' the left or the upper one.
                        gpaintActive.DrawLine(penLine, pointPictureStartPosition(intFor).X, pointPictureStartPosition(intFor).Y, pointPictureStartPosition(intFor).X + sizePictureSize(intFor).Width, pointPictureStartPosition(intFor).Y + sizePictureSize(intFor).Height)
                    End Using

                ' A rectangle is a start corner plus a signed size, stroked directly onto the
                ' canvas.
                Case ContainType.Rectangle
                    Select Case intTurn(intFor)
                        Case Turn.Zero
                        Case Turn.NineZero
                            ' The box becomes -height wide and width tall, anchored at its old
                            ' right edge, so the top-right corner stays fixed. Example: start (10,
                            ' 10) and size 100 × 40 give start (110, 10) and size -40 × 100,
                            ' covering x 70 to 110 and y 10 to 110. A negative width like this is
                            ' why the drawing below handles each sign combination.
                            RefreshPictureLocation(sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor), sigPictureDrawStartPositiony(intFor), intFor)
                            ' The new width is the old height negated and the new height is the
                            ' old width. Both are read when the arguments are evaluated, before
                            ' the call stores them.
                            RefreshPictureSize(-sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            ' Cleared so the quarter turn is applied only once.
                            intTurn(intFor) = Turn.Zero
                        ' Case 2 matches with no action: the box is left as it is and intTurn
                        ' keeps its value.
                        Case Turn.OneEightZero
                        ' Case 3 applies exactly the same anchor move and size swap as case 1.
                        Case Turn.TwoSevenZero
                            RefreshPictureLocation(sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor), sigPictureDrawStartPositiony(intFor), intFor)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            intTurn(intFor) = Turn.Zero
                    End Select

                    ' The pen is centred on the outline, so the rectangle is inset by half the pen
                    ' width and shrunk by a full pen width to keep the stroke inside the box.
                    ' Example: a 100 × 40 box with a 6-px pen draws 94 × 34 at (x + 3, y + 3).
                    ' Negative sizes are first turned into a top-left corner and positive extents.
                    ' A zero width or height matches no branch and draws nothing.
                    Dim penShape As New Pen(Brushes.Black, DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ' Positive width and height: the outline is drawn from the start corner, inset
                    ' by half a pen.
                    If sizePictureSize(intFor).Width > 0 And sizePictureSize(intFor).Height > 0 Then
                        gpaintActive.DrawRectangle(penShape, pointPictureStartPosition(intFor).X + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), sizePictureSize(intFor).Width - DrawDistanceToShowDistance(sigLineWidth(intFor)), sizePictureSize(intFor).Height - DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ElseIf (sizePictureSize(intFor).Width < 0 And sizePictureSize(intFor).Height > 0) Then
                        ' Negative width: the left edge is X + Width. Example: start X 110, width
                        ' -40 and a 6-px pen give left 73 and width 34.
                        gpaintActive.DrawRectangle(penShape, pointPictureStartPosition(intFor).X + sizePictureSize(intFor).Width + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), 0 - sizePictureSize(intFor).Width - DrawDistanceToShowDistance(sigLineWidth(intFor)), sizePictureSize(intFor).Height - DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ElseIf (sizePictureSize(intFor).Width > 0 And sizePictureSize(intFor).Height < 0) Then
                        ' Negative height: the top edge is Y + Height, handled like the negative
                        ' width.
                        gpaintActive.DrawRectangle(penShape, pointPictureStartPosition(intFor).X + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y + sizePictureSize(intFor).Height + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), sizePictureSize(intFor).Width - DrawDistanceToShowDistance(sigLineWidth(intFor)), 0 - sizePictureSize(intFor).Height - DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ElseIf (sizePictureSize(intFor).Width < 0 And sizePictureSize(intFor).Height < 0) Then
                        ' Both negative: both edges are shifted and both extents are negated
                        ' before the inset is applied.
                        gpaintActive.DrawRectangle(penShape, pointPictureStartPosition(intFor).X + sizePictureSize(intFor).Width + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y + sizePictureSize(intFor).Height + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), 0 - sizePictureSize(intFor).Width - DrawDistanceToShowDistance(sigLineWidth(intFor)), 0 - sizePictureSize(intFor).Height - DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    End If
                    ' Disposed by hand after the single DrawRectangle call.
                    penShape.Dispose()

                ' Ellipses take the same turn handling as rectangles.
                Case ContainType.Ellipse
                    Select Case intTurn(intFor)
                        Case Turn.Zero
                        Case Turn.NineZero
                            ' Anchored at the old right edge with width and height swapped,
                            ' exactly as for rectangles.
                            RefreshPictureLocation(sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor), sigPictureDrawStartPositiony(intFor), intFor)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            ' Cleared so the turn is applied once.
                            intTurn(intFor) = Turn.Zero
                        Case Turn.OneEightZero
                        ' Case 3 repeats the move and swap of case 1.
                        Case Turn.TwoSevenZero
                            RefreshPictureLocation(sigPictureDrawStartPositionX(intFor) + sigDrawPictureSizeWidth(intFor), sigPictureDrawStartPositiony(intFor), intFor)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(intFor), sigDrawPictureSizeWidth(intFor), intFor)
                            intTurn(intFor) = Turn.Zero
                    End Select

                    ' For a positive size the ellipse is inset by half the pen width, as with the
                    ' rectangle, so the stroke stays inside the box. A zero width or height
                    ' matches no branch and draws nothing.
                    Dim penShape As New Pen(Brushes.Black, DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    If sizePictureSize(intFor).Width > 0 And sizePictureSize(intFor).Height > 0 Then
                        ' Positive size: the ellipse is inset by half a pen on each side.
                        gpaintActive.DrawEllipse(penShape, pointPictureStartPosition(intFor).X + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), sizePictureSize(intFor).Width - DrawDistanceToShowDistance(sigLineWidth(intFor)), sizePictureSize(intFor).Height - DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ElseIf (sizePictureSize(intFor).Width < 0 And sizePictureSize(intFor).Height > 0) Then
                        ' Negative width: the signed width is kept, X moves left by half a pen and
                        ' the width moves a full pen toward zero. Example: X 110, width -40 and a
                        ' 6-px pen give X 107 and width -34.
                        gpaintActive.DrawEllipse(penShape, pointPictureStartPosition(intFor).X - DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), sizePictureSize(intFor).Width + DrawDistanceToShowDistance(sigLineWidth(intFor)), sizePictureSize(intFor).Height - DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ElseIf (sizePictureSize(intFor).Width > 0 And sizePictureSize(intFor).Height < 0) Then
                        ' Negative height: the same adjustment on the vertical axis, while the
                        ' width is treated as in the positive case.
                        gpaintActive.DrawEllipse(penShape, pointPictureStartPosition(intFor).X + DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y - DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), sizePictureSize(intFor).Width - DrawDistanceToShowDistance(sigLineWidth(intFor)), sizePictureSize(intFor).Height + DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    ElseIf (sizePictureSize(intFor).Width < 0 And sizePictureSize(intFor).Height < 0) Then
                        ' Both negative: both axes are adjusted as in the single-sign branches.
                        gpaintActive.DrawEllipse(penShape, pointPictureStartPosition(intFor).X - DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), pointPictureStartPosition(intFor).Y - DrawDistanceToShowDistance(sigLineWidth(intFor) / 2), sizePictureSize(intFor).Width + DrawDistanceToShowDistance(sigLineWidth(intFor)), sizePictureSize(intFor).Height + DrawDistanceToShowDistance(sigLineWidth(intFor)))
                    End If
                    ' Released after the single DrawEllipse call.
                    penShape.Dispose()
            End Select
        Next

        ' intSelectedPictureCount holds the item indices of the selection and
        ' intSelectedPictureTotal how many of them are in use.
        For intFor = 0 To intSelectedPictureTotal - 1
            ' The mark depends on the item type. A type with no case here gets no selection mark.
            Select Case intContainType(intSelectedPictureCount(intFor))
                ' Text is marked exactly like a picture, with a frame plus eight handles.
                Case ContainType.Text
                    ' Pictures and text get a frame around their box plus eight handles. Each
                    ' handle is an 8 × 8 square centred on a corner or an edge midpoint by the -4
                    ' offsets.
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y), New Point(sizePictureSize(intSelectedPictureCount(intFor)).Width, sizePictureSize(intSelectedPictureCount(intFor)).Height)))
                    ' Top-left handle: filled light blue, then outlined in black so its border
                    ' stays visible. The second Point is used as the size through Point's
                    ' conversion to Size, which gives 8 × 8.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Top-middle handle. Width / 2 can end in .5, which is rounded when the Point
                    ' is built, so the handle may sit half a pixel off centre.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Top-right handle, at X + Width.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Left-middle handle.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    ' Right-middle handle.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    ' Bottom-left handle.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    ' Bottom-middle handle, subject to the same half-pixel rounding as the top
                    ' one.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    ' Bottom-right handle, at start plus size.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                Case ContainType.Picture
                    ' The frame uses start and size as they are, without the sign handling that
                    ' the ellipse frame has.
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y), New Point(sizePictureSize(intSelectedPictureCount(intFor)).Width, sizePictureSize(intSelectedPictureCount(intFor)).Height)))
                    ' The same eight handles, in the same order, as for text.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                ' A line gets only two handles, one on each endpoint: the start and start plus
                ' size.
                Case ContainType.Line
                    ' Handle on the start point.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Handle on the end point, at start plus signed size, so it follows the line
                    ' whichever way the line points.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                ' Ellipses get a frame plus the eight handles, because the curve itself does not
                ' show the box corners.
                Case ContainType.Ellipse
                    ' The ellipse frame is normalised for negative sizes the same way as the
                    ' rectangle outline above.
                    If sizePictureSize(intSelectedPictureCount(intFor)).Width > 0 And sizePictureSize(intSelectedPictureCount(intFor)).Height > 0 Then
                        ' Positive size: the frame is the box itself.
                        gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y), New Point(sizePictureSize(intSelectedPictureCount(intFor)).Width, sizePictureSize(intSelectedPictureCount(intFor)).Height)))
                    ElseIf sizePictureSize(intSelectedPictureCount(intFor)).Width < 0 And sizePictureSize(intSelectedPictureCount(intFor)).Height > 0 Then
                        ' Negative width: the frame starts at X + Width with the width negated,
                        ' which gives a positive extent.
                        gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y), New Point((0 - sizePictureSize(intSelectedPictureCount(intFor)).Width), sizePictureSize(intSelectedPictureCount(intFor)).Height)))
                    ElseIf sizePictureSize(intSelectedPictureCount(intFor)).Width > 0 And sizePictureSize(intSelectedPictureCount(intFor)).Height < 0 Then
                        ' Negative height: handled the same way on the vertical axis.
                        gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height), New Point(sizePictureSize(intSelectedPictureCount(intFor)).Width, (0 - sizePictureSize(intSelectedPictureCount(intFor)).Height))))
                    ElseIf sizePictureSize(intSelectedPictureCount(intFor)).Width < 0 And sizePictureSize(intSelectedPictureCount(intFor)).Height < 0 Then
                        ' Both negative: the corner and both extents are normalised. A zero width
                        ' or height draws no frame, but the handles below still appear.
                        gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height), New Point((0 - sizePictureSize(intSelectedPictureCount(intFor)).Width), (0 - sizePictureSize(intSelectedPictureCount(intFor)).Height))))
                    End If
                    ' The handles use the signed size, so with a negative width or height they
                    ' still land on the corners and edge midpoints of the shape.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Top-middle handle, placed from the signed width.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Top-right handle, at X + Width, which lies left of the start when the width
                    ' is negative.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    ' Bottom-left handle, at Y + Height, which lies above the start when the
                    ' height is negative.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    ' Bottom-right handle, at start plus the signed size.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                ' Rectangles get handles but no frame, since their own outline already marks the
                ' box.
                Case ContainType.Rectangle
                    ' Handles in the same eight positions as the other box types, computed from
                    ' the signed size.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    ' Top-right handle, at X + Width.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    ' Right-middle handle.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height / 2 - 4), New Point(8, 8)))
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    ' Bottom-middle handle.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    ' Bottom-right handle, at start plus size.
                    gpaintActive.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
                    gpaintActive.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(intFor)).X + sizePictureSize(intSelectedPictureCount(intFor)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(intFor)).Y + sizePictureSize(intSelectedPictureCount(intFor)).Height - 4), New Point(8, 8)))
            End Select
        Next
        ' The current Image, if there is one, is disposed. The canvas is shown through
        ' CreateGraphics below rather than being assigned to Image.
        If pboxActive.Image Is Nothing Then

        Else
            ' The previous Image of pboxActive is disposed before the new canvas is shown.
            pboxActive.Image.Dispose()
        End If
        ' Drawing through CreateGraphics is not kept by the control; when pboxActive repaints
        ' itself, its Paint handler runs this again and draws the bitmap.
        Dim paintCreate As Graphics = pboxActive.CreateGraphics
        ' Drawn unscaled at the control's top-left corner, so any part of the canvas beyond the
        ' control's client area is not visible.
        paintCreate.DrawImage(bitmapWholeActivePicture, 0, 0)
        ' Released right after its one DrawImage call.
        paintCreate.Dispose()
        ' The canvas Graphics is released last, after all items and selection marks have been
        ' drawn.
        gpaintActive.Dispose()
    End Function
End Class
