' Rebuilds the whole canvas bitmap Data.bitmapWholeDrawPicture from the per-item arrays in Data,
' enlarged by Data.intAccurance, and paints the items in index order so later items cover earlier
' ones. Pictures, lines, rectangles and ellipses apply any pending turn or mirror once. They
' update their stored location and size through FunctionCollection and clear the pending flag.
' Text items are rendered again into Data.bitmapActivePicture on every call, so their turn and
' mirror are reapplied each time and the flags stay set. Multiline text is assembled from one
' measured bitmap per character, while ring text is handed to TextOnPath. All drawing and
' measuring goes through one Graphics on the canvas, which is disposed at the end.
Imports System.Drawing.Drawing2D, System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns no value; its results are the new canvas bitmap and the per-item arrays in Data,
    ''' which it changes as it goes.
    ''' </summary>
    Public Function RefreshDrawActive()
        '重绘整个主窗口
        Data.bitmapWholeDrawPicture = New Bitmap(Data.intActiveFormW * Data.intAccurance, Data.intActiveFormH * Data.intAccurance)
        Dim g_W As Graphics
        ' g paints the canvas and also serves every MeasureString call in the text branches, so
        ' character cells are sized against the canvas Graphics.
        Dim g As Graphics = Graphics.FromImage(Data.bitmapWholeDrawPicture)

        g.Clear(Color.White)

        Dim f2 As Single = 10

        ' Items are painted in index order, so an item with a higher index covers lower ones where
        ' they overlap.
        For i As Integer = 0 To Data.intPictureCount - 1
            Select Case Data.intContainType(i)
                Case ContainType.Picture
                    '图片
                    Select Case Data.intTurn(i)
                        ' RotateFlip turns the stored bitmap in place, so intTurn is reset to
                        ' Turn.Zero to keep the next redraw from turning it again. Quarter turns
                        ' (3 and 1) also pass height and width swapped to RefreshPictureSize so
                        ' the frame matches the turned bitmap: a 40 by 20 item becomes 20 by 40.
                        Case Is = 3
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.Rotate270FlipNone)
                            FunctionCollection.RefreshPictureSize(Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            Data.intTurn(i) = Turn.Zero
                        Case Is = 2
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.Rotate180FlipNone)
                            Data.intTurn(i) = Turn.Zero
                        Case Is = 1
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.Rotate90FlipNone)
                            FunctionCollection.RefreshPictureSize(Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            Data.intTurn(i) = Turn.Zero
                    End Select
                    ' Mirroring is likewise applied once to the bitmap and the flag is cleared. 1
                    ' flips left to right and 2 flips top to bottom; neither changes the size.
                    Select Case Data.intMirror(i)
                        Case Is = 1
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.RotateNoneFlipX)
                            Data.intMirror(i) = Mirror.None
                        Case Is = 2
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.RotateNoneFlipY)
                            Data.intMirror(i) = Mirror.None
                    End Select

                    ' The stored position and size are in draw units and are multiplied by
                    ' intAccurance to land on the enlarged canvas.
                    g.DrawImage(Data.bitmapActivePicture(i), New Rectangle(Data.sigPictureDrawStartPositionX(i) * Data.intAccurance, Data.sigPictureDrawStartPositiony(i) * Data.intAccurance, Data.sigDrawPictureSizeWidth(i) * Data.intAccurance, Data.sigDrawPictureSizeHeight(i) * Data.intAccurance))
                ' Text bitmaps are rebuilt from the string and settings on every call, replacing
                ' Data.bitmapActivePicture(i).
                Case ContainType.Text
                    '文字
                    If Data.intTextType(i) = TextType.Multiline Then
                        '普通文字
                        Dim stringLines2 As Integer = 0
                        ' fontWidth2 and stringLines2 end up as the width and height of the text
                        ' block bitmap, with the width and height proportions already applied.
                        Dim fontWidth2 As Integer = 0
                        Dim fontWidth As Integer
                        Dim fontHeight As Integer
                        ' The font size is rescaled by intShowAccurance: size 12 with
                        ' intShowAccurance 50 gives 12 / 50 * 100 = 24 points.
                        Dim newfont As New Font(Data.fontTextFont(i).Name, (Data.fontTextFont(i).Size / Data.intShowAccurance) * 100, Data.fontTextFont(i).Style)
                        ' textLine gets one slot per line-feed-separated line, so its last index
                        ' equals the number of line feeds, which is also the final value of
                        ' lineCount. Lines with no characters keep Nothing in their slot.
                        Dim textLine As String() = New String(Data.strTextString(i).Split(vbLf).Length - 1) {}
                        ' textString holds one bitmap per character, indexed as
                        ' textString(line)(column). It starts empty and grows with ReDim Preserve
                        ' as characters arrive.
                        Dim textString()() As Bitmap = New Bitmap(-1)() {}

                        Dim lineCount As Integer = 0
                        Dim singleLineWordCount As Integer = 0
                        Dim mostWordLine As Integer = 0
                        Dim maxWord As Integer = 0

                        ' Only a line feed ends a line; any other character, a carriage return
                        ' included, gets its own cell.
                        For xx As Integer = 0 To Data.strTextString(i).Length - 1
                            If Data.strTextString(i)(xx) <> vbLf Then
                                ' Growing the outer array straight to lineCount leaves the rows of
                                ' skipped empty lines as Nothing. Later loops test those lines
                                ' through textLine and never read their textString row.
                                ReDim Preserve textString(lineCount)
                                ReDim Preserve textString(lineCount)(singleLineWordCount)
                                textString(lineCount)(singleLineWordCount) = New Bitmap(10, 10)
                                textLine(lineCount) = textLine(lineCount) & Data.strTextString(i)(xx)
                                g_W = Graphics.FromImage(textString(lineCount)(singleLineWordCount))
                                g_W.Dispose()
                                textString(lineCount)(singleLineWordCount).Dispose()
                                ' Each character is measured alone with the canvas Graphics and
                                ' gets a bitmap of that size rounded by CInt, so cells of
                                ' different glyphs can differ in width and height.
                                Dim stringsize As Drawing.SizeF = g.MeasureString(Data.strTextString(i)(xx), newfont)
                                textString(lineCount)(singleLineWordCount) = New Bitmap(CInt(stringsize.Width), CInt(stringsize.Height))
                                g_W = Graphics.FromImage(textString(lineCount)(singleLineWordCount))
                                ' In inverted mode the cell is filled black and the glyph is drawn
                                ' white; otherwise the glyph is drawn black on the new bitmap's
                                ' initial background.
                                If Not Data.bolTextOpposite(i) Then
                                    g_W.DrawString(Data.strTextString(i)(xx), newfont, Brushes.Black, New Point(0, 0))
                                Else
                                    g_W.Clear(Color.Black)
                                    g_W.DrawString(Data.strTextString(i)(xx), newfont, Brushes.White, New Point(0, 0))
                                End If
                                g_W.Dispose()
                                singleLineWordCount += 1
                            Else
                                ' A line feed closes the current line. Only non-empty lines
                                ' compete, ranked by their Encoding.Default byte count rather than
                                ' character count or pixel width. Only a strictly larger count
                                ' takes over, so on a tie the earlier line stays.
                                lineCount += 1
                                If singleLineWordCount > 0 Then
                                    If mostWordLine = 0 Then
                                        If Encoding.Default.GetByteCount(textLine(lineCount - 1)) > Encoding.Default.GetByteCount(textLine(mostWordLine) & "") Then
                                            maxWord = singleLineWordCount
                                            mostWordLine = lineCount
                                        End If
                                    Else
                                        ' After a win, comparisons use the recorded line at
                                        ' mostWordLine - 1, which is never Nothing because only
                                        ' non-empty lines are recorded.
                                        If Encoding.Default.GetByteCount(textLine(lineCount - 1)) > Encoding.Default.GetByteCount(textLine(mostWordLine - 1)) Then
                                            maxWord = singleLineWordCount
                                            mostWordLine = lineCount
                                        End If
                                    End If
                                End If
                                singleLineWordCount = 0
                            End If
                        Next

                        ' The last line has no line feed after it, so it is compared here. Example
                        ' for "ab", "abcd", "x": the scan leaves mostWordLine 2 ("abcd", 1-based),
                        ' "x" does not beat it, and subtracting 1 gives index 1.
                        If mostWordLine > 0 Then
                            If singleLineWordCount > 0 Then
                                If Encoding.Default.GetByteCount(textLine(lineCount)) > Encoding.Default.GetByteCount(textLine(mostWordLine - 1)) Then
                                    maxWord = singleLineWordCount
                                    mostWordLine = lineCount + 1
                                End If
                            End If
                            mostWordLine = mostWordLine - 1
                        Else
                            If mostWordLine = 0 Then
                                If singleLineWordCount > 0 Then
                                    If Encoding.Default.GetByteCount(textLine(lineCount)) > Encoding.Default.GetByteCount(textLine(mostWordLine) & "") Then
                                        maxWord = singleLineWordCount
                                        mostWordLine = lineCount
                                    End If
                                End If
                            End If
                        End If

                        ' The 好 glyph in the scaled font is the reference cell. Its height sizes
                        ' empty lines, line gaps, pen widths and decoration offsets, and its width
                        ' and height size the blank cell used for text with no characters.
                        fontWidth = g.MeasureString("好", newfont).Width

                        fontHeight = g.MeasureString("好", newfont).Height
                        If g_W IsNot Nothing Then g_W.Dispose()
                        ' A text with no character at all gets one blank cell of the 好 size, as on
                        ' the canvas.
                        If textString.Length = 0 Then textString = {New Bitmap() {New Bitmap(fontWidth, fontHeight)}}

                        ' Width of the longest line: each character after the first adds its width
                        ' plus intWordDis percent of the character before it as the gap. Example: three 20 px
                        ' glyphs with intWordDis 50 give 20 + 30 + 30 = 80, and sigTextWidthPro
                        ' 1.5 then gives 120. The line was chosen by byte count, so this is that
                        ' line's width, not a pixel measure of every line.
                        For yy As Integer = 0 To textString(mostWordLine).Length - 1
                            If yy <> 0 Then
                                fontWidth2 = textString(mostWordLine)(yy).Width + fontWidth2 + textString(mostWordLine)(yy - 1).Width * Data.intWordDis(i) / 100
                            Else
                                fontWidth2 = textString(mostWordLine)(yy).Width + fontWidth2
                            End If
                        Next
                        fontWidth2 = fontWidth2 * Data.sigTextWidthPro(i)
                        ' Line heights are summed from each non-empty line's first cell and from
                        ' fontHeight for empty lines. The loop visits lineCount + 1 lines because
                        ' lineCount is the last 0-based index.
                        For yy As Integer = 0 To lineCount
                            '计算计算所需的图像高度
                            '总高度为 每行单字的最大高度+相隔的距离
                            If Not textLine(yy) = "" Then
                                stringLines2 = textString(yy)(0).Height + stringLines2
                            Else
                                stringLines2 = fontHeight + stringLines2
                            End If
                        Next
                        ' Gaps fall only between lines, so there are lineCount of them, each
                        ' intTextDis percent of fontHeight. Example: three 24 px lines, intTextDis
                        ' 50 and sigTextHeightPro 1 give (72 + 2 * 0.5 * 24) * 1 = 96.
                        stringLines2 = (stringLines2 + lineCount * Data.intTextDis(i) / 100 * fontHeight) * Data.sigTextHeightPro(i)
                        ' Pen widths follow the reference height: fontHeight 46 gives an underline
                        ' pen of 2 and a middle-line pen of 1.84.
                        Dim penUnderlineBlack As New Pen(Brushes.Black, fontHeight / 23)
                        Dim penStrikeBlack As New Pen(Brushes.Black, fontHeight / 25)
                        Dim penUnderlineWhite As New Pen(Brushes.White, fontHeight / 23)
                        Dim penStrikeWhite As New Pen(Brushes.White, fontHeight / 25)
                        ' Each alignment branch disposes this Graphics and reopens one on the new
                        ' block bitmap. If the alignment matches none of the three, the old bitmap
                        ' stays and this Graphics is disposed after the Select.
                        g_W = Graphics.FromImage(Data.bitmapActivePicture(i))

                        '向位图里面写文字
                        Select Case Data.intTextHorizentalType(i)
                            Case TextHorizentalType.Left
                                '左对齐
                                g_W.Dispose()
                                ' All three alignments build a block of the same size, so
                                ' alignment only changes where each line starts inside it.
                                Data.bitmapActivePicture(i) = New Bitmap(fontWidth2, stringLines2)
                                g_W = Graphics.FromImage(Data.bitmapActivePicture(i))
                                If Data.bolTextOpposite(i) Then
                                    g_W.Clear(Color.Black)
                                End If
                                Dim ny As Integer = 0
                                Dim nx As Integer = 0

                                For x As Integer = 0 To lineCount
                                    ' An empty line holds Nothing in textLine, which VB's = treats
                                    ' as equal to "", so that line only moves the pen down.
                                    If Not textLine(x) = "" Then
                                        For y As Integer = 0 To textString(x).Length - 1
                                            Dim oldx As Integer = nx
                                            ' Each cell is stretched by the width and height
                                            ' proportions as it is drawn.
                                            g_W.DrawImage(textString(x)(y), nx, ny, textString(x)(y).Width * Data.sigTextWidthPro(i), textString(x)(y).Height * Data.sigTextHeightPro(i))
                                            ' The advance after a character is its scaled width
                                            ' plus intWordDis percent of that scaled width: a 20
                                            ' px cell with intWordDis 50 and sigTextWidthPro 1.5
                                            ' moves 30 + 15 = 45.
                                            nx = nx + textString(x)(y).Width * Data.sigTextWidthPro(i) + Data.intWordDis(i) / 100 * textString(x)(y).Width * Data.sigTextWidthPro(i)
                                            ' Decorations are drawn per character from oldx to the
                                            ' new pen position, so they also span the gap after it
                                            ' and join into one line. Case 3 draws at half the
                                            ' reference height, case 1 at four fifths, and case 2
                                            ' draws both. The pen colour follows inverted mode so
                                            ' the lines match the glyphs.
                                            Select Case Data.intFontStyle(i)
                                                Case Is = 3
                                                    '上划线
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penStrikeBlack, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                    Else
                                                        g_W.DrawLine(penStrikeWhite, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                    End If
                                                Case Is = 2
                                                    '镂空
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penStrikeBlack, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                        g_W.DrawLine(penUnderlineBlack, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    Else
                                                        g_W.DrawLine(penStrikeWhite, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                        g_W.DrawLine(penUnderlineWhite, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    End If
                                                Case Is = 1
                                                    '底划线
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penUnderlineBlack, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    Else
                                                        g_W.DrawLine(penUnderlineWhite, oldx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), nx, ny + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    End If
                                            End Select
                                        Next
                                        ' The next line starts below this line's first cell plus
                                        ' the same gap counted in the height total, which keeps
                                        ' the rows inside stringLines2.
                                        ny = ny + textString(x)(0).Height * Data.sigTextHeightPro(i) + Data.intTextDis(i) / 100 * fontHeight * Data.sigTextHeightPro(i)
                                        nx = 0
                                    Else
                                        ny = ny + fontHeight * Data.sigTextHeightPro(i) + Data.intTextDis(i) / 100 * fontHeight * Data.sigTextHeightPro(i)
                                        nx = 0
                                    End If
                                Next
                            Case TextHorizentalType.Middle
                                '居中
                                g_W.Dispose()
                                Data.bitmapActivePicture(i) = New Bitmap(fontWidth2, stringLines2)
                                g_W = Graphics.FromImage(Data.bitmapActivePicture(i))
                                If Data.bolTextOpposite(i) Then
                                    g_W.Clear(Color.Black)
                                End If
                                Dim zoomx As Integer = 0
                                Dim zoomy As Integer = 0
                                ' longx gathers the scaled width of the current line and is reset
                                ' after each non-empty line.
                                Dim longx As Integer = 0

                                For x As Integer = 0 To lineCount
                                    If Not textLine(x) = "" Then
                                        For y As Integer = 0 To textString(x).Length - 1
                                            ' Here the gap is added for the previous character, so
                                            ' the last character adds none and the measured width
                                            ' ends at its right edge.
                                            If y = 0 Then
                                                longx = textString(x)(y).Width * Data.sigTextWidthPro(i) + longx
                                            Else
                                                longx = textString(x)(y).Width * Data.sigTextWidthPro(i) + textString(x)(y - 1).Width * Data.intWordDis(i) / 100 * Data.sigTextWidthPro(i) + longx
                                            End If
                                        Next
                                        ' Centring puts half of the spare width before the line: a
                                        ' 60 px line in a 120 px block starts at 120 / 2 - 60 / 2
                                        ' = 30.
                                        zoomx = fontWidth2 / 2 - longx / 2
                                        For y As Integer = 0 To textString(x).Length - 1
                                            Dim oldx As Integer = zoomx
                                            g_W.DrawImage(textString(x)(y), zoomx, zoomy, textString(x)(y).Width * Data.sigTextWidthPro(i), textString(x)(y).Height * Data.sigTextHeightPro(i))
                                            ' The advance and the decorations below work as in
                                            ' left alignment, measured from zoomy.
                                            zoomx = zoomx + textString(x)(y).Width * Data.sigTextWidthPro(i) + Data.intWordDis(i) / 100 * textString(x)(y).Width * Data.sigTextWidthPro(i)
                                            Select Case Data.intFontStyle(i)
                                                Case Is = 3
                                                    '上划线
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penStrikeBlack, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                    Else
                                                        g_W.DrawLine(penStrikeWhite, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                    End If
                                                Case Is = 2
                                                    '镂空
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penStrikeBlack, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                        g_W.DrawLine(penUnderlineBlack, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    Else
                                                        g_W.DrawLine(penStrikeWhite, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                        g_W.DrawLine(penUnderlineWhite, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    End If
                                                Case Is = 1
                                                    '底划线
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penUnderlineBlack, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    Else
                                                        g_W.DrawLine(penUnderlineWhite, oldx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), zoomx, zoomy + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    End If
                                            End Select
                                        Next
                                        ' The row advance and the resets below prepare the next
                                        ' line.
                                        zoomy = zoomy + textString(x)(0).Height * Data.sigTextHeightPro(i) + Data.intTextDis(i) / 100 * fontHeight * Data.sigTextHeightPro(i)
                                        zoomx = 0
                                        longx = 0
                                    Else
                                        zoomy = zoomy + fontHeight * Data.sigTextHeightPro(i) + Data.intTextDis(i) / 100 * fontHeight * Data.sigTextHeightPro(i)
                                    End If
                                Next
                            Case TextHorizentalType.Right
                                '右对齐
                                g_W.Dispose()
                                Data.bitmapActivePicture(i) = New Bitmap(fontWidth2, stringLines2)
                                g_W = Graphics.FromImage(Data.bitmapActivePicture(i))
                                If Data.bolTextOpposite(i) Then
                                    g_W.Clear(Color.Black)
                                End If
                                Dim xy As Integer = 0
                                Dim yx As Integer = 0
                                Dim longx As Integer = 0

                                For x As Integer = 0 To lineCount
                                    If Not textLine(x) = "" Then
                                        For y As Integer = 0 To textString(x).Length - 1
                                            If y = 0 Then
                                                longx = textString(x)(y).Width * Data.sigTextWidthPro(i) + longx
                                            Else
                                                longx = textString(x)(y).Width * Data.sigTextWidthPro(i) + textString(x)(y - 1).Width * Data.intWordDis(i) / 100 * Data.sigTextWidthPro(i) + longx
                                            End If
                                        Next
                                        ' The line's end is placed on the block's right edge: a 60
                                        ' px line in a 120 px block starts at 120 - 60 = 60.
                                        xy = fontWidth2 - longx
                                        For y As Integer = 0 To textString(x).Length - 1
                                            Dim oldx As Integer = xy
                                            g_W.DrawImage(textString(x)(y), xy, yx, textString(x)(y).Width * Data.sigTextWidthPro(i), textString(x)(y).Height * Data.sigTextHeightPro(i))
                                            xy = xy + textString(x)(y).Width * Data.sigTextWidthPro(i) + Data.intWordDis(i) / 100 * textString(x)(y).Width * Data.sigTextWidthPro(i)
                                            Select Case Data.intFontStyle(i)
                                                Case Is = 3
                                                    '上划线
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penStrikeBlack, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                    Else
                                                        g_W.DrawLine(penStrikeWhite, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                    End If
                                                Case Is = 2
                                                    '镂空
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penStrikeBlack, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                        g_W.DrawLine(penUnderlineBlack, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    Else
                                                        g_W.DrawLine(penStrikeWhite, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) / 2))
                                                        g_W.DrawLine(penUnderlineWhite, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    End If
                                                Case Is = 1
                                                    '底划线
                                                    If Not Data.bolTextOpposite(i) Then
                                                        g_W.DrawLine(penUnderlineBlack, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    Else
                                                        g_W.DrawLine(penUnderlineWhite, oldx, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5), xy, yx + CInt(fontHeight * Data.sigTextHeightPro(i) * 4 / 5))
                                                    End If
                                            End Select
                                        Next
                                        yx = yx + textString(x)(0).Height * Data.sigTextHeightPro(i) + Data.intTextDis(i) / 100 * fontHeight * Data.sigTextHeightPro(i)
                                        xy = 0
                                        longx = 0
                                    Else
                                        yx = yx + fontHeight * Data.sigTextHeightPro(i) + Data.intTextDis(i) / 100 * fontHeight * Data.sigTextHeightPro(i)
                                    End If
                                Next
                        End Select
                        ' Once the block is drawn, the Graphics, scaled font and pens are
                        ' released, and the per-character bitmaps go to
                        ' FunctionCollection.DisposeCharacterBitmaps because the block bitmap now
                        ' holds their pixels.
                        g_W.Dispose()
                        newfont.Dispose()
                        penUnderlineBlack.Dispose()
                        penStrikeBlack.Dispose()
                        penUnderlineWhite.Dispose()
                        penStrikeWhite.Dispose()
                        FunctionCollection.DisposeCharacterBitmaps(textString)
                    ElseIf Data.intTextType(i) = TextType.Circle Then
                        ' Ring text is rendered by TextOnPath along an ellipse path and uses the
                        ' item's font as stored, without the intShowAccurance rescaling of the
                        ' multiline branch.
                        Dim np As New TextOnPath
                        Dim textonpath As New GraphicsPath
                        '环绕文字
                        np.FontTOP = Data.fontTextFont(i)
                        np.FillColorTOP = Color.Black
                        np.ColorTOP = Color.Black
                        np.TextTOP = Data.strTextString(i)
                        np.ShowPath = True
                        np.PathDirectionTOP = Data.intTextTurnDir(i)
                        np.PathAlignTOP = Data.intTextStartAngel(i)
                        ' intTextAngel feeds the letter spacing percentage, and intTextStartAngel
                        ' feeds the path alignment.
                        np.LetterSpacePercentage = Data.intTextAngel(i)
                        np.TextPathPosition = TextPosition.OverPath

                        ' The path is a circle with a diameter of twice sigTextR, and both sizes
                        ' are written back to Data on every redraw.
                        Data.sigTextEllipesWidth(i) = Data.sigTextR(i) * 2
                        Data.sigTextEllipesHeight(i) = Data.sigTextR(i) * 2
                        ' The circle is offset by the height of 好 in the item's font on both axes,
                        ' which leaves that margin above and to the left of it. Its size is
                        ' converted with DrawDistanceToShowDistance before the path is built.
                        textonpath.AddEllipse(g.MeasureString("好", Data.fontTextFont(i)).Height, g.MeasureString("好", Data.fontTextFont(i)).Height, CSng(FunctionCollection.DrawDistanceToShowDistance(Data.sigTextEllipesWidth(i))), CSng(FunctionCollection.DrawDistanceToShowDistance(Data.sigTextEllipesHeight(i))))
                        np.PathDataTOP = textonpath.PathData
                        ' The rendered bitmap replaces the item's bitmap. Its pixel size is
                        ' converted back with ShowDistanceToDrawDistance and stored as the item
                        ' size, so the frame follows the ring.
                        Data.bitmapActivePicture(i) = np.TextOnPathBitmap
                        FunctionCollection.RefreshPictureSize(CSng(FunctionCollection.ShowDistanceToDrawDistance(Data.bitmapActivePicture(i).Width)), CSng(FunctionCollection.ShowDistanceToDrawDistance(Data.bitmapActivePicture(i).Height)), i)
                    End If
                    ' The text bitmap was just rebuilt unturned, so the turn and mirror are
                    ' applied again on each redraw and the flags are left set, unlike the picture
                    ' branch.
                    Select Case Data.intTurn(i)
                        Case Is = 3
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.Rotate270FlipNone)
                        Case Is = 2
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.Rotate180FlipNone)
                        Case Is = 1
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.Rotate90FlipNone)
                    End Select
                    Select Case Data.intMirror(i)
                        Case Is = 1
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.RotateNoneFlipX)
                        Case Is = 2
                            Data.bitmapActivePicture(i).RotateFlip(RotateFlipType.RotateNoneFlipY)
                    End Select
                    ' The size goes through DrawDistanceToDrawAccDistance, while the position is
                    ' multiplied by intAccurance directly.
                    g.DrawImage(Data.bitmapActivePicture(i), New Rectangle(Data.sigPictureDrawStartPositionX(i) * Data.intAccurance, Data.sigPictureDrawStartPositiony(i) * Data.intAccurance, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i))))
                Case ContainType.Line
                    '直线
                    Select Case Data.intTurn(i)
                        ' A segment turned a quarter or three quarters covers the same points, so
                        ' cases 3 and 1 run the same code; case 2 leaves the segment as it is.
                        ' Both branches keep the centre (x + w / 2, y + h / 2) and swap the
                        ' extents, giving the same segment with its ends exchanged. The sign of
                        ' sizePictureSize(i).Height decides which end becomes the start.
                        Case Is = 3
                            If Data.sizePictureSize(i).Height > 0 Then
                                ' The location is computed first, from the current start and size,
                                ' and then the size is passed with height and width swapped.
                                FunctionCollection.RefreshPictureLocation(((Data.sigPictureDrawStartPositionX(i) + Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i)) / 2 - Data.sigDrawPictureSizeHeight(i) / 2), (Data.sigPictureDrawStartPositiony(i) + Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i)) / 2 + Data.sigDrawPictureSizeWidth(i) / 2, i)
                                FunctionCollection.RefreshPictureSize(Data.sigDrawPictureSizeHeight(i), -Data.sigDrawPictureSizeWidth(i), i)
                            Else
                                ' Example: start (10, 10) and size (20, 0) have centre (20, 10);
                                ' this branch sets start (20, 0) and size (0, 20), a vertical
                                ' segment through the same centre.
                                FunctionCollection.RefreshPictureLocation((Data.sigPictureDrawStartPositionX(i) + Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i)) / 2 + Data.sigDrawPictureSizeHeight(i) / 2, (Data.sigPictureDrawStartPositiony(i) + Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i)) / 2 - Data.sigDrawPictureSizeWidth(i) / 2, i)
                                FunctionCollection.RefreshPictureSize(-Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            End If

                            Data.intTurn(i) = Turn.Zero
                        Case Is = 2
                        Case Is = 1
                            If Data.sizePictureSize(i).Height > 0 Then
                                FunctionCollection.RefreshPictureLocation(((Data.sigPictureDrawStartPositionX(i) + Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i)) / 2 - Data.sigDrawPictureSizeHeight(i) / 2), (Data.sigPictureDrawStartPositiony(i) + Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i)) / 2 + Data.sigDrawPictureSizeWidth(i) / 2, i)
                                FunctionCollection.RefreshPictureSize(Data.sigDrawPictureSizeHeight(i), -Data.sigDrawPictureSizeWidth(i), i)
                            Else
                                FunctionCollection.RefreshPictureLocation((Data.sigPictureDrawStartPositionX(i) + Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i)) / 2 + Data.sigDrawPictureSizeHeight(i) / 2, (Data.sigPictureDrawStartPositiony(i) + Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i)) / 2 - Data.sigDrawPictureSizeWidth(i) / 2, i)
                                FunctionCollection.RefreshPictureSize(-Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            End If
                            Data.intTurn(i) = Turn.Zero
                    End Select
                    ' The pen width and both end points are converted with
                    ' DrawDistanceToDrawAccDistance. The end point is the start plus the size, so
                    ' a negative size component draws toward smaller coordinates.
                    Using penLine As New Pen(Brushes.Black, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigLineWidth(i)))
                        g.DrawLine(penLine, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) + Data.sigPictureDrawStartPositiony(i)))
                    End Using
                Case ContainType.Rectangle
                    Select Case Data.intTurn(i)
                        Case Is = 3
                            ' Quarter turns move the start to the old top-right corner (x + w, y)
                            ' and make the size (-h, w). Example: x 10, y 10, w 40, h 20 gives
                            ' start (50, 10) and size (-20, 40), a box spanning x 30 to 50 and y
                            ' 10 to 50. A half turn changes nothing.
                            FunctionCollection.RefreshPictureLocation(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i), Data.sigPictureDrawStartPositiony(i), i)
                            FunctionCollection.RefreshPictureSize(-Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            Data.intTurn(i) = Turn.Zero
                        Case Is = 2
                        Case Is = 1
                            FunctionCollection.RefreshPictureLocation(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i), Data.sigPictureDrawStartPositiony(i), i)
                            FunctionCollection.RefreshPictureSize(-Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            Data.intTurn(i) = Turn.Zero
                    End Select
                    Dim penShape As New Pen(Brushes.Black, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigLineWidth(i)))
                    If Data.sizePictureSize(i).Width > 0 And Data.sizePictureSize(i).Height > 0 Then
                        g.DrawRectangle(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i) - Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) - Data.sigLineWidth(i)))
                    ElseIf Data.sizePictureSize(i).Width < 0 And Data.sizePictureSize(i).Height > 0 Then
                        g.DrawRectangle(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(-Data.sigDrawPictureSizeWidth(i) - Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) - Data.sigLineWidth(i)))
                    ElseIf Data.sizePictureSize(i).Width > 0 And Data.sizePictureSize(i).Height < 0 Then
                        g.DrawRectangle(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i) - Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(-Data.sigDrawPictureSizeHeight(i) - Data.sigLineWidth(i)))
                    ElseIf Data.sizePictureSize(i).Width < 0 And Data.sizePictureSize(i).Height < 0 Then
                        g.DrawRectangle(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(-Data.sigDrawPictureSizeWidth(i) - Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(-Data.sigDrawPictureSizeHeight(i) - Data.sigLineWidth(i)))
                    End If
                    penShape.Dispose()
                Case ContainType.Ellipse
                    ' Quarter turns move and resize the ellipse's box exactly as the rectangle
                    ' branch does.
                    Select Case Data.intTurn(i)
                        Case Is = 3
                            FunctionCollection.RefreshPictureLocation(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i), Data.sigPictureDrawStartPositiony(i), i)
                            FunctionCollection.RefreshPictureSize(-Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            Data.intTurn(i) = Turn.Zero
                        Case Is = 2
                        Case Is = 1
                            FunctionCollection.RefreshPictureLocation(Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i), Data.sigPictureDrawStartPositiony(i), i)
                            FunctionCollection.RefreshPictureSize(-Data.sigDrawPictureSizeHeight(i), Data.sigDrawPictureSizeWidth(i), i)
                            Data.intTurn(i) = Turn.Zero
                    End Select
                    Dim penShape As New Pen(Brushes.Black, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigLineWidth(i)))
                    If Data.sizePictureSize(i).Width > 0 And Data.sizePictureSize(i).Height > 0 Then
                        g.DrawEllipse(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i) - Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) - Data.sigLineWidth(i)))
                    ElseIf Data.sizePictureSize(i).Width < 0 And Data.sizePictureSize(i).Height > 0 Then
                        g.DrawEllipse(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) - Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i) + Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) - Data.sigLineWidth(i)))
                    ElseIf Data.sizePictureSize(i).Width > 0 And Data.sizePictureSize(i).Height < 0 Then
                        g.DrawEllipse(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) + Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) - Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i) - Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) + Data.sigLineWidth(i)))
                    ElseIf Data.sizePictureSize(i).Width < 0 And Data.sizePictureSize(i).Height < 0 Then
                        g.DrawEllipse(penShape, FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositionX(i) - Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigPictureDrawStartPositiony(i) - Data.sigLineWidth(i) / 2), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeWidth(i) + Data.sigLineWidth(i)), FunctionCollection.DrawDistanceToDrawAccDistance(Data.sigDrawPictureSizeHeight(i) + Data.sigLineWidth(i)))
                    End If
                    penShape.Dispose()
            End Select
        Next

        ' Only the canvas Graphics is disposed; the finished canvas stays in
        ' Data.bitmapWholeDrawPicture as the result.
        g.Dispose()
    End Function


End Class
