' Rebuilds the whole editing canvas in bitmapWholeActivePicture from a set of parallel per-element
' arrays that share one index l. intContainType(l) picks how element l is painted: as a bitmap, as
' text rendered character by character, or as a straight line, outlined rectangle or ellipse.
' Position, size, turn, mirror, font and spacing arrays supply that element's settings. Elements
' are painted in index order on a white background, and a second pass then draws frames and grab
' handles for every index listed in the first intSelectedPictureTotal slots of
' intSelectedPictureCount. Turns and flips requested for a picture are applied to its stored
' bitmap and then reset, and quarter turns of lines, rectangles and ellipses are applied to their
' stored geometry and reset, whereas multiline text is re-rendered from strTextString on every
' call and turned and flipped afresh. DrawDecorationLine draws the underline and strike lines for
' each text character cell.
Partial Public Class BeginDrawForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no parameters and assigns no return value; all it does is change
    ''' bitmapWholeActivePicture and the per-element arrays it updates. The element pass has to
    ''' finish before the selection pass so handles are painted over the shapes. The text branch has
    ''' to render its characters before it can size the text bitmap, because the block size is
    ''' summed from the measured character cells.
    ''' </summary>
    Public Function RefreshActive()
        ' Reused for each character cell bitmap in the text branch; every Graphics assigned to it
        ' there is disposed as soon as that cell has been drawn.
        Dim NewPicture As Graphics
        ' All painting and every MeasureString call go through this one Graphics on
        ' bitmapWholeActivePicture; it stays open for the whole method and is released only after
        ' the selection handles are drawn.
        Dim DrawPicture As Graphics = Graphics.FromImage(bitmapWholeActivePicture)
        ' The canvas is repainted from scratch on every call, so nothing from the previous refresh
        ' survives unless the element arrays still describe it.
        DrawPicture.Clear(Color.White)

        Dim ObjectSpace As Single = 10
        ' i serves as the row index in the text branch and again as the selection loop index; j
        ' keeps the left edge of the character cell just drawn, so a decoration line can run from
        ' there to the start of the next cell.
        Dim i, j As Integer
        Dim k, m, x, y As Single
        ' Index order is paint order: element 3 is drawn after element 2 and so covers it. With
        ' intPictureCount at zero the loop is skipped and only the selection pass runs.
        For l As Integer = 0 To intPictureCount - 1
            Select Case intContainType(l)
                Case ContainType.Picture '画的是图片
                    ' Centre of the element in the Single draw coordinates, captured before any
                    ' resize. For a start of 100 and a width of 40 the centre is 120. Recentring a
                    ' quarter-turned picture on this point is what keeps it in place.
                    x = sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l) / 2
                    y = sigPictureDrawStartPositiony(l) + sigDrawPictureSizeHeight(l) / 2
                    ' RotateFlip changes the stored bitmap in place, so the turn becomes part of
                    ' bitmapActivePicture(l) and the request is then cleared by resetting intTurn.
                    ' A 90 or 270 degree turn exchanges width and height, which is why only those
                    ' two cases pass the sizes in swapped order and compute a new start point.
                    Select Case intTurn(l) '确定图片的状态（镜子 翻转）
                        Case Turn.Zero '不旋转
                        Case Turn.TwoSevenZero '逆时针90度
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate270FlipNone)
                            ' The height goes in as the width argument and the width as the
                            ' height. The start point that follows is the saved centre minus half
                            ' of whatever sigDrawPictureSizeWidth and sigDrawPictureSizeHeight
                            ' hold after this call; if they then hold 20 by 40 and the centre is
                            ' 120, 70, the start becomes 110, 50.
                            RefreshPictureSize(sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            RefreshPictureLocation(x - sigDrawPictureSizeWidth(l) / 2, y - sigDrawPictureSizeHeight(l) / 2, l)
                            ' Without this reset every refresh would turn the stored bitmap once
                            ' more, adding another quarter turn each time the canvas is redrawn.
                            intTurn(l) = Turn.Zero
                        Case Turn.OneEightZero '翻转180度
                            ' A half turn keeps width and height, so neither the size nor the
                            ' start point needs updating.
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate180FlipNone)
                            intTurn(l) = Turn.Zero
                        ' Turns the other way but needs the same swap of sizes and the same
                        ' recentring as the 270 degree case.
                        Case Turn.NineZero '顺时针90度
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate90FlipNone)
                            RefreshPictureSize(sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            RefreshPictureLocation(x - sigDrawPictureSizeWidth(l) / 2, y - sigDrawPictureSizeHeight(l) / 2, l)
                            intTurn(l) = Turn.Zero
                    End Select
                    ' Mirror.Vertical flips left to right (FlipX). Mirror.Horizental uses
                    ' Rotate180FlipX, which gives the same image as a top-to-bottom flip. Neither
                    ' changes the dimensions, so size and position are left alone.
                    Select Case intMirror(l) '0 不翻转（默认） 1翻转  2 高度不变，宽度取反 3 宽度不变，高度取反
                        Case Mirror.Vertical
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.RotateNoneFlipX)
                            ' Reset for the same reason as the turn: the flip now lives in the
                            ' bitmap and must not be repeated on the next refresh.
                            intMirror(l) = Mirror.None
                        Case Mirror.Horizental
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate180FlipX)
                            intMirror(l) = Mirror.None
                    End Select
                    ' The bitmap is stretched into the integer rectangle given by
                    ' pointPictureStartPosition and sizePictureSize rather than drawn at its own
                    ' pixel size, so the displayed size follows those arrays.
                    DrawPicture.DrawImage(bitmapActivePicture(l), New Rectangle(pointPictureStartPosition(l), sizePictureSize(l)))
                ' Text is not drawn straight onto the canvas. For multiline text it is rendered
                ' into a fresh bitmapActivePicture(l) sized to the text block, which is then
                ' turned, flipped and stretched like a picture.
                Case ContainType.Text '画的是文字
                    '创建画文字的画布 文字要在另一个画布里画出来才能进行旋转和翻转，最后再画到主画布上
                    If intTextType(l) = TextType.Multiline Then '如果文字是横向的
                        ' Jagged array of per-character bitmaps: the first index is the text row
                        ' and the second the character within that row. It starts with no rows and
                        ' grows one character at a time through ReDim Preserve.
                        Dim bitmapTextItem(-1)() As Bitmap
                        ' One slot per vbLf-separated segment, so "ab" & vbLf & "cd" gives two
                        ' slots and a trailing vbLf adds an empty last one. That count is the
                        ' number of vbLf characters plus one, which is also the final iLineOfFou
                        ' plus one, so loops running to iLineOfFou stay inside this array. Slots
                        ' start as Nothing, which VB compares equal to an empty string, so rows
                        ' without characters read as empty.
                        Dim strLine(0 To strTextString(l).Split(vbLf).Length - 1) As String '对于横向的文字有一个二维数组bitmapTextItem用来保存每个字符的图片 按照行来排序
                        Dim iLineOfFou As Integer = 0                                       '对于纵向的文字当做是每列有1个字的显示一行的横向文字
                        Dim iColumeOfFou As Integer = 0                                     'strline每行保存的是那行的文本 对于bitmapTextItem每个1维数组保存的是每一行每一个字的信息
                        Dim iMaxOrderLine As Integer = 0                                    'bitmapTextItem每个一维数组的长度就是每一行的字数
                        Dim iMaxStringLine As Integer = 0                                   '第i行j个字符存放到   第一维度的第i个[j]
                        Dim iTextHeight As Integer = 0
                        Dim iSongRight As Integer = 0
                        Dim iSongWidth As Integer
                        Dim iSongHeight As Integer
                        ' Walks the text one Char at a time. Only vbLf ends a row; any other
                        ' character, a carriage return included, gets its own cell bitmap and is
                        ' appended to the row's strLine entry.
                        For iTextString = 0 To strTextString(l).Length - 1       '1.先把文本以行为单位放到bitmapTextItem画布里 
                            If strTextString(l)(iTextString) <> vbLf Then  '2.并把每一行文本放到strline中
                                ' The outer array only grows when a character arrives on a new
                                ' row, so rows skipped by consecutive vbLf characters stay
                                ' Nothing. That is why every later loop tests strLine(i) before
                                ' touching bitmapTextItem(i).
                                ReDim Preserve bitmapTextItem(0 To iLineOfFou)
                                ' Grows the current row so that column iColumeOfFou exists;
                                ' Preserve keeps the cells already drawn.
                                ReDim Preserve bitmapTextItem(iLineOfFou)(0 To iColumeOfFou)
                                bitmapTextItem(iLineOfFou)(iColumeOfFou) = New Bitmap(10, 10)
                                strLine(iLineOfFou) = strLine(iLineOfFou) & strTextString(l)(iTextString)
                                NewPicture = Graphics.FromImage(bitmapTextItem(iLineOfFou)(iColumeOfFou))
                                Dim size As SizeF
                                ' The cell size comes from measuring the single character with the
                                ' canvas Graphics and fontTextFont(l). MeasureString adds a little
                                ' padding around the glyph, so each cell is somewhat wider than
                                ' the bare character.
                                size = DrawPicture.MeasureString(strTextString(l)(iTextString), fontTextFont(l))
                                NewPicture.Dispose()
                                bitmapTextItem(iLineOfFou)(iColumeOfFou).Dispose()
                                ' CInt rounds each measured size to whole pixels; for example 20.4
                                ' by 31.6 becomes 20 by 32. All the widths and heights summed
                                ' below are built from these rounded cell sizes.
                                bitmapTextItem(iLineOfFou)(iColumeOfFou) = New Bitmap(CInt(size.Width), CInt(size.Height))
                                NewPicture = Graphics.FromImage(bitmapTextItem(iLineOfFou)(iColumeOfFou))
                                ' Normal text is drawn black on the new bitmap's transparent
                                ' background. With bolTextOpposite the cell is filled black and
                                ' the character drawn white, giving inverted text whose black
                                ' background is later spread over the whole block.
                                If bolTextOpposite(l) = False Then
                                    NewPicture.DrawString(strTextString(l)(iTextString), fontTextFont(l), Brushes.Black, New Point(0, 0))
                                    '把每个字再画到每个对应的bitmaptextitem元素里
                                Else
                                    NewPicture.Clear(Color.Black)
                                    NewPicture.DrawString(strTextString(l)(iTextString), fontTextFont(l), Brushes.White, New Point(0, 0))
                                    '把每个字再画到每个对应的bitmaptextitem元素里 并把背景颜色都填成黑色
                                End If
                                ' Released per cell, so only one cell Graphics is open at a time.
                                NewPicture.Dispose()
                                ' Moves to the next column. The first cell of every row is column
                                ' 0, which the height sums and line advances below read.
                                iColumeOfFou = iColumeOfFou + 1
                            Else
                                ' A vbLf starts a new row. The row index moves on even when the
                                ' row just ended had no characters, so empty rows keep their place
                                ' in strLine.
                                iLineOfFou = iLineOfFou + 1                     '当遇到\n时 行数加1 
                                If iColumeOfFou > 0 Then                        '列数大于0
                                    If System.Text.Encoding.Default.GetByteCount(strLine(iLineOfFou - 1)) > System.Text.Encoding.Default.GetByteCount(strLine(Math.Max(iMaxOrderLine - 1, 0)) & "") Then
                                        '当前一行的长度大于记录中最长行的长度
                                        iMaxStringLine = iColumeOfFou                           '将记录组最长行的行数改变为前一行的行数
                                        iMaxOrderLine = iLineOfFou                              '将记录最长一行的行号改变为前一行的行号
                                    End If
                                End If
                                ' Resets the column so the next row's first character lands in
                                ' column 0.
                                iColumeOfFou = 0
                            End If
                        Next
                        If iMaxOrderLine > 0 Then '第一种情况是最后一行是空行 只能保存空行之前的行数 如 ''\n'xsdfgb\n
                            If iColumeOfFou > 0 Then
                                If System.Text.Encoding.Default.GetByteCount(strLine(iLineOfFou)) > System.Text.Encoding.Default.GetByteCount(strLine(iMaxOrderLine - 1)) Then
                                    iMaxStringLine = iColumeOfFou
                                    iMaxOrderLine = iLineOfFou + 1
                                End If
                            End If
                            iMaxOrderLine = iMaxOrderLine - 1
                        ElseIf iMaxOrderLine = 0 Then '第二种情况是最后一行是空行 而最长行恰恰就是在最后能保存
                            If iColumeOfFou > 0 Then
                                If System.Text.Encoding.Default.GetByteCount(strLine(iLineOfFou)) > System.Text.Encoding.Default.GetByteCount(strLine(iMaxOrderLine) & "") Then
                                    iMaxStringLine = iColumeOfFou
                                    iMaxOrderLine = iLineOfFou
                                End If
                            End If
                        End If
                        '最后一行可能是空行，只要前面那行的长度最长，那么在处理strline的宽度时的长度为前面那行的长度，空行长度为字体大小的一半。那么前面的代码用iLineoffOU=0是一个错误的值，应该改为前面正确的值，所以先判断，然后上面基本相当于把最长的敲空格空出来了，rowsort变为行数-1
                        '这是处理只保存前几行的行数的情况
                        '还有一种情况是最后一行虽然是空行但，空行却是最长的行，那么在判断的时候要把先把前一行作为最长行记录下来，然后再判断，只能iLineoffOU=0改为
                        Dim bitmapTextPicture As Graphics
                        ' One measured wide character stands for the font's typical cell.
                        ' iSongHeight is used as the height of empty rows, as the unit of line
                        ' spacing, and as the basis of decoration offsets and pen widths. Both
                        ' values are assigned to Integer, so the measured Single is rounded.
                        iSongWidth = DrawPicture.MeasureString("好", fontTextFont(l)).Width    '保存当前选中的文字字体的一个宽度 用于当遇到空行时将空行行数参加计数
                        iSongHeight = DrawPicture.MeasureString("好", fontTextFont(l)).Height
                        NewPicture.Dispose()             '在NewPicture获取了宽与高之后就可以清空了
                        ' Width of the widest line: the width of each character cell, plus
                        ' intWordDis percent of the cell before it for every character after the first. For
                        ' three 20-pixel cells with intWordDis 10 this is 20 + 22 + 22 = 64, and
                        ' with sigTextWidthPro 1.5 the next step makes it 96.
                        Dim iLineRight As Integer
                        ' Only rows with characters count toward the widest row, since empty rows
                        ' have no cell bitmaps; an empty row never widens the block.
                        For i = 0 To iLineOfFou
                            If strLine(i) <> "" Then
                                iLineRight = 0
                                For iStringSize = 0 To bitmapTextItem(i).Length - 1
                                    If iStringSize <> 0 Then '计算最长行的行宽 并加上这一行的字距
                                        ' The Integer sum is rounded after each addition, so a
                                        ' long row's total is built from per-step rounded values.
                                        iLineRight = iLineRight + bitmapTextItem(i)(iStringSize).Width + bitmapTextItem(i)(iStringSize - 1).Width * intWordDis(l) / 100 '第一个字没有字距
                                    Else
                                        iLineRight = iLineRight + bitmapTextItem(i)(iStringSize).Width
                                    End If
                                Next
                                ' iSongRight keeps the maximum over all rows, so every row fits
                                ' inside the block that the alignment branches create.
                                If iLineRight > iSongRight Then iSongRight = iLineRight
                            End If
                        Next
                        iSongRight = iSongRight * sigTextWidthPro(l)                            '*宽度缩放的倍数
                        ' iStringSize is reused here as the row index. A row with characters
                        ' contributes only its first cell's height; an empty row contributes
                        ' iSongHeight. Rows of 22, an empty row and 22 with iSongHeight 24 sum to
                        ' 68.
                        For iStringSize = 0 To iLineOfFou
                            If strLine(iStringSize) <> "" Then '计算流程代码如果没有后面的ELSE只算到能插入先
                                iTextHeight = bitmapTextItem(iStringSize)(0).Height + iTextHeight '计算行的高度
                            Else
                                iTextHeight = iSongHeight + iTextHeight  '计算行的高度
                            End If
                        Next
                        ' There are iLineOfFou gaps, one fewer than the rows, and each adds
                        ' intTextDis percent of iSongHeight. For the 68 above with intTextDis 10
                        ' and iSongHeight 24: 68 + 2 × 2.4 = 72.8, which with sigTextHeightPro 1
                        ' is rounded to 73 when stored in the Integer.
                        iTextHeight = (iTextHeight + iLineOfFou * intTextDis(l) / 100 * iSongHeight) * sigTextHeightPro(l)    '*高度缩放的倍数
                        ' Opened on the previous text bitmap so that each alignment branch has a
                        ' Graphics to dispose before replacing the bitmap. Whichever Graphics is
                        ' held when the branch ends is disposed after the Select.
                        bitmapTextPicture = Graphics.FromImage(bitmapActivePicture(l))    '生成一个画布
                        Select Case intTextHorizentalType(l)
                            Case TextHorizentalType.Left '选中了左对齐 像素点从左上脚开始算 创建画布
                                '得这样写，写的太麻烦了
                                bitmapTextPicture.Dispose()
                                ' The new bitmap is exactly iSongRight by iTextHeight pixels, both
                                ' already scaled, so the rendered text fills it with no margin.
                                bitmapActivePicture(l) = New Bitmap(iSongRight, iTextHeight) '创建一个与文字大小一样的画布
                                bitmapTextPicture = Graphics.FromImage(bitmapActivePicture(l))
                                If bolTextOpposite(l) = True Then
                                    ' Filling the whole block black spreads the inverted
                                    ' background over the gaps between characters and past the end
                                    ' of short rows.
                                    bitmapTextPicture.Clear(Color.Black)
                                End If
                                ' In this branch iWidth is the horizontal pen position and iHeight
                                ' the top of the current row; iRight keeps the left edge of the
                                ' cell being drawn for its decoration line.
                                Dim iRight, iWidth, iHeight As Integer
                                iWidth = 0
                                iHeight = 0
                                ' Hands the block size to RefreshPictureSize after passing each
                                ' value through ShowDistanceToDrawDistance; the bitmap above is
                                ' created from the unconverted values.
                                RefreshPictureSize(ShowDistanceToDrawDistance(iSongRight), ShowDistanceToDrawDistance(iTextHeight), l)
                                For i = 0 To iLineOfFou                     '把字画到图片里
                                    If strLine(i) <> "" Then
                                        For iStringSize = 0 To bitmapTextItem(i).Length - 1
                                            iRight = iWidth
                                            ' Each cell is drawn stretched by the two scale
                                            ' factors, so a 20 by 30 cell with sigTextWidthPro 1.5
                                            ' and sigTextHeightPro 1 covers 30 by 30 pixels.
                                            bitmapTextPicture.DrawImage(bitmapTextItem(i)(iStringSize), iWidth, iHeight, bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l), bitmapTextItem(i)(iStringSize).Height * sigTextHeightPro(l))
                                            ' The pen advances by the scaled cell width plus
                                            ' intWordDis percent of it, 30 + 3 = 33 for the cell
                                            ' above with intWordDis 10. Three such cells end at 66
                                            ' + 30 = 96, the block width reached in the earlier
                                            ' width example.
                                            iWidth = iWidth + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l) + intWordDis(l) / 100 * bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l)
                                            ' Decorations are drawn per character, from the cell's
                                            ' left edge to the start of the next cell, so each
                                            ' line also covers the gap after its character.
                                            Select Case intFontStyle(l)
                                                Case enumFontStyle.Regular '没有划线
                                                Case enumFontStyle.Underline '下划线
                                                    ' On normal text the line is black; on inverted text
                                                    ' it is white so it shows against the black fill.
                                                    If bolTextOpposite(l) = False Then
                                                        ' Decoration offsets come from iSongHeight scaled by
                                                        ' sigTextHeightPro, and pen widths from iSongHeight
                                                        ' alone. With iSongHeight 30 at scale one the
                                                        ' underline sits 24 pixels below the line top with a
                                                        ' 1.3-pixel pen.
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 23, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 23, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    End If
                                                ' Draws both lines: the strike line at half the
                                                ' scaled iSongHeight with the thinner pen, then the
                                                ' underline at four fifths with the heavier one.
                                                Case enumFontStyle.StrikeoutAndUnderLine '中划线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 25, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 23, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 25, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 23, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.Strikeout '删除线
                                                    If bolTextOpposite(l) = False Then
                                                        ' The strike line sits at half of the scaled
                                                        ' iSongHeight, e.g. 15 pixels down for 30 at scale
                                                        ' one, with a thinner pen of iSongHeight / 25.
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 25, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 25, iRight, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2), iWidth, iHeight + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                    End If
                                            End Select
                                        Next
                                        ' The next row's top is the first cell's scaled height
                                        ' plus intTextDis percent of the scaled iSongHeight. A
                                        ' 22-pixel cell with intTextDis 10, iSongHeight 24 and
                                        ' scale 1 moves down 22 + 2.4, stored as 24 in the
                                        ' Integer. iWidth then returns to 0 for the next row's
                                        ' left edge.
                                        iHeight = iHeight + bitmapTextItem(i)(0).Height * sigTextHeightPro(l) + intTextDis(l) / 100 * iSongHeight * sigTextHeightPro(l) '加上这行的行高，再加上行距（是否应该把距离按照缩放改变一下）
                                        iWidth = 0
                                    Else
                                        ' An empty row advances by iSongHeight plus the same
                                        ' spacing, matching how iTextHeight counted it.
                                        iHeight = iHeight + iSongHeight * sigTextHeightPro(l) + intTextDis(l) / 100 * iSongHeight * sigTextHeightPro(l)
                                        iWidth = 0
                                    End If
                                Next
                            ' Centred rows: here iWidth is the row top and iLeft the horizontal
                            ' pen. Each row's scaled width is first measured into iRight and only
                            ' then drawn.
                            Case TextHorizentalType.Middle
                                bitmapTextPicture.Dispose()
                                bitmapActivePicture(l) = New Bitmap(iSongRight, iTextHeight) '创建一个与文字大小一样的画布
                                bitmapTextPicture = Graphics.FromImage(bitmapActivePicture(l))
                                If bolTextOpposite(l) = True Then
                                    bitmapTextPicture.Clear(Color.Black)
                                End If
                                Dim iLeft, iRight, iWidth As Integer '当前状态左右小脚的位置
                                iLeft = 0
                                iRight = 0
                                iWidth = 0
                                RefreshPictureSize(ShowDistanceToDrawDistance(iSongRight), ShowDistanceToDrawDistance(iTextHeight), l)
                                For i = 0 To iLineOfFou
                                    If strLine(i) <> "" Then
                                        For iStringSize = 0 To bitmapTextItem(i).Length - 1
                                            If iStringSize = 0 Then
                                                ' The row width uses the same rule as the widest-row
                                                ' sum, with the scale applied per cell: a later cell
                                                ' adds its scaled width plus intWordDis percent of
                                                ' the previous cell's scaled width.
                                                iRight = iRight + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l)
                                            Else
                                                iRight = iRight + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l) + bitmapTextItem(i)(iStringSize - 1).Width * intWordDis(l) / 100 * sigTextWidthPro(l)
                                            End If
                                        Next
                                        ' Half of the unused width goes to the left. A block of 96
                                        ' and a row of 64 start at 48 - 32 = 16, leaving 16 on the
                                        ' right; the widest row starts at 0.
                                        iLeft = iSongRight / 2 - iRight / 2
                                        ' Second pass over the same row draws each cell, beginning
                                        ' at the centred start.
                                        For iStringSize = 0 To bitmapTextItem(i).Length - 1
                                            ' j keeps this cell's left edge; iLeft is advanced
                                            ' right after drawing, so the decoration runs from j
                                            ' to the next cell's start.
                                            j = iLeft
                                            bitmapTextPicture.DrawImage(bitmapTextItem(i)(iStringSize), iLeft, iWidth, bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l), bitmapTextItem(i)(iStringSize).Height * sigTextHeightPro(l))
                                            iLeft = iLeft + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l) + intWordDis(l) / 100 * bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l)
                                            Select Case intFontStyle(l)
                                                Case enumFontStyle.Regular '不带划线 有一个空判断
                                                Case enumFontStyle.Underline '下划线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.StrikeoutAndUnderLine '中划线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.Strikeout '删除线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                    End If
                                            End Select
                                        Next
                                        ' Moves the row top down as in the left-aligned branch and
                                        ' clears iRight and iLeft. Without that reset the next
                                        ' row's measured width would include this one and shift
                                        ' its start.
                                        iWidth = iWidth + bitmapTextItem(i)(0).Height * sigTextHeightPro(l) + intTextDis(l) / 100 * iSongHeight * sigTextHeightPro(l)
                                        iRight = 0
                                        iLeft = 0
                                    Else
                                        ' An empty row only moves the row top; iRight and iLeft
                                        ' are already 0 from the last reset.
                                        iWidth = iWidth + iSongHeight * sigTextHeightPro(l) + intTextDis(l) / 100 * iSongHeight * sigTextHeightPro(l)
                                    End If
                                Next
                            ' Right-aligned rows are measured the same way as centred ones, but
                            ' all the unused width goes to the left.
                            Case TextHorizentalType.Right
                                bitmapTextPicture.Dispose()
                                bitmapActivePicture(l) = New Bitmap(iSongRight, iTextHeight) '创建一个与文字大小一样的画布
                                bitmapTextPicture = Graphics.FromImage(bitmapActivePicture(l))
                                If bolTextOpposite(l) = True Then
                                    bitmapTextPicture.Clear(Color.Black)
                                End If
                                Dim iLeft, iRight, iWidth As Integer '当前状态左右小脚的位置
                                iLeft = 0
                                iRight = 0
                                iWidth = 0
                                RefreshPictureSize(ShowDistanceToDrawDistance(iSongRight), ShowDistanceToDrawDistance(iTextHeight), l)
                                For i = 0 To iLineOfFou
                                    If strLine(i) <> "" Then
                                        For iStringSize = 0 To bitmapTextItem(i).Length - 1
                                            If iStringSize = 0 Then
                                                iRight = iRight + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l)
                                            Else
                                                iRight = iRight + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l) + bitmapTextItem(i)(iStringSize - 1).Width * intWordDis(l) / 100 * sigTextWidthPro(l)
                                            End If
                                        Next
                                        ' The row ends flush with the block's right edge: a block
                                        ' of 96 and a row of 64 start at 32.
                                        iLeft = iSongRight - iRight
                                        For iStringSize = 0 To bitmapTextItem(i).Length - 1
                                            j = iLeft
                                            bitmapTextPicture.DrawImage(bitmapTextItem(i)(iStringSize), iLeft, iWidth, bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l), bitmapTextItem(i)(iStringSize).Height * sigTextHeightPro(l))
                                            iLeft = iLeft + bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l) + intWordDis(l) / 100 * bitmapTextItem(i)(iStringSize).Width * sigTextWidthPro(l)
                                            Select Case intFontStyle(l)
                                                Case enumFontStyle.Regular '不带划线 有一个空判断
                                                Case enumFontStyle.Underline '下划线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.StrikeoutAndUnderLine '中划线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 23, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) * 4 / 5))
                                                    End If
                                                Case enumFontStyle.Strikeout '删除线
                                                    If bolTextOpposite(l) = False Then
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.Black, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                    Else
                                                        DrawDecorationLine(bitmapTextPicture, Brushes.White, iSongHeight / 25, j, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2), iLeft, iWidth + CInt(iSongHeight * sigTextHeightPro(l) / 2))
                                                    End If
                                            End Select
                                        Next
                                        ' Same row advance and reset as in the centred branch.
                                        iWidth = iWidth + bitmapTextItem(i)(0).Height * sigTextHeightPro(l) + intTextDis(l) / 100 * iSongHeight * sigTextHeightPro(l)
                                        iLeft = 0
                                        iRight = 0
                                    Else
                                        iWidth = iWidth + iSongHeight * sigTextHeightPro(l) + intTextDis(l) / 100 * iSongHeight * sigTextHeightPro(l)
                                    End If
                                Next
                        End Select
                        ' Disposes whichever Graphics the alignment branch left open. With an
                        ' alignment value outside the three cases, this is the one opened on the
                        ' previous bitmap.
                        bitmapTextPicture.Dispose()
                    ElseIf intTextType(l) = TextType.Circle Then    '如果文字是竖向的
                    End If '完成了文本的变化
                    '得到了变化的文本图片 bitmapactivepicture(l) 可以象旋转图片 一样的计算文本的起点位置 
                    '然后同样画到画布上
                    k = sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l) / 2
                    m = sigPictureDrawStartPositiony(l) + sigDrawPictureSizeHeight(l) / 2
                    ' For multiline text the bitmap was rendered unturned just above, so intTurn
                    ' and intMirror are left as they are, and the same turn and flip are applied
                    ' again on every refresh.
                    Select Case intTurn(l) '确定图片的状态（镜子 翻转）
                        Case Turn.Zero '不旋转
                        Case Turn.TwoSevenZero '逆时针90度
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate270FlipNone)
                            ' Gives the stored draw sizes to RefreshPictureSize in swapped order,
                            ' after the alignment branch has passed the unturned block size;
                            ' unlike the picture branch, no new start point is set.
                            RefreshPictureSize(sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                        Case Turn.OneEightZero '翻转180度
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate180FlipNone)
                        Case Turn.NineZero '顺时针90度
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate90FlipNone)
                            RefreshPictureSize(sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                    End Select
                    ' Uses the same flip mapping as for pictures, applied to the freshly rendered
                    ' text; intMirror is not reset here.
                    Select Case intMirror(l) '0 不翻转（默认） 1翻转  2 高度不变，宽度取反 3 宽度不变，高度取反
                        Case Mirror.Vertical
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.RotateNoneFlipX)
                        Case Mirror.Horizental
                            bitmapActivePicture(l).RotateFlip(RotateFlipType.Rotate180FlipX)
                    End Select
                    ' Drawn like a picture, stretched into pointPictureStartPosition and
                    ' sizePictureSize.
                    DrawPicture.DrawImage(bitmapActivePicture(l), New Rectangle(pointPictureStartPosition(l), sizePictureSize(l)))
                Case ContainType.Line '画的是直线
                    ' A segment turned a quarter about its midpoint is the same segment whichever
                    ' way it turns, so 90 and 270 share one calculation. A half turn leaves the
                    ' segment unchanged, which is why that case is empty.
                    Select Case intTurn(l) '确定直线的状态
                        Case Turn.Zero
                        Case Turn.TwoSevenZero
                            ' The midpoint is start plus half the size. The new start is that
                            ' midpoint moved by (-h/2, +w/2), and the new size is (h, -w). Start
                            ' 0, 0 with size 40, 20 gives midpoint 20, 10, new start 10, 30, size
                            ' 20, -40 and new end 30, -10. The other branch produces the same
                            ' segment with its ends swapped; the choice depends on the sign of
                            ' sizePictureSize(l).Height.
                            If sizePictureSize(l).Height > 0 Then
                                RefreshPictureLocation((sigPictureDrawStartPositionX(l) + sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l)) / 2 - sigDrawPictureSizeHeight(l) / 2, (sigPictureDrawStartPositiony(l) + sigPictureDrawStartPositiony(l) + sigDrawPictureSizeHeight(l)) / 2 + sigDrawPictureSizeWidth(l) / 2, l)
                                RefreshPictureSize(sigDrawPictureSizeHeight(l), -sigDrawPictureSizeWidth(l), l)
                            Else
                                RefreshPictureLocation((sigPictureDrawStartPositionX(l) + sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l)) / 2 + sigDrawPictureSizeHeight(l) / 2, (sigPictureDrawStartPositiony(l) + sigPictureDrawStartPositiony(l) + sigDrawPictureSizeHeight(l)) / 2 - sigDrawPictureSizeWidth(l) / 2, l)
                                RefreshPictureSize(-sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            End If
                            intTurn(l) = Turn.Zero
                        Case Turn.OneEightZero
                        Case Turn.NineZero
                            If sizePictureSize(l).Height > 0 Then
                                RefreshPictureLocation((sigPictureDrawStartPositionX(l) + sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l)) / 2 - sigDrawPictureSizeHeight(l) / 2, (sigPictureDrawStartPositiony(l) + sigPictureDrawStartPositiony(l) + sigDrawPictureSizeHeight(l)) / 2 + sigDrawPictureSizeWidth(l) / 2, l)
                                RefreshPictureSize(sigDrawPictureSizeHeight(l), -sigDrawPictureSizeWidth(l), l)
                            Else
                                RefreshPictureLocation((sigPictureDrawStartPositionX(l) + sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l)) / 2 + sigDrawPictureSizeHeight(l) / 2, (sigPictureDrawStartPositiony(l) + sigPictureDrawStartPositiony(l) + sigDrawPictureSizeHeight(l)) / 2 - sigDrawPictureSizeWidth(l) / 2, l)
                                RefreshPictureSize(-sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            End If
                            intTurn(l) = Turn.Zero
                    End Select
                    If sizePictureSize(l).Width >= 0 And sizePictureSize(l).Height > 0 Then '第一象限
                    ElseIf sizePictureSize(l).Width < 0 And sizePictureSize(l).Height > 0 Then  '第二象限
                    ElseIf sizePictureSize(l).Width > 0 And sizePictureSize(l).Height < 0 Then  '第四象限
                    ElseIf sizePictureSize(l).Width < 0 And sizePictureSize(l).Height < 0 Then '第三象限
                    End If
                    ' The pen width is sigLineWidth passed through DrawDistanceToShowDistance, the
                    ' same conversion used for the insets of rectangles and ellipses below.
                    Dim shapePen As New Pen(Brushes.Black, DrawDistanceToShowDistance(sigLineWidth(l)))
                    ' A line is drawn from the start point to start plus size with the signs of
                    ' the size as they are, so no quadrant handling is needed.
                    DrawPicture.DrawLine(shapePen, pointPictureStartPosition(l).X, pointPictureStartPosition(l).Y, pointPictureStartPosition(l).X + sizePictureSize(l).Width, pointPictureStartPosition(l).Y + sizePictureSize(l).Height)
                    shapePen.Dispose()
                Case ContainType.Rectangle '画的是空心方框
                    ' An outlined box looks the same after a half turn, so that case is empty.
                    ' Both quarter turns move the box about its corner at start X plus width,
                    ' start Y: start 0, 0 with size 40, 20 becomes start 40, 0 with size -20, 40,
                    ' a box from 20 to 40 across and 0 to 40 down.
                    Select Case intTurn(l) '确定直线的状态
                        Case Turn.Zero
                        Case Turn.TwoSevenZero
                            RefreshPictureLocation(sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l), sigPictureDrawStartPositiony(l), l)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            intTurn(l) = Turn.Zero
                        Case Turn.OneEightZero
                        Case Turn.NineZero
                            RefreshPictureLocation(sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l), sigPictureDrawStartPositiony(l), l)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            intTurn(l) = Turn.Zero
                    End Select
                    Dim shapePen As New Pen(Brushes.Black, DrawDistanceToShowDistance(sigLineWidth(l)))
                    ' DrawRectangle is given positive extents: a negative extent becomes a smaller
                    ' left or top edge and a negated size. Each side is also pulled in by half the
                    ' pen width so the stroke, which is centred on the path, stays inside the
                    ' element's box. Start 10, 10 with size -50, 30, converted half width 2 and
                    ' full width 4 gives x -38, y 12, width 46, height 26. A zero width or height
                    ' matches no branch, and nothing is drawn.
                    If sizePictureSize(l).Width > 0 And sizePictureSize(l).Height > 0 Then '第一象限
                        DrawPicture.DrawRectangle(shapePen, pointPictureStartPosition(l).X + DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y + DrawDistanceToShowDistance(sigLineWidth(l) / 2), sizePictureSize(l).Width - DrawDistanceToShowDistance(sigLineWidth(l)), sizePictureSize(l).Height - DrawDistanceToShowDistance(sigLineWidth(l)))
                    ElseIf sizePictureSize(l).Width < 0 And sizePictureSize(l).Height > 0 Then  '第二象限
                        DrawPicture.DrawRectangle(shapePen, pointPictureStartPosition(l).X + sizePictureSize(l).Width + DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y + DrawDistanceToShowDistance(sigLineWidth(l) / 2), 0 - sizePictureSize(l).Width - DrawDistanceToShowDistance(sigLineWidth(l)), sizePictureSize(l).Height - DrawDistanceToShowDistance(sigLineWidth(l)))
                    ElseIf sizePictureSize(l).Width > 0 And sizePictureSize(l).Height < 0 Then  '第四象限
                        DrawPicture.DrawRectangle(shapePen, pointPictureStartPosition(l).X + DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y + sizePictureSize(l).Height + DrawDistanceToShowDistance(sigLineWidth(l) / 2), sizePictureSize(l).Width - DrawDistanceToShowDistance(sigLineWidth(l)), 0 - sizePictureSize(l).Height - DrawDistanceToShowDistance(sigLineWidth(l)))
                    ElseIf sizePictureSize(l).Width < 0 And sizePictureSize(l).Height < 0 Then '第三象限
                        DrawPicture.DrawRectangle(shapePen, pointPictureStartPosition(l).X + sizePictureSize(l).Width + DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y + sizePictureSize(l).Height + DrawDistanceToShowDistance(sigLineWidth(l) / 2), 0 - sizePictureSize(l).Width - DrawDistanceToShowDistance(sigLineWidth(l)), 0 - sizePictureSize(l).Height - DrawDistanceToShowDistance(sigLineWidth(l)))
                    End If
                    shapePen.Dispose()
                Case ContainType.Ellipse '画的是椭圆
                    ' Turned exactly as the rectangle is.
                    Select Case intTurn(l) '确定直线的状态
                        Case Turn.Zero
                        Case Turn.TwoSevenZero
                            RefreshPictureLocation(sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l), sigPictureDrawStartPositiony(l), l)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            intTurn(l) = Turn.Zero
                        Case Turn.OneEightZero
                        Case Turn.NineZero
                            RefreshPictureLocation(sigPictureDrawStartPositionX(l) + sigDrawPictureSizeWidth(l), sigPictureDrawStartPositiony(l), l)
                            RefreshPictureSize(-sigDrawPictureSizeHeight(l), sigDrawPictureSizeWidth(l), l)
                            intTurn(l) = Turn.Zero
                    End Select
                    Dim shapePen As New Pen(Brushes.Black, DrawDistanceToShowDistance(sigLineWidth(l)))
                    ' Unlike the rectangle branch, negative extents are passed on as they are, and
                    ' the inset is applied toward the inside of the box: the start moves back by
                    ' half the pen and the magnitude shrinks by a full pen. X 10, width -50,
                    ' converted half 2 and full 4 give x 8 and width -46, spanning 8 to -38
                    ' across, the same span the rectangle branch produces.
                    If sizePictureSize(l).Width > 0 And sizePictureSize(l).Height > 0 Then   '第一象限
                        DrawPicture.DrawEllipse(shapePen, pointPictureStartPosition(l).X + DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y + DrawDistanceToShowDistance(sigLineWidth(l) / 2), sizePictureSize(l).Width - DrawDistanceToShowDistance(sigLineWidth(l)), sizePictureSize(l).Height - DrawDistanceToShowDistance(sigLineWidth(l)))
                    ElseIf sizePictureSize(l).Width < 0 And sizePictureSize(l).Height > 0 Then '第二象限
                        DrawPicture.DrawEllipse(shapePen, pointPictureStartPosition(l).X - DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y + DrawDistanceToShowDistance(sigLineWidth(l) / 2), sizePictureSize(l).Width + DrawDistanceToShowDistance(sigLineWidth(l)), sizePictureSize(l).Height - DrawDistanceToShowDistance(sigLineWidth(l)))
                    ElseIf sizePictureSize(l).Width > 0 And sizePictureSize(l).Height < 0 Then  '第四象限
                        DrawPicture.DrawEllipse(shapePen, pointPictureStartPosition(l).X + DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y - DrawDistanceToShowDistance(sigLineWidth(l) / 2), sizePictureSize(l).Width - DrawDistanceToShowDistance(sigLineWidth(l)), sizePictureSize(l).Height + DrawDistanceToShowDistance(sigLineWidth(l)))
                    ElseIf sizePictureSize(l).Width < 0 And sizePictureSize(l).Height < 0 Then '第三象限
                        DrawPicture.DrawEllipse(shapePen, pointPictureStartPosition(l).X - DrawDistanceToShowDistance(sigLineWidth(l) / 2), pointPictureStartPosition(l).Y - DrawDistanceToShowDistance(sigLineWidth(l) / 2), sizePictureSize(l).Width + DrawDistanceToShowDistance(sigLineWidth(l)), sizePictureSize(l).Height + DrawDistanceToShowDistance(sigLineWidth(l)))
                    End If
                    shapePen.Dispose()
            End Select
        Next
        ' Only indexes in the first intSelectedPictureTotal slots of intSelectedPictureCount get a
        ' frame. They are drawn after all elements, so the handles sit on top.
        For i = 0 To intSelectedPictureTotal - 1
            Select Case intContainType(intSelectedPictureCount(i))       '根据选中的要素库下标画出选择框
                Case ContainType.Text
                    ' The frame uses the raw start point and size. New Rectangle with two Points
                    ' converts the second Point to the Size argument, so it gives a width and
                    ' height, not a corner.
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X, pointPictureStartPosition(intSelectedPictureCount(i)).Y), New Point(sizePictureSize(intSelectedPictureCount(i)).Width, sizePictureSize(intSelectedPictureCount(i)).Height)))
                    '最后添加8个小方框
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                Case ContainType.Picture
                    ' Pictures get the same frame and eight handles as text.
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X, pointPictureStartPosition(intSelectedPictureCount(i)).Y), New Point(sizePictureSize(intSelectedPictureCount(i)).Width, sizePictureSize(intSelectedPictureCount(i)).Height)))
                    '最后添加8个小方框 
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                Case ContainType.Line
                    ' A line gets no frame, only a handle at each end: at the start point and at
                    ' start plus size, whatever their signs.
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                Case ContainType.Ellipse
                    ' The ellipse's frame is built per quadrant with positive extents, as the
                    ' rectangle drawing is, but without the pen inset, so it traces the element's
                    ' full box. A zero width or height draws no frame, but the handles below are
                    ' still drawn.
                    If sizePictureSize(intSelectedPictureCount(i)).Width > 0 And sizePictureSize(intSelectedPictureCount(i)).Height > 0 Then  '第一象限
                        DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X, pointPictureStartPosition(intSelectedPictureCount(i)).Y), New Point(sizePictureSize(intSelectedPictureCount(i)).Width, sizePictureSize(intSelectedPictureCount(i)).Height)))
                    ElseIf sizePictureSize(intSelectedPictureCount(i)).Width < 0 And sizePictureSize(intSelectedPictureCount(i)).Height > 0 Then '第二象限
                        DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width, pointPictureStartPosition(intSelectedPictureCount(i)).Y), New Point(0 - sizePictureSize(intSelectedPictureCount(i)).Width, sizePictureSize(intSelectedPictureCount(i)).Height)))
                    ElseIf sizePictureSize(intSelectedPictureCount(i)).Width > 0 And sizePictureSize(intSelectedPictureCount(i)).Height < 0 Then  '第四象限
                        DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height), New Point(sizePictureSize(intSelectedPictureCount(i)).Width, 0 - sizePictureSize(intSelectedPictureCount(i)).Height)))
                    ElseIf sizePictureSize(intSelectedPictureCount(i)).Width < 0 And sizePictureSize(intSelectedPictureCount(i)).Height < 0 Then '第三象限
                        DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height), New Point(0 - sizePictureSize(intSelectedPictureCount(i)).Width, 0 - sizePictureSize(intSelectedPictureCount(i)).Height)))
                    End If
                    ' Handles use the raw start and size, so with negative extents they still land
                    ' on the box's corners and edge midpoints, only in mirrored order.
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                Case ContainType.Rectangle
                    ' A rectangle gets handles but no separate frame, since its own outline
                    ' already marks the box.
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height / 2 - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width / 2 - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.FillRectangle(Brushes.LightBlue, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
                    DrawPicture.DrawRectangle(Pens.Black, New Rectangle(New Point(pointPictureStartPosition(intSelectedPictureCount(i)).X + sizePictureSize(intSelectedPictureCount(i)).Width - 4, pointPictureStartPosition(intSelectedPictureCount(i)).Y + sizePictureSize(intSelectedPictureCount(i)).Height - 4), New Point(8, 8)))
            End Select
        Next
        ' Released only here, after both the element pass and the selection pass.
        DrawPicture.Dispose()
    End Function

    ''' <summary>
    ''' Draws one text decoration line with a pen that is released as soon as it is drawn.
    ''' </summary>
    Private Sub DrawDecorationLine(ByVal g As Graphics, ByVal lineBrush As Brush, ByVal lineWidth As Single, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' The Using block disposes the pen once the line is drawn, even if DrawLine throws, so the
        ' many per-character calls leave no pens open. The brush is only read: callers pass the
        ' shared Brushes.Black or Brushes.White, which are not disposed here.
        Using linePen As New Pen(lineBrush, lineWidth)
            g.DrawLine(linePen, x1, y1, x2, y2)
        End Using
    End Sub

End Class
