' Keeps per-item layout data for the items on the drawing and converts between millimetre drawing
' units and display units. Each item's properties live at the same index in many parallel global
' arrays, so RedimPreData or RedimData must size all of them before any index is used.
' RefreshPictureSize and RefreshPictureLocation keep each item's millimetre values and derived
' display values in step. PassData, PassDataDifArray and PassDataFromDifArray copy one item's
' presets between slots, or between the global arrays and a ContainProperty array.
' RefreshSelectOject reports the millimetre bounding box of the selection on the status bar, and
' Black turns a region of a bitmap into pure black and white using intThreshold.
Imports System.Drawing.Printing

Partial Module FunctionCollection
    '把实际绘图距离转化为显示距离
    Public Function ShowDistanceToDrawDistance(ByVal x As Single)
        ' Inverse of DrawDistanceToShowDistance: multiplies by 100 and then divides by
        ' intAccurance and by intShowAccurance. With intAccurance 10 and intShowAccurance 20, 10
        ' becomes 10*100/10/20 = 5. With no As clause the result is an Object, so callers convert
        ' it.
        Return x * 100 / intAccurance / intShowAccurance
    End Function

    '把显示距离转化为实际距离
    Public Function DrawDistanceToShowDistance(ByVal x As Single)
        ' Multiplies by both factors and divides by 100, so with intAccurance 10 and
        ' intShowAccurance 20, 5 millimetres becomes 5*10*20/100 = 10 display units.
        ' RefreshPictureSize and RefreshPictureLocation use it to derive display values from
        ' millimetres.
        Return x * intAccurance * intShowAccurance / 100
    End Function


    ''' <summary>
    ''' Releases the per-character bitmaps of a straight text, one row per line; rows of empty
    ''' lines are Nothing.
    ''' </summary>
    Public Sub DisposeCharacterBitmaps(ByVal lines As Bitmap()())
        ' Rows that are Nothing are skipped, but each entry of a non-Nothing row is disposed
        ' without a check, so such rows must hold only Bitmaps. The array still refers to the
        ' disposed bitmaps afterwards, so they must not be drawn again.
        For Each bitmapLine As Bitmap() In lines
            If bitmapLine IsNot Nothing Then
                For Each bitmapCharacter As Bitmap In bitmapLine
                    bitmapCharacter.Dispose()
                Next
            End If
        Next
    End Sub

    '刷新容器大小：绘图大小（毫米）与显示大小同步
    Public Sub RefreshPictureSize(ByVal w As Single, ByVal h As Single, ByVal index As Integer)
        ' The millimetre values are the source and the display size is derived from them. CInt
        ' rounds to the nearest integer with halves going to even, so 2.5 gives 2 and 3.5 gives 4.
        ' Setting only one of these arrays elsewhere lets the display size and the stored
        ' millimetres disagree.
        sigDrawPictureSizeWidth(index) = w
        sigDrawPictureSizeHeight(index) = h
        sizePictureSize(index) = New Size(CInt(DrawDistanceToShowDistance(w)), CInt(DrawDistanceToShowDistance(h)))
    End Sub

    '刷新容器位置：绘图位置（毫米）与显示位置同步
    Public Sub RefreshPictureLocation(ByVal x As Single, ByVal y As Single, ByVal index As Integer)
        ' Same pairing as RefreshPictureSize: the millimetre start position is stored and the
        ' display Point is derived from it, rounded the same way.
        sigPictureDrawStartPositionX(index) = x
        sigPictureDrawStartPositiony(index) = y
        pointPictureStartPosition(index) = New Point(CInt(DrawDistanceToShowDistance(x)), CInt(DrawDistanceToShowDistance(y)))
    End Sub

    '把绘图距离转化为整数距离
    Public Function DrawDistanceToDrawAccDistance(ByVal x As Single)
        ' Only multiplies by intAccurance, with no division by 100 and no rounding, so 1.25 with
        ' intAccurance 10 gives 12.5.
        Return x * intAccurance
    End Function

    '重设PreData数组
    Public Function RedimPreData(ByVal x As Integer)
        ' ReDim Preserve sets each upper bound to x, giving x+1 items at indices 0 to x. Existing
        ' items keep their values, items above x are dropped when shrinking, and new items start
        ' at 0, False or Nothing. Every per-item array has to be resized here together, or
        ' indexing one item runs past the end of the arrays left out.
        ReDim Preserve intTextStartAngel(x)
        ReDim Preserve sigTextEllipesHeight(x)
        ReDim Preserve sigTextEllipesWidth(x)
        ReDim Preserve pointPictureStartPosition(x)
        ReDim Preserve sizePictureSize(x)
        ReDim Preserve bitmapActivePicture(x)
        ReDim Preserve intContainType(x)
        ReDim Preserve intTextType(x)
        ReDim Preserve intTextHorizentalType(x)
        ReDim Preserve intTextDis(x)
        ReDim Preserve intTextTurnDir(x)
        ReDim Preserve intTextDir(x)
        ReDim Preserve sigTextR(x)
        ReDim Preserve intTextAngel(x)
        ReDim Preserve bolTextOpposite(x)
        ReDim Preserve intWordDis(x)
        ReDim Preserve intTurn(x)
        ReDim Preserve intMirror(x)
        ReDim Preserve intZoomStyle(x)
        ReDim Preserve bolKeepScale(x)
        ReDim Preserve pointMouseDownPictureStartPosition(x)
        ReDim Preserve sizeMouseDownPictureSize(x)

        ReDim Preserve sigDrawPictureSizeHeight(x)
        ReDim Preserve sigDrawPictureSizeWidth(x)

        ReDim Preserve sigPictureDrawStartPositionX(x)
        ReDim Preserve sigPictureDrawStartPositiony(x)
        ReDim Preserve sigTextHeightPro(x)
        ReDim Preserve sigTextWidthPro(x)
        ReDim Preserve fontTextFont(x)
        ReDim Preserve strTextString(x)
        ReDim Preserve fontMouseDownTextFont(x)
        ReDim Preserve sigMouseDownHeightPro(x)
        ReDim Preserve sigMouseDownWidthPro(x)
        ReDim Preserve intFontStyle(x)
        ReDim Preserve sigLineWidth(x)
        ReDim Preserve sigMouseDownTextR(x)

        ReDim Preserve bolTextAddNum(x)
    End Function

    '重设数组
    Public Function RedimData(ByVal x As Integer)
        ' Without Preserve each array is replaced by x+1 default elements, so all items are lost.
        ' It resizes the same arrays as RedimPreData.
        ReDim sigMouseDownTextR(x)
        ReDim intTextStartAngel(x)
        ReDim sigTextEllipesHeight(x)
        ReDim sigTextEllipesWidth(x)
        ReDim pointPictureStartPosition(x)
        ReDim sizePictureSize(x)
        ReDim bitmapActivePicture(x)
        ReDim intContainType(x)
        ReDim intTextType(x)
        ReDim intTextHorizentalType(x)
        ReDim intTextDis(x)
        ReDim intTextTurnDir(x)
        ReDim intTextDir(x)
        ReDim sigTextR(x)
        ReDim intTextAngel(x)
        ReDim bolTextOpposite(x)
        ReDim intWordDis(x)
        ReDim intTurn(x)
        ReDim intMirror(x)

        ReDim intZoomStyle(x)
        ReDim bolKeepScale(x)
        ReDim pointMouseDownPictureStartPosition(x)
        ReDim sizeMouseDownPictureSize(x)

        ReDim sigDrawPictureSizeHeight(x)
        ReDim sigDrawPictureSizeWidth(x)

        ReDim sigPictureDrawStartPositionX(x)
        ReDim sigPictureDrawStartPositiony(x)
        ReDim sigTextHeightPro(x)
        ReDim sigTextWidthPro(x)
        ReDim fontTextFont(x)
        ReDim strTextString(x)
        ReDim fontMouseDownTextFont(x)
        ReDim sigMouseDownHeightPro(x)
        ReDim sigMouseDownWidthPro(x)
        ReDim intFontStyle(x)
        ReDim sigLineWidth(x)
        ReDim bolTextAddNum(x)
    End Function

    '全部传递 传递某文字预设值到另一个文字预设值
    Public Function PassData(ByVal x As Integer, ByVal y As Integer)
        ' Copies item y onto item x within the global arrays; both indices must be within the
        ' current bounds. Point and Size values are copied, while Font and String references are
        ' assigned, so both items then refer to the same Font object.
        sigTextEllipesHeight(x) = sigTextEllipesHeight(y)
        sigTextEllipesWidth(x) = sigTextEllipesWidth(y)
        intTextStartAngel(x) = intTextStartAngel(y)

        pointPictureStartPosition(x) = pointPictureStartPosition(y)
        sizePictureSize(x) = sizePictureSize(y)
        Try
            ' If y has no picture, x keeps whatever picture it had; it is not cleared.
            If bitmapActivePicture(y) Is Nothing Then
            Else
                ' The copy is a new bitmap in the default 32bppArgb format. Drawing with an
                ' explicit width and height copies it pixel for pixel whatever the source
                ' resolution. Any exception here is caught and ignored, so the fields after this
                ' block are still copied and x may keep its old picture.
                bitmapActivePicture(x) = New Bitmap(bitmapActivePicture(y).Width, bitmapActivePicture(y).Height)
                Dim g As Graphics
                g = Graphics.FromImage(bitmapActivePicture(x))
                g.DrawImage(bitmapActivePicture(y), 0, 0, bitmapActivePicture(y).Width, bitmapActivePicture(y).Height)
                g.Dispose()
            End If
        Catch ex As Exception
        End Try
        intContainType(x) = intContainType(y)
        intTextType(x) = intTextType(y)
        intTextHorizentalType(x) = intTextHorizentalType(y)
        intTextDis(x) = intTextDis(y)
        intTextTurnDir(x) = intTextTurnDir(y)
        intTextDir(x) = intTextDir(y)
        sigTextR(x) = sigTextR(y)
        intTextAngel(x) = intTextAngel(y)
        bolTextOpposite(x) = bolTextOpposite(y)
        intWordDis(x) = intWordDis(y)
        intTurn(x) = intTurn(y)
        intMirror(x) = intMirror(y)
        intZoomStyle(x) = intZoomStyle(y)
        bolKeepScale(x) = bolKeepScale(y)

        pointMouseDownPictureStartPosition(x) = pointMouseDownPictureStartPosition(y)
        sizeMouseDownPictureSize(x) = sizeMouseDownPictureSize(y)

        sigDrawPictureSizeHeight(x) = sigDrawPictureSizeHeight(y)
        sigDrawPictureSizeWidth(x) = sigDrawPictureSizeWidth(y)

        sigPictureDrawStartPositionX(x) = sigPictureDrawStartPositionX(y)
        sigPictureDrawStartPositiony(x) = sigPictureDrawStartPositiony(y)
        sigTextHeightPro(x) = sigTextHeightPro(y)
        sigTextWidthPro(x) = sigTextWidthPro(y)
        fontTextFont(x) = fontTextFont(y)
        strTextString(x) = strTextString(y)
        fontMouseDownTextFont(x) = fontMouseDownTextFont(y)
        sigMouseDownHeightPro(x) = sigMouseDownHeightPro(y)
        sigMouseDownWidthPro(x) = sigMouseDownWidthPro(y)
        intFontStyle(x) = intFontStyle(y)
        sigLineWidth(x) = sigLineWidth(y)
        bolTextAddNum(x) = bolTextAddNum(y)
    End Function

    '传递不同数组对象的数据 传递某文字预设值到另一个文字预设值
    Public Function PassDataDifArray(ByVal dirarray As ContainProperty(), ByVal x As Integer, ByVal y As Integer)

        ' Copies the presets of global item y into dirarray(x); PassDataFromDifArray copies the other
        ' way.
        dirarray(x).intTextStartAngel = intTextStartAngel(y)
        ' dirarray is passed ByVal, but an array is a reference, so these writes change the
        ' caller's array.
        dirarray(x).sigTextEllipesHeight = sigTextEllipesHeight(y)
        dirarray(x).sigTextEllipesWidth = sigTextEllipesWidth(y)
        dirarray(x).pointPictureStartPosition = pointPictureStartPosition(y)
        dirarray(x).sizePictureSize = sizePictureSize(y)
        ' Unlike PassDataFromDifArray, the picture is not copied: dirarray(x) and global item y share
        ' one Bitmap, so drawing on one changes the other.
        dirarray(x).bitmapActivePicture = bitmapActivePicture(y)
        dirarray(x).intContainType = intContainType(y)
        dirarray(x).intTextType = intTextType(y)
        dirarray(x).intTextHorizentalType = intTextHorizentalType(y)
        dirarray(x).intTextDis = intTextDis(y)
        dirarray(x).intTextTurnDir = intTextTurnDir(y)
        dirarray(x).intTextDir = intTextDir(y)
        dirarray(x).sigTextR = sigTextR(y)
        dirarray(x).intTextAngel = intTextAngel(y)
        dirarray(x).bolTextOpposite = bolTextOpposite(y) '对换了姓名和内容
        dirarray(x).intWordDis = intWordDis(y)
        dirarray(x).intTurn = intTurn(y)
        dirarray(x).intMirror = intMirror(y)
        dirarray(x).intZoomStyle = intZoomStyle(y)
        dirarray(x).bolKeepScale = bolKeepScale(y)
        dirarray(x).pointMouseDownPictureStartPosition = pointMouseDownPictureStartPosition(y)
        dirarray(x).sizeMouseDownPictureSize = sizeMouseDownPictureSize(y)
        dirarray(x).sigDrawPictureSizeHeight = sigDrawPictureSizeHeight(y)
        dirarray(x).sigDrawPictureSizeWidth = sigDrawPictureSizeWidth(y)
        dirarray(x).sigPictureDrawStartPositionX = sigPictureDrawStartPositionX(y)
        dirarray(x).sigPictureDrawStartPositiony = sigPictureDrawStartPositiony(y)
        dirarray(x).sigTextHeightPro = sigTextHeightPro(y)
        dirarray(x).sigTextWidthPro = sigTextWidthPro(y)
        dirarray(x).fontTextFont = fontTextFont(y)
        dirarray(x).strTextString = strTextString(y)
        dirarray(x).fontMouseDownTextFont = fontMouseDownTextFont(y)
        dirarray(x).sigMouseDownHeightPro = sigMouseDownHeightPro(y)
        dirarray(x).sigMouseDownWidthPro = sigMouseDownWidthPro(y)
        dirarray(x).intFontStyle = intFontStyle(y)
        dirarray(x).sigLineWidth = sigLineWidth(y)
        dirarray(x).bolTextAddNum = bolTextAddNum(y)

    End Function

    '传递不同数组对象的数据 传递某文字预设值到另一个文字预设值 1->0
    Public Function PassDataFromDifArray(ByVal dirarray As ContainProperty(), ByVal x As Integer, ByVal y As Integer)

        ' Parameters keep the order used by PassDataDifArray, with x indexing dirarray and y the
        ' global arrays, but data flows from dirarray(x) into global item y.
        intTextStartAngel(y) = dirarray(x).intTextStartAngel
        sigTextEllipesHeight(y) = dirarray(x).sigTextEllipesHeight
        sigTextEllipesWidth(y) = dirarray(x).sigTextEllipesWidth
        pointPictureStartPosition(y) = dirarray(x).pointPictureStartPosition
        sizePictureSize(y) = dirarray(x).sizePictureSize
        ' A Nothing picture leaves global item y's bitmap unchanged. This copy has no Try block,
        ' so a failure propagates after the fields above are already written and before those
        ' below are.
        If dirarray(x).bitmapActivePicture Is Nothing Then
        Else
            bitmapActivePicture(y) = New Bitmap(dirarray(x).bitmapActivePicture.Width, dirarray(x).bitmapActivePicture.Height)
            Dim g As Graphics
            g = Graphics.FromImage(bitmapActivePicture(y))
            g.DrawImage(dirarray(x).bitmapActivePicture, 0, 0, dirarray(x).bitmapActivePicture.Width, dirarray(x).bitmapActivePicture.Height)
            g.Dispose()
        End If
        intContainType(y) = dirarray(x).intContainType
        intTextType(y) = dirarray(x).intTextType
        intTextHorizentalType(y) = dirarray(x).intTextHorizentalType
        intTextDis(y) = dirarray(x).intTextDis
        intTextTurnDir(y) = dirarray(x).intTextTurnDir
        intTextDir(y) = dirarray(x).intTextDir
        sigTextR(y) = dirarray(x).sigTextR
        intTextAngel(y) = dirarray(x).intTextAngel
        bolTextOpposite(y) = dirarray(x).bolTextOpposite '对换了姓名和内容
        intWordDis(y) = dirarray(x).intWordDis
        intTurn(y) = dirarray(x).intTurn
        intMirror(y) = dirarray(x).intMirror
        intZoomStyle(y) = dirarray(x).intZoomStyle
        bolKeepScale(y) = dirarray(x).bolKeepScale
        pointMouseDownPictureStartPosition(y) = dirarray(x).pointMouseDownPictureStartPosition
        sizeMouseDownPictureSize(y) = dirarray(x).sizeMouseDownPictureSize
        sigDrawPictureSizeHeight(y) = dirarray(x).sigDrawPictureSizeHeight
        sigDrawPictureSizeWidth(y) = dirarray(x).sigDrawPictureSizeWidth
        sigPictureDrawStartPositionX(y) = dirarray(x).sigPictureDrawStartPositionX
        sigPictureDrawStartPositiony(y) = dirarray(x).sigPictureDrawStartPositiony
        sigTextHeightPro(y) = dirarray(x).sigTextHeightPro
        sigTextWidthPro(y) = dirarray(x).sigTextWidthPro
        fontTextFont(y) = dirarray(x).fontTextFont
        strTextString(y) = dirarray(x).strTextString
        fontMouseDownTextFont(y) = dirarray(x).fontMouseDownTextFont
        sigMouseDownHeightPro(y) = dirarray(x).sigMouseDownHeightPro
        sigMouseDownWidthPro(y) = dirarray(x).sigMouseDownWidthPro
        intFontStyle(y) = dirarray(x).intFontStyle
        sigLineWidth(y) = dirarray(x).sigLineWidth
        bolTextAddNum(y) = dirarray(x).bolTextAddNum

    End Function


    '刷新选择对象
    Public Function RefreshSelectOject()

        ' Only the first intSelectedPictureTotal entries of intSelectedPictureCount are read; each
        ' holds the index of a selected item. With none selected, the status label is hidden.
        If intSelectedPictureTotal > 0 Then

            Dim sigLeft As Single
            Dim sigTop As Single
            Dim sigHeight As Single
            Dim sigWidth As Single
            Dim i As Integer
            ' The box starts at the first selected item, which the loop visits again without
            ' effect.
            sigLeft = sigPictureDrawStartPositionX(intSelectedPictureCount(0))
            sigTop = sigPictureDrawStartPositiony(intSelectedPictureCount(0))
            sigHeight = sigDrawPictureSizeHeight(intSelectedPictureCount(0))
            sigWidth = sigDrawPictureSizeWidth(intSelectedPictureCount(0))
            ' Example: item A at (10,10) sized 20 by 5 and item B at (5,20) sized 10 by 10. The
            ' box starts at left 10, top 10, width 20, height 5; B moves left to 5 and width to
            ' 25, then raises height to 30-10 = 20, giving X 5, Y 10, width 25, height 20.
            For i = 0 To intSelectedPictureTotal - 1
                ' Moving the left edge further left widens the box by the same amount, so its
                ' right edge stays where it was.
                If sigLeft > sigPictureDrawStartPositionX(intSelectedPictureCount(i)) Then
                    sigWidth = sigWidth + sigLeft - sigPictureDrawStartPositionX(intSelectedPictureCount(i))
                    sigLeft = sigPictureDrawStartPositionX(intSelectedPictureCount(i))
                End If
                If sigTop > sigPictureDrawStartPositiony(intSelectedPictureCount(i)) Then
                    sigHeight = sigHeight + sigTop - sigPictureDrawStartPositiony(intSelectedPictureCount(i))
                    sigTop = sigPictureDrawStartPositiony(intSelectedPictureCount(i))
                End If
                ' Width and height grow to reach each item's right and bottom edge, measured from
                ' the current sigLeft and sigTop.
                If sigPictureDrawStartPositionX(intSelectedPictureCount(i)) + sigDrawPictureSizeWidth(intSelectedPictureCount(i)) - sigLeft > sigWidth Then
                    sigWidth = sigPictureDrawStartPositionX(intSelectedPictureCount(i)) + sigDrawPictureSizeWidth(intSelectedPictureCount(i)) - sigLeft
                End If
                If sigPictureDrawStartPositiony(intSelectedPictureCount(i)) + sigDrawPictureSizeHeight(intSelectedPictureCount(i)) - sigTop > sigHeight Then
                    sigHeight = sigPictureDrawStartPositiony(intSelectedPictureCount(i)) + sigDrawPictureSizeHeight(intSelectedPictureCount(i)) - sigTop
                End If
            Next

            MainForm.tsslSelectSize.Visible = True
            ' All four values are millimetres rounded to two decimals.
            MainForm.tsslSelectSize.Text = "X:" & Math.Round(sigLeft, 2).ToString + " Y:" + Math.Round(sigTop, 2).ToString + " 宽:" + Math.Round(sigWidth, 2).ToString + "毫米 高：" + Math.Round(sigHeight, 2).ToString + "毫米"

        Else
            MainForm.tsslSelectSize.Visible = False
        End If
    End Function

    ''' <summary>
    ''' Sets each pixel in the region starting at (x, y), h rows high and w pixels wide, to pure
    ''' black or white depending on how dark it is. Note that h comes before w in the parameter
    ''' list.
    ''' </summary>
    Public Function Black(ByVal SourcePicture As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal h As Integer, ByVal w As Integer)
        Dim Bmd As System.Drawing.Imaging.BitmapData
        Dim Bytes As Integer
        Dim Gray As Long
        Dim DifBytes As Integer

        ' SourcePicture itself is locked, changed in place and returned, so the caller's bitmap is
        ' altered.

        If x + w = SourcePicture.Width Then
            ' A region reaching the right edge is narrowed by one pixel, and one reaching the
            ' bottom edge is made one row shorter, so that last column or row is left unchanged.
            ' Nothing else clamps the region, so callers must keep x+w and y+h within the bitmap.
            w = w - 1
        End If
        If y + h = SourcePicture.Height Then
            h = h - 1
        End If

        Dim PlanWidth As Integer
        Dim PlanHeight As Integer
        PlanWidth = w
        PlanHeight = h
        Dim BmpRect As New Rectangle(x, y, PlanWidth, PlanHeight)
        ' The loop steps 4 bytes per pixel and rewrites only blue, green and red, so the picture
        ' must be 32 bits per pixel; the alpha byte is left as it is. Bitmaps made by PassData and
        ' PassDataFromDifArray have the default 32bppArgb format.
        ' The whole bitmap is locked and the pointer moved to (x, y): Mono's LockBits of a part puts
        ' Scan0 at (0, 0).
        Bmd = SourcePicture.LockBits(New Rectangle(Point.Empty, SourcePicture.Size), Imaging.ImageLockMode.ReadWrite, SourcePicture.PixelFormat)
        ' This starting value is replaced at the start of each row.
        Dim ptr As IntPtr = Bmd.Scan0() + y * Bmd.Stride + x * 4
        '表示一行图像数据的大小
        Bytes = PlanWidth * 4
        ' 4096 is a multiple of 4 and the row size is a multiple of 4, so no pixel is split
        ' between chunks. Example: a row 1200 pixels wide gives 4800 bytes, that is 1 full
        ' chunk and a last chunk of 704 bytes, so LOOPS is 2.
        DifBytes = 4096
        Dim LOOPS As Integer = Bytes \ DifBytes
        If Bytes Mod DifBytes <> 0 Then
            LOOPS = LOOPS + 1
        End If
        ' One 4096-byte buffer is reused for every chunk of every row; a shorter last chunk uses
        ' only its first part.
        Dim RGBValues(DifBytes - 1) As Byte

        '以下是读取u短时间灰度值
        Dim i As Integer
        Dim j As Integer
        Dim intRow As Integer
        ' A zero width or height leaves the pixels untouched, though the bitmap is still locked
        ' and unlocked.
        For intRow = 0 To PlanHeight - 1
        ' Each row's start is taken from Stride, so the padding bytes at the end of a row are
        ' never touched.
        ptr = Bmd.Scan0() + (y + intRow) * Bmd.Stride() + x * 4
        For i = 0 To LOOPS - 1
            ' With Option Strict off, True converts to -1 with all bits set, so this bitwise And
            ' yields the remainder itself. It is therefore nonzero only for the last chunk of a
            ' row whose byte count is not a multiple of 4096.
            If (Bytes Mod DifBytes) And (i = (LOOPS - 1)) Then
                System.Runtime.InteropServices.Marshal.Copy(ptr + (i * DifBytes), RGBValues, 0, Bytes Mod DifBytes)
                For j = 0 To Bytes Mod DifBytes - 4 Step 4
                    ' Darkness is the sum of 255 minus each of blue, green and red, 0 to 765,
                    ' averaged to 0 to 255. Assigning the average to a Long rounds halves to even.
                    Gray = 255 - RGBValues(j)
                    Gray = Gray + (255 - RGBValues(j + 1))
                    Gray = Gray + (255 - RGBValues(j + 2))
                    If Gray = 0 Then
                        Gray = 0
                    Else
                        Gray = Gray / 3
                    End If
                    ' Pixels darker than the threshold become black and lighter ones white. With
                    ' intThreshold 128, a pixel of 200,200,200 has darkness 55 and turns white,
                    ' while 50,50,50 has darkness 205 and turns black. A threshold of 0 makes
                    ' every pixel black.
                    If Gray < intThreshold Then
                        Gray = 255
                    ElseIf Gray >= intThreshold Then
                        Gray = 0
                    End If
                    ' Gray is always 0 or 255 here, so the conversion to Byte cannot overflow.
                    RGBValues(j) = Gray
                    RGBValues(j + 1) = Gray
                    RGBValues(j + 2) = Gray
                Next
                Runtime.InteropServices.Marshal.Copy(RGBValues, 0, ptr + (i * DifBytes), Bytes Mod DifBytes)
            Else
                ' A full chunk is 4096 bytes, which is 1024 pixels.
                System.Runtime.InteropServices.Marshal.Copy(ptr + (i * DifBytes), RGBValues, 0, DifBytes)
                For j = 0 To RGBValues.Length - 4 Step 4
                    Gray = 255 - RGBValues(j)
                    Gray = Gray + (255 - RGBValues(j + 1))
                    Gray = Gray + (255 - RGBValues(j + 2))
                    If Gray = 0 Then
                        Gray = 0
                    Else
                        Gray = Gray / 3
                    End If
                    If Gray < intThreshold Then
                        Gray = 255
                    ElseIf Gray >= intThreshold Then
                        Gray = 0
                    End If
                    RGBValues(j) = Gray
                    RGBValues(j + 1) = Gray
                    RGBValues(j + 2) = Gray
                Next
                ' The whole chunk is written back at the same offset it was read from.
                Runtime.InteropServices.Marshal.Copy(RGBValues, 0, ptr + (i * DifBytes), DifBytes)
            End If
        Next
        Next
        ' Changes written through Scan0 are committed to the bitmap when UnlockBits runs.
        SourcePicture.UnlockBits(Bmd)
        Return SourcePicture
    End Function

End Module
