' Loads a saved canvas file into the form's shared fields and handles the menu and toolbar actions
' that open, create and edit canvases. OpenFile reads a length-prefixed UTF-16 header string. If
' the header is "V1" it keeps reading from there. Otherwise it reopens the file and scans for the
' ASCII bytes "V2", then reads the same field layout. Both paths fill form-level fields and
' per-picture arrays, build the canvas window with CreatActiveForm, refresh the buttons and status
' strip, and call SendDPI when bolConnectSeriesSucess is set. tsbDelete_Click removes one selected
' picture by shifting later entries down with PassData and shrinking the arrays.
Imports System.Threading.Thread
Imports System.IO
Imports System.Data.OleDb


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the current canvas with the contents of FileName. There is no Catch, so an open,
    ''' read or decode error reaches the caller as an exception. Fields assigned before the failure
    ''' keep their new values, and the Finally block closes the reader and the stream. Nothing is
    ''' assigned to the function result.
    ''' </summary>
    Private Function OpenFile(ByVal FileName As String)
        Dim intData() As Byte = {}
        Dim SingleData() As Byte = {}
        Dim LongData() As Byte = {}
        Dim pathFile As String
        Dim strFileInfo As String
        Dim file As FileStream
        Dim br As BinaryReader
        Dim length As Integer
        Dim i As Integer
        Dim ms As MemoryStream
        Dim msPicture As MemoryStream
        Dim singleVarToChange As Single
        ' ReadBytes returns a new array on every call, so the size set here is not relied on by
        ' the reads below.
        ReDim intData(4)
        pathFile = FileName
        ' FileShare.Read lets other readers open the file while it is loaded, but blocks writers.
        file = New FileStream(pathFile, FileMode.Open, FileAccess.Read, FileShare.Read)
        Try
        br = New BinaryReader(file)
        '读文件头标识，是E雕文件还时2007前E雕文件
        intData = br.ReadBytes(4)
        ' BitConverter reads the four bytes in the machine's byte order. The value is the byte
        ' length of a UTF-16 header string, so "V1" is stored as 4 bytes.
        length = BitConverter.ToInt32(intData, 0)
        ' The length must be positive and must fit in the bytes still left in the file. Otherwise
        ' strFileInfo becomes a single space, which sends the load to the V2 scan below. For
        ' example, a length of 0 or one larger than the file takes the scan path.
        If length > 0 AndAlso length <= file.Length - file.Position Then
            LongData = br.ReadBytes(length)
            strFileInfo = System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length)
        Else
            strFileInfo = " "
        End If
        ' The header must match "V1" exactly. Any other string, including a longer or differently
        ' cased one, takes the scanning path.
        If strFileInfo = "V1" Then
            '读合幅画布宽度
            intData = br.ReadBytes(4)
            ' Each header field is a fixed four-byte value read in a fixed order, and this order
            ' must match what the saving code writes. If the file ends early, ReadBytes returns
            ' fewer than four bytes and BitConverter.ToInt32 throws, which aborts the load.
            intActiveFormW = BitConverter.ToInt32(intData, 0)
            '读合幅画布高度
            intData = br.ReadBytes(4)
            intActiveFormH = BitConverter.ToInt32(intData, 0)
            '读标尺宽度
            intData = br.ReadBytes(4)
            intRulerWidth = BitConverter.ToInt32(intData, 0)
            '读精度
            intData = br.ReadBytes(4)
            intAccurance = BitConverter.ToInt32(intData, 0)
            '读显示精度
            intData = br.ReadBytes(4)
            intShowAccurance = BitConverter.ToInt32(intData, 0)
            '读纯标尺精度
            intData = br.ReadBytes(4)
            intRulerAccurance = BitConverter.ToInt32(intData, 0)
            '读合幅画布到标尺的距离
            intData = br.ReadBytes(4)
            intActiveToRuler = BitConverter.ToInt32(intData, 0)
            '读显示合幅画布的起始点x坐标
            intData = br.ReadBytes(4)
            pointShowActiveStartPosition.X = BitConverter.ToInt32(intData, 0)
            '读显示合幅画布的起始点y坐标
            intData = br.ReadBytes(4)
            pointShowActiveStartPosition.Y = BitConverter.ToInt32(intData, 0)
            '读画布里图片数量
            intData = br.ReadBytes(4)
            ' CheckCount rejects a negative count. It only checks the count against the remaining
            ' byte total, not against the size of each picture record, so a large count passes if
            ' the file is large.
            intPictureCount = CheckCount(BitConverter.ToInt32(intData, 0), file)
            '读鼠标定位的图片序号
            intData = br.ReadBytes(4)
            intMouseOnObjectNumber = BitConverter.ToInt32(intData, 0)
            '读已选择图片总数
            intData = br.ReadBytes(4)
            intSelectedPictureTotal = BitConverter.ToInt32(intData, 0)
            '读选择后包含的图片总数
            intData = br.ReadBytes(4)
            intActiveContainObject = BitConverter.ToInt32(intData, 0)
            '读点中物体
            intData = br.ReadBytes(4)
            intSelectObject = BitConverter.ToInt32(intData, 0)
            '读鼠标按下时鼠标应在的位置
            intData = br.ReadBytes(4)
            intMouseDownMousePositionStatue = BitConverter.ToInt32(intData, 0)
            '读画图模式
            intData = br.ReadBytes(4)
            intDrawMode = BitConverter.ToInt32(intData, 0)
            '读画图的数量，大于1为批量画图
            intData = br.ReadBytes(4)
            intDrawCount = BitConverter.ToInt32(intData, 0)
            '读阈值
            intData = br.ReadBytes(4)
            intThreshold = BitConverter.ToInt32(intData, 0)
            '读横向比例
            intData = br.ReadBytes(4)
            ' The scales are read as four-byte Singles, not Integers, so the writer must emit the
            ' same type at these two positions.
            Xscale = BitConverter.ToSingle(intData, 0)
            '读纵向比例
            intData = br.ReadBytes(4)
            yscale = BitConverter.ToSingle(intData, 0)
            '读语言变量
            intData = br.ReadBytes(4)
            intLanguage = BitConverter.ToInt32(intData, 0)

            '读取合幅所有图片
            intData = br.ReadBytes(4)
            ' The whole-canvas image is a length-prefixed blob, which CheckCount keeps within the
            ' remaining bytes. Bitmap.FromStream decodes whatever image format GDI+ recognises in
            ' those bytes.
            length = CheckCount(BitConverter.ToInt32(intData, 0), file)
            LongData = br.ReadBytes(length)
            ms = New MemoryStream(LongData)
            bitmapWholeActivePicture = Bitmap.FromStream(ms)
            ms.Close()

            '读每个子图片信息
            Call RedimPreData(intPictureCount)
            ' RedimPreData runs first so the arrays written below are prepared for intPictureCount
            ' entries. Each pass reads one picture record in a fixed field order. With a count of
            ' 0 the loop body does not run.
            For i = 0 To (intPictureCount - 1)
                '原点的D   R
                intData = br.ReadBytes(4)
                sigMouseDownTextR(i) = BitConverter.ToSingle(intData, 0)
                '起始角度
                intData = br.ReadBytes(4)
                intTextStartAngel(i) = BitConverter.ToInt32(intData, 0)
                '椭圆的高,半径（垂直)
                intData = br.ReadBytes(4)
                sigTextEllipesHeight(i) = BitConverter.ToSingle(intData, 0)
                '椭圆的宽，半径（水平)
                intData = br.ReadBytes(4)
                sigTextEllipesWidth(i) = BitConverter.ToSingle(intData, 0)
                '图片开始点的位置
                intData = br.ReadBytes(4)
                pointPictureStartPosition(i).X = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                pointPictureStartPosition(i).Y = BitConverter.ToInt32(intData, 0)
                '图片大小
                intData = br.ReadBytes(4)
                sizePictureSize(i).Width = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                sizePictureSize(i).Height = BitConverter.ToInt32(intData, 0)
                '图片本身
                intData = br.ReadBytes(4)
                ' Each picture's image is another length-prefixed blob with the same bounds check
                ' as the whole-canvas image.
                length = CheckCount(BitConverter.ToInt32(intData, 0), file)
                LongData = br.ReadBytes(length)
                msPicture = New MemoryStream(LongData)
                bitmapActivePicture(i) = Bitmap.FromStream(msPicture)
                ms.Close()

                '图片的设置
                '包含物体类型product类型判断--自定义，业务，载片信息
                intData = br.ReadBytes(4)
                intContainType(i) = BitConverter.ToInt32(intData, 0)
                '物体类型判断      text 还是线
                intData = br.ReadBytes(4)
                intTextType(i) = BitConverter.ToInt32(intData, 0)
                '文字横向类型  直线，弓行，圆形，扇形，弧里，自定义
                intData = br.ReadBytes(4)
                intTextHorizentalType(i) = BitConverter.ToInt32(intData, 0)
                '标尺的间距  像素
                intData = br.ReadBytes(4)
                intTextDis(i) = BitConverter.ToInt32(intData, 0)
                '文字的走向     顺时针，逆时针，
                intData = br.ReadBytes(4)
                intTextTurnDir(i) = BitConverter.ToInt32(intData, 0)
                '文字的首位方向  向里，向外，左边，右边，顶部，底部
                intData = br.ReadBytes(4)
                intTextDir(i) = BitConverter.ToInt32(intData, 0)
                '原点的D   R
                intData = br.ReadBytes(4)
                sigTextR(i) = BitConverter.ToSingle(intData, 0)
                '原点的角度
                intData = br.ReadBytes(4)
                intTextAngel(i) = BitConverter.ToInt32(intData, 0)
                ' Flags are stored as a single byte. BitConverter.ToBoolean returns True for any
                ' nonzero byte.
                intData = br.ReadBytes(1)
                bolTextOpposite(i) = BitConverter.ToBoolean(intData, 0)
                '文字之间的空隙  Int
                intData = br.ReadBytes(4)
                intWordDis(i) = BitConverter.ToInt32(intData, 0)
                '镜像--不用考虑
                intData = br.ReadBytes(4)
                intTurn(i) = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                intMirror(i) = BitConverter.ToInt32(intData, 0)
                '缩放类型
                intData = br.ReadBytes(4)
                intZoomStyle(i) = BitConverter.ToInt32(intData, 0)
                '是否保持缩放
                intData = br.ReadBytes(1)
                bolKeepScale(i) = BitConverter.ToBoolean(intData, 0)
                '记录鼠标点中时图片的位置
                intData = br.ReadBytes(4)
                pointMouseDownPictureStartPosition(i).X = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                pointMouseDownPictureStartPosition(i).Y = BitConverter.ToInt32(intData, 0)
                '记录鼠标点中时图片的大小，当调高宽的比例时 不能再缩放
                intData = br.ReadBytes(4)
                sizeMouseDownPictureSize(i).Width = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                sizeMouseDownPictureSize(i).Height = BitConverter.ToInt32(intData, 0)
                '记录画图图片的高度
                intData = br.ReadBytes(4)
                sigDrawPictureSizeHeight(i) = BitConverter.ToSingle(intData, 0)
                '记录画图图片的宽度
                intData = br.ReadBytes(4)
                sigDrawPictureSizeWidth(i) = BitConverter.ToSingle(intData, 0)
                '记录画图图片的开始位置坐标
                intData = br.ReadBytes(4)
                sigPictureDrawStartPositionX(i) = BitConverter.ToSingle(intData, 0)
                intData = br.ReadBytes(4)
                sigPictureDrawStartPositiony(i) = BitConverter.ToSingle(intData, 0)
                '记录文字矩框的高乘以宽的平方个像素点数的文字，默认为10000
                intData = br.ReadBytes(4)
                sigTextHeightPro(i) = BitConverter.ToSingle(intData, 0)
                intData = br.ReadBytes(4)
                sigTextWidthPro(i) = BitConverter.ToSingle(intData, 0)
                '记录输入的字符String
                intData = br.ReadBytes(4)
                ' The text length is in bytes of UTF-16 data, so the string "AB" is stored as a
                ' length of 4 followed by 4 bytes.
                length = CheckCount(BitConverter.ToInt32(intData, 0), file)
                LongData = br.ReadBytes(length)
                strTextString(i) = System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length)
                '记录字体类型 加粗 或者空
                intData = br.ReadBytes(4)
                intFontStyle(i) = BitConverter.ToInt32(intData, 0)
                '记录线的宽度
                intData = br.ReadBytes(4)
                sigLineWidth(i) = BitConverter.ToSingle(intData, 0)

                '记录字符是否有标识文字
                intData = br.ReadBytes(1)
                bolTextAddNum(i) = BitConverter.ToBoolean(intData, 0)
                '记录字体
                intData = br.ReadBytes(4)
                length = CheckCount(BitConverter.ToInt32(intData, 0), file)
                ' LongData keeps the font-name bytes until the Font is built at the end of the
                ' record, so no read in between may reuse LongData.
                LongData = br.ReadBytes(length)
                '是否加粗
                intData = br.ReadBytes(1)
                '是否有下划线
                intData = br.ReadBytes(1)
                '记录一些字体大小
                intData = br.ReadBytes(4)
                ' This Font constructor takes the size as a Single in points, so a stored 12.0
                ' gives a 12-point font.
                singleVarToChange = BitConverter.ToSingle(intData, 0)
                '记录一些字体加粗之类
                intData = br.ReadBytes(4)
                ' 0, 1 and 2 are regular, bold and italic. Any other value is the FontStyle that
                ' SaveFile writes for a combined style, such as 3 for bold italic.
                Select Case BitConverter.ToInt32(intData, 0)
                    Case 0
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, FontStyle.Regular)
                    Case 1
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, FontStyle.Bold)
                    Case 2
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, FontStyle.Italic)
                    Case Else
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, CType(BitConverter.ToInt32(intData, 0), FontStyle))
                End Select

            Next
            ' The file is closed before the canvas window is built. The Finally block closes the
            ' reader and stream again.
            br.Close()
            file.Close()
            ' This must run after the whole record loop, because the new canvas window is built
            ' from the fields and arrays just loaded.
            Call CreatActiveForm()
            strActiveStatue.bolHaveActive = True
            Call RefreshButton()
            tsslActiveSize.Visible = True
            tsslDPI.Visible = True
            ' The status label follows the language read from the file. None of these Select
            ' blocks has a Case Else, so an unknown accuracy value leaves the label's previous
            ' text.
            If intLanguage = enumLanguage.English Then
                Select Case intAccurance
                    Case Data.DPIHIGH
                        tsslDPI.Text = "High"
                    Case Data.DPILOW
                        tsslDPI.Text = "Low"
                    Case Data.DPIMIDDLE
                        tsslDPI.Text = "Medium"
                End Select
            Else
                Select Case intAccurance
                    Case Data.DPIHIGH
                        tsslDPI.Text = "高精度"
                    Case Data.DPILOW
                        tsslDPI.Text = "低精度"
                    Case Data.DPIMIDDLE
                        tsslDPI.Text = "中精度"
                End Select
            End If
            tsslMouseNowPosition.Visible = True
            ' Height comes before width: a 300 high, 200 wide canvas shows "300*200mm".
            tsslActiveSize.Text = intActiveFormH.ToString + "*" + intActiveFormW.ToString + "mm"
            ' The accuracy is sent to the connected device only when a connection is flagged. Each
            ' known accuracy is mapped to its matching constant, and any other value sends
            ' nothing.
            If bolConnectSeriesSucess Then
                Select Case intAccurance
                    Case Data.DPIHIGH
                        Call SendDPI(DPIHIGH)
                    Case Data.DPILOW
                        Call SendDPI(DPILOW)
                    Case Data.DPIMIDDLE
                        Call SendDPI(DPIMIDDLE)
                End Select

            End If

        Else
            ' The header read has already moved the position, so the file is closed and reopened
            ' to scan from the first byte.
            br.Close()
            file.Close()
            file = New FileStream(pathFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            br = New BinaryReader(file)
            ReDim SingleData(1)
            '直到读取到V2才开始读
            While True
                SingleData = br.ReadBytes(1)
                ' ReadBytes returns an empty array at end of file instead of throwing. This check
                ' makes a file with no marker end in EndOfStreamException, not an index error on
                ' SingleData(0).
                If SingleData.Length = 0 Then Throw New EndOfStreamException()
                If SingleData(0) = &H56 Then
                    SingleData = br.ReadBytes(1)
                    If SingleData.Length = 0 Then Throw New EndOfStreamException()
                    If SingleData(0) = &H32 Then
                        Exit While
                    End If
                End If

            End While
            '读合幅画布宽度
            intData = br.ReadBytes(4)
            ' From here the field layout repeats the V1 branch exactly. A change to the layout
            ' must be made in both branches, or one of the two file kinds will be misread.
            intActiveFormW = BitConverter.ToInt32(intData, 0)
            '读合幅画布高度
            intData = br.ReadBytes(4)
            intActiveFormH = BitConverter.ToInt32(intData, 0)
            '读标尺宽度
            intData = br.ReadBytes(4)
            intRulerWidth = BitConverter.ToInt32(intData, 0)
            '读精度
            intData = br.ReadBytes(4)
            intAccurance = BitConverter.ToInt32(intData, 0)
            '读显示精度
            intData = br.ReadBytes(4)
            intShowAccurance = BitConverter.ToInt32(intData, 0)
            '读纯标尺精度
            intData = br.ReadBytes(4)
            intRulerAccurance = BitConverter.ToInt32(intData, 0)
            '读合幅画布到标尺的距离
            intData = br.ReadBytes(4)
            intActiveToRuler = BitConverter.ToInt32(intData, 0)
            '读显示合幅画布的起始点x坐标
            intData = br.ReadBytes(4)
            pointShowActiveStartPosition.X = BitConverter.ToInt32(intData, 0)
            '读显示合幅画布的起始点y坐标
            intData = br.ReadBytes(4)
            pointShowActiveStartPosition.Y = BitConverter.ToInt32(intData, 0)
            '读画布里图片数量
            intData = br.ReadBytes(4)
            ' As in the V1 branch, the picture count is checked only against the total remaining
            ' bytes.
            intPictureCount = CheckCount(BitConverter.ToInt32(intData, 0), file)
            '读鼠标定位的图片序号
            intData = br.ReadBytes(4)
            intMouseOnObjectNumber = BitConverter.ToInt32(intData, 0)
            '读已选择图片总数
            intData = br.ReadBytes(4)
            intSelectedPictureTotal = BitConverter.ToInt32(intData, 0)
            '读选择后包含的图片总数
            intData = br.ReadBytes(4)
            intActiveContainObject = BitConverter.ToInt32(intData, 0)
            '读点中物体
            intData = br.ReadBytes(4)
            intSelectObject = BitConverter.ToInt32(intData, 0)
            '读鼠标按下时鼠标应在的位置
            intData = br.ReadBytes(4)
            intMouseDownMousePositionStatue = BitConverter.ToInt32(intData, 0)
            '读画图模式
            intData = br.ReadBytes(4)
            intDrawMode = BitConverter.ToInt32(intData, 0)
            '读画图的数量，大于1为批量画图
            intData = br.ReadBytes(4)
            intDrawCount = BitConverter.ToInt32(intData, 0)
            '读阈值
            intData = br.ReadBytes(4)
            intThreshold = BitConverter.ToInt32(intData, 0)
            '读横向比例
            intData = br.ReadBytes(4)
            Xscale = BitConverter.ToSingle(intData, 0)
            '读纵向比例
            intData = br.ReadBytes(4)
            yscale = BitConverter.ToSingle(intData, 0)
            '读语言变量
            intData = br.ReadBytes(4)
            intLanguage = BitConverter.ToInt32(intData, 0)

            '读取合幅所有图片
            intData = br.ReadBytes(4)
            ' This is the whole-canvas image blob, read and decoded as in the V1 branch.
            length = CheckCount(BitConverter.ToInt32(intData, 0), file)
            LongData = br.ReadBytes(length)
            ms = New MemoryStream(LongData)
            bitmapWholeActivePicture = Bitmap.FromStream(ms)
            ms.Close()

            '读每个子图片信息
            Call RedimPreData(intPictureCount)
            ' This is the same per-picture record loop as in the V1 branch, writing entries 0 to
            ' intPictureCount - 1.
            For i = 0 To (intPictureCount - 1)
                '原点的D   R
                intData = br.ReadBytes(4)
                sigMouseDownTextR(i) = BitConverter.ToSingle(intData, 0)
                '起始角度
                intData = br.ReadBytes(4)
                intTextStartAngel(i) = BitConverter.ToInt32(intData, 0)
                '椭圆的高,半径（垂直)
                intData = br.ReadBytes(4)
                sigTextEllipesHeight(i) = BitConverter.ToSingle(intData, 0)
                '椭圆的宽，半径（水平)
                intData = br.ReadBytes(4)
                sigTextEllipesWidth(i) = BitConverter.ToSingle(intData, 0)
                '图片开始点的位置
                intData = br.ReadBytes(4)
                pointPictureStartPosition(i).X = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                pointPictureStartPosition(i).Y = BitConverter.ToInt32(intData, 0)
                '图片大小
                intData = br.ReadBytes(4)
                sizePictureSize(i).Width = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                sizePictureSize(i).Height = BitConverter.ToInt32(intData, 0)
                '图片本身
                intData = br.ReadBytes(4)
                length = CheckCount(BitConverter.ToInt32(intData, 0), file)
                LongData = br.ReadBytes(length)
                msPicture = New MemoryStream(LongData)
                bitmapActivePicture(i) = Bitmap.FromStream(msPicture)
                ms.Close()

                '图片的设置
                '包含物体类型product类型判断--自定义，业务，载片信息
                intData = br.ReadBytes(4)
                intContainType(i) = BitConverter.ToInt32(intData, 0)
                '物体类型判断      text 还是线
                intData = br.ReadBytes(4)
                intTextType(i) = BitConverter.ToInt32(intData, 0)
                '文字横向类型  直线，弓行，圆形，扇形，弧里，自定义
                intData = br.ReadBytes(4)
                intTextHorizentalType(i) = BitConverter.ToInt32(intData, 0)
                '标尺的间距  像素
                intData = br.ReadBytes(4)
                intTextDis(i) = BitConverter.ToInt32(intData, 0)
                '文字的走向     顺时针，逆时针，
                intData = br.ReadBytes(4)
                intTextTurnDir(i) = BitConverter.ToInt32(intData, 0)
                '文字的首位方向  向里，向外，左边，右边，顶部，底部
                intData = br.ReadBytes(4)
                intTextDir(i) = BitConverter.ToInt32(intData, 0)
                '原点的D   R
                intData = br.ReadBytes(4)
                sigTextR(i) = BitConverter.ToSingle(intData, 0)
                '原点的角度
                intData = br.ReadBytes(4)
                intTextAngel(i) = BitConverter.ToInt32(intData, 0)
                ' This is the same one-byte flag as in the V1 branch.
                intData = br.ReadBytes(1)
                bolTextOpposite(i) = BitConverter.ToBoolean(intData, 0)
                '文字之间的空隙  Int
                intData = br.ReadBytes(4)
                intWordDis(i) = BitConverter.ToInt32(intData, 0)
                '镜像--不用考虑
                intData = br.ReadBytes(4)
                intTurn(i) = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                intMirror(i) = BitConverter.ToInt32(intData, 0)
                '缩放类型
                intData = br.ReadBytes(4)
                intZoomStyle(i) = BitConverter.ToInt32(intData, 0)
                '是否保持缩放
                intData = br.ReadBytes(1)
                bolKeepScale(i) = BitConverter.ToBoolean(intData, 0)
                '记录鼠标点中时图片的位置
                intData = br.ReadBytes(4)
                pointMouseDownPictureStartPosition(i).X = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                pointMouseDownPictureStartPosition(i).Y = BitConverter.ToInt32(intData, 0)
                '记录鼠标点中时图片的大小，当调高宽的比例时 不能再缩放
                intData = br.ReadBytes(4)
                sizeMouseDownPictureSize(i).Width = BitConverter.ToInt32(intData, 0)
                intData = br.ReadBytes(4)
                sizeMouseDownPictureSize(i).Height = BitConverter.ToInt32(intData, 0)
                '记录画图图片的高度
                intData = br.ReadBytes(4)
                sigDrawPictureSizeHeight(i) = BitConverter.ToSingle(intData, 0)
                '记录画图图片的宽度
                intData = br.ReadBytes(4)
                sigDrawPictureSizeWidth(i) = BitConverter.ToSingle(intData, 0)
                '记录画图图片的开始位置坐标
                intData = br.ReadBytes(4)
                sigPictureDrawStartPositionX(i) = BitConverter.ToSingle(intData, 0)
                intData = br.ReadBytes(4)
                sigPictureDrawStartPositiony(i) = BitConverter.ToSingle(intData, 0)
                '记录文字矩框的高乘以宽的平方个像素点数的文字，默认为10000
                intData = br.ReadBytes(4)
                sigTextHeightPro(i) = BitConverter.ToSingle(intData, 0)
                intData = br.ReadBytes(4)
                sigTextWidthPro(i) = BitConverter.ToSingle(intData, 0)
                '记录输入的字符String
                intData = br.ReadBytes(4)
                ' This is the UTF-16 text blob, with its length given in bytes.
                length = CheckCount(BitConverter.ToInt32(intData, 0), file)
                LongData = br.ReadBytes(length)
                strTextString(i) = System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length)
                '记录字体类型 加粗 或者空
                intData = br.ReadBytes(4)
                intFontStyle(i) = BitConverter.ToInt32(intData, 0)
                '记录线的宽度
                intData = br.ReadBytes(4)
                sigLineWidth(i) = BitConverter.ToSingle(intData, 0)

                '记录字符是否有标识文字
                intData = br.ReadBytes(1)
                bolTextAddNum(i) = BitConverter.ToBoolean(intData, 0)
                '记录字体
                intData = br.ReadBytes(4)
                length = CheckCount(BitConverter.ToInt32(intData, 0), file)
                ' These font-name bytes must stay in LongData until the Font is created at the end
                ' of this record.
                LongData = br.ReadBytes(length)
                '是否加粗
                intData = br.ReadBytes(1)
                '是否有下划线
                intData = br.ReadBytes(1)
                '记录一些字体大小
                intData = br.ReadBytes(4)
                singleVarToChange = BitConverter.ToSingle(intData, 0)
                '记录一些字体加粗之类
                intData = br.ReadBytes(4)
                ' The same style mapping as in the V1 branch applies: 0, 1 and 2 choose regular,
                ' bold and italic, and other values are cast straight to FontStyle.
                Select Case BitConverter.ToInt32(intData, 0)
                    Case 0
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, FontStyle.Regular)
                    Case 1
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, FontStyle.Bold)
                    Case 2
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, FontStyle.Italic)
                    Case Else
                        fontTextFont(i) = New System.Drawing.Font(System.Text.Encoding.Unicode.GetString(LongData, 0, LongData.Length), singleVarToChange, CType(BitConverter.ToInt32(intData, 0), FontStyle))
                End Select

            Next
            br.Close()
            file.Close()

            ' The canvas window is rebuilt only after all records have loaded.
            Call CreatActiveForm()
            strActiveStatue.bolHaveActive = True
            Call RefreshButton()
            tsslActiveSize.Visible = True
            tsslDPI.Visible = True
            If intLanguage = enumLanguage.English Then
                Select Case intAccurance
                    Case Data.DPIHIGH
                        tsslDPI.Text = "High"
                    Case Data.DPILOW
                        tsslDPI.Text = "Low"
                    Case Data.DPIMIDDLE
                        tsslDPI.Text = "Medium"
                End Select
            Else
                Select Case intAccurance
                    Case Data.DPIHIGH
                        tsslDPI.Text = "高精度"
                    Case Data.DPILOW
                        tsslDPI.Text = "低精度"
                    Case Data.DPIMIDDLE
                        tsslDPI.Text = "中精度"
                End Select
            End If
            tsslMouseNowPosition.Visible = True
            tsslActiveSize.Text = intActiveFormH.ToString + "*" + intActiveFormW.ToString + "mm"
            ' The accuracy is sent only when bolConnectSeriesSucess is set, and only for the three
            ' known accuracy values.
            If bolConnectSeriesSucess Then
                Select Case intAccurance
                    Case Data.DPIHIGH
                        Call SendDPI(DPIHIGH)
                    Case Data.DPILOW
                        Call SendDPI(DPILOW)
                    Case Data.DPIMIDDLE
                        Call SendDPI(DPIMIDDLE)
                End Select

            End If
        End If
        Finally
            If br IsNot Nothing Then br.Close()
            file.Close()
        End Try

    End Function

    ''' <summary>
    ''' Guards a length or count read from the stream. It must be non-negative and no larger than
    ''' the bytes left. For example, with a stream length of 100 and position 40, a count of 60
    ''' passes and 61 throws EndOfStreamException.
    ''' </summary>
    Private Shared Function CheckCount(ByVal count As Integer, ByVal stream As Stream) As Integer
        If count < 0 OrElse count > stream.Length - stream.Position Then
            Throw New EndOfStreamException()
        End If
        Return count
    End Function

    ''' <summary>
    ''' Opens a .edtx file chosen in the dialog. strFileName is set before OpenFile runs, because
    ''' CreatActiveForm uses it as the canvas window's title. It stays set even if the load throws.
    ''' </summary>
    Private Sub 打开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 打开ToolStripMenuItem.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.DefaultExt = "*.*"
        OpenFileDialog1.Filter = "(.edtx)|*.edtx"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' An OK result normally carries a file name. The empty check keeps OpenFile from being
            ' called without one.
            If OpenFileDialog1.FileName <> "" Then
                strFileName = OpenFileDialog1.FileName
                Call OpenFile(OpenFileDialog1.FileName)
            End If

        End If

    End Sub

    ''' <summary>
    ''' The New menu item runs the same code as the New toolbar button.
    ''' </summary>
    Private Sub 新建ToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmNewFile.Click
        Call ToolStripButton17_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Switches the pointer mode to AddText. The click is ignored while the mode is AnyLocation, so
    ''' that mode can only be left some other way.
    ''' </summary>
    Private Sub tsbAddText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddText.Click
        If intButtonClickStatue = enumButtonClickStatue.AnyLocation Then
            Exit Sub
        End If
        intButtonClickStatue = enumButtonClickStatue.AddText

    End Sub


    ''' <summary>
    ''' Sets the language from the registry, refreshes the buttons, and opens a file passed as the
    ''' first command-line argument.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If the stored value is anything other than "chinese", or is missing, intLanguage keeps
        ' its initial value.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\user", "language", "") = "chinese" Then intLanguage = enumLanguage.Chinese
        If intLanguage = enumLanguage.Chinese Then tsslCOM.Text = strUnconnect
        RefreshButton()
        Dim pathFile As String
        pathFile = ""
        If My.Application.CommandLineArgs.Count <> 0 Then
            pathFile = My.Application.CommandLineArgs(0)
            strFileName = pathFile
            ' The command-line file is loaded through the same OpenFile path as the Open menu,
            ' with strFileName set first for the window title.
            Call OpenFile(pathFile)

        End If

        ' This turns off WinForms cross-thread call checks for all controls from this point on. It
        ' runs after any command-line file has been opened.
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' Switches the pointer mode to Enlarge, unless the mode is AnyLocation.
    ''' </summary>
    Private Sub tsbLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLarge.Click
        If intButtonClickStatue = enumButtonClickStatue.AnyLocation Then
            Exit Sub

        End If
        intButtonClickStatue = enumButtonClickStatue.Enlarge

    End Sub

    ''' <summary>
    ''' Switches the pointer mode to Shrink, unless the mode is AnyLocation.
    ''' </summary>
    Private Sub tsbShrink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShrink.Click
        If intButtonClickStatue = enumButtonClickStatue.AnyLocation Then
            Exit Sub

        End If
        intButtonClickStatue = enumButtonClickStatue.Shrink

    End Sub


    ''' <summary>
    ''' Deletes a picture only when exactly one is selected. There are three cases: a picture before
    ''' the last, the last of several, or the only one. With any other selection total, nothing is
    ''' removed, but the canvas is still refreshed and the mode returns to Selected.
    ''' </summary>
    Public Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Dim j As Integer
        intButtonClickStatue = enumButtonClickStatue.Delete
        If intSelectedPictureTotal = 1 And intPictureCount > 1 And intSelectedPictureCount(0) <> intPictureCount - 1 Then
            ' With 4 items and item 1 selected, PassData(1, 2) and PassData(2, 3) run. Then the
            ' bitmap in slot 3 is disposed and cleared, and the count drops to 3.
            For j = intSelectedPictureCount(0) To intPictureCount - 2
                Call PassData(j, j + 1)
            Next

            ' The selection moves back one index after the shift, so deleting item 2 leaves item 1
            ' selected. Index 0 stays at 0.
            If intSelectedPictureCount(0) - 1 >= 0 Then
                intSelectedPictureCount(0) = intSelectedPictureCount(0) - 1
            ElseIf intSelectedPictureCount(0) = 0 Then
                intSelectedPictureCount(0) = 0

            Else
                intSelectedPictureCount(0) = intSelectedPictureCount(0) + 1
            End If

            ' The data in the last slot has already been copied down, so its bitmap is disposed
            ' and the slot cleared before the count drops.
            If bitmapActivePicture(intPictureCount - 1) Is Nothing Then
            Else
                bitmapActivePicture(intPictureCount - 1).Dispose()
                bitmapActivePicture(intPictureCount - 1) = Nothing
            End If

            intPictureCount = intPictureCount - 1
            Call RedimPreData(intPictureCount)
        ElseIf intSelectedPictureTotal = 1 And intPictureCount > 1 And intSelectedPictureCount(0) = intPictureCount - 1 Then
            intSelectedPictureCount(0) = intSelectedPictureCount(0) - 1
            If bitmapActivePicture(intPictureCount - 1) Is Nothing Then
            Else
                bitmapActivePicture(intPictureCount - 1).Dispose()
                bitmapActivePicture(intPictureCount - 1) = Nothing
            End If

            intPictureCount = intPictureCount - 1
            Call RedimPreData(intPictureCount)

        ElseIf intSelectedPictureTotal = 1 And intPictureCount = 1 Then
            If bitmapActivePicture(intPictureCount - 1) Is Nothing Then
            Else
                bitmapActivePicture(intPictureCount - 1).Dispose()
            End If
            intSelectedPictureTotal = 0
            intPictureCount = 0
            strActiveStatue.bolHavePicture = False
            Call RedimData(intPictureCount)

        End If
        ' The canvas is redrawn, then the mode returns to Selected whichever case ran.
        NewActiveForm.Refresh()
        intButtonClickStatue = enumButtonClickStatue.Selected

    End Sub


    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stbSelected.Click
        ' Unlike the add, enlarge and shrink handlers, this one switches to Selected even while
        ' the mode is AnyLocation.
        intButtonClickStatue = enumButtonClickStatue.Selected

    End Sub

    ''' <summary>
    ''' Switches the pointer mode to AddLine, unless the mode is AnyLocation.
    ''' </summary>
    Private Sub tsbAddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddLine.Click
        If intButtonClickStatue = enumButtonClickStatue.AnyLocation Then
            Exit Sub

        End If
        intButtonClickStatue = enumButtonClickStatue.AddLine

    End Sub

    ''' <summary>
    ''' Switches the pointer mode to AddRec, unless the mode is AnyLocation.
    ''' </summary>
    Private Sub tsbAddRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddRec.Click
        If intButtonClickStatue = enumButtonClickStatue.AnyLocation Then
            Exit Sub

        End If
        intButtonClickStatue = enumButtonClickStatue.AddRec
    End Sub

    '建立画布窗口（关闭已有的画布）；新画布取标尺的默认值，从文件读入的值保留
    Sub CreatActiveForm()
        ' The previous canvas window is disposed before a new one is created, so only one canvas
        ' window is kept in NewActiveForm.
        If NewActiveForm IsNot Nothing Then NewActiveForm.Dispose()
        ' A zero or negative ruler width becomes 20, and a zero or negative ruler distance becomes
        ' 5.
        If intRulerWidth <= 0 Then intRulerWidth = 20
        If intActiveToRuler <= 0 Then intActiveToRuler = 5
        ' An empty start point is placed just past the ruler. With the defaults of 20 and 5 it
        ' becomes (25, 25).
        If pointShowActiveStartPosition.IsEmpty Then pointShowActiveStartPosition = New Point(intRulerWidth + intActiveToRuler, intRulerWidth + intActiveToRuler)
        ' Any selection from the previous canvas is dropped, and the index array is reset to a
        ' single entry.
        intSelectedPictureTotal = 0
        ReDim intSelectedPictureCount(0)
        ' The canvas opens as a maximized MDI child of this form, titled with strFileName.
        NewActiveForm = New ActiveForm With {.MdiParent = Me, .Text = strFileName, .WindowState = FormWindowState.Maximized}
        ' The size and location are worked out before Show, so the window first appears with them
        ' already set.
        NewActiveForm.RefreshActiveSizeLocation()
        NewActiveForm.Show()
    End Sub

    '新建画布
    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNewFile.Click
        ' A new canvas is created only when the options dialog returns OK. The picture count is
        ' reset before RedimData(0), so the arrays match the empty canvas.
        If ActiveFormOption.ShowDialog = Windows.Forms.DialogResult.OK Then
            intPictureCount = 0
            RedimData(0)
            intButtonClickStatue = enumButtonClickStatue.Selected
            CreatActiveForm()
            strActiveStatue.bolHaveActive = True
            RefreshButton()
            tsslActiveSize.Visible = True
            tsslDPI.Visible = True
            tsslMouseNowPosition.Visible = True
            ' The label text is chosen inline by language. Each accuracy has its English and
            ' Chinese label, and an unknown value leaves the label unchanged.
            Select Case intAccurance
                Case Data.DPIHIGH
                    tsslDPI.Text = If(intLanguage = enumLanguage.English, "High", "高精度")
                Case Data.DPIMIDDLE
                    tsslDPI.Text = If(intLanguage = enumLanguage.English, "Medium", "中精度")
                Case Data.DPILOW
                    tsslDPI.Text = If(intLanguage = enumLanguage.English, "Low", "低精度")
            End Select
            tsslActiveSize.Text = intActiveFormH.ToString & "*" & intActiveFormW.ToString & "mm"
            ' Unlike OpenFile, this passes intAccurance to SendDPI directly without mapping it, so
            ' any accuracy value set by the dialog is sent.
            If bolConnectSeriesSucess Then SendDPI(intAccurance)
        End If
    End Sub
End Class
