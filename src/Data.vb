' Holds the shared state of an engraving layout editor: canvas and ruler geometry, per-container
' arrays indexed by container ID, clipboard snapshots, the serial port to the machine, engraving
' bounds and Chinese/English message pairs. The per-container arrays are declared without a size,
' so they stay Nothing until code ReDims them. ContainProperty has one field matching each of
' these arrays, so a container's values can be held together in one structure. The enums give the
' codes stored in the Integer fields. Most enums start at 0, so a freshly sized, zero-filled
' element reads as that enum's first member.
Imports System.IO.Ports

''' <summary>
''' Every member is program-wide: a Module's fields are Shared and reachable by bare name throughout
''' VELBEVEX, so any form or handler can change them.
''' </summary>
Module Data

    Public intActiveFormW As Integer
    Public intActiveFormH As Integer


    Public intRulerWidth As Integer '标尺的BorderWidth
    ''' <summary>
    ''' Starts at DPIMIDDLE, that is 16. DPIHIGH (20) and DPILOW (10) are the other declared levels.
    ''' </summary>
    Public intAccurance As Integer = DPIMIDDLE 'DrawJPGAll时允许的误差
    Public intShowAccurance As Integer = 100 '在显示画布上的放大率
    Public intRulerAccurance As Integer '标尺控件画布上的方法率
    Public intActiveToRuler As Integer '画布画布和标尺的距离
    Public sigGRBLSizeX As Single
    Public sigGRBLSizeY As Single
    Public pointMouseNowPositionToActive As Point '当前鼠标的位置相对于画布的位置
    Public pointMouseDownPositionToActive As Point '鼠标按下时在画布上的位置
    Public pointMouseUpPositionToActive As Point '鼠标松开时的位置
    Public pointShowActiveStartPosition As Point '画布的起点位置
    Public intPictureCount As Integer '整个画布内容器的数量
    ''' <summary>
    ''' Like every unsized per-container array here, indexing this before a ReDim throws
    ''' NullReferenceException, and a ReDim without Preserve clears the existing entries.
    ''' </summary>
    Public pointPictureStartPosition() As Point '容器的起点位置，相对于画布
    Public sigPictureDrawStartPositionX() As Single '相对于origin的位置
    Public sigPictureDrawStartPositiony() As Single '相对于origin的位置
    Public intMouseOnObjectNumber As Integer '离鼠标最近的图片的ID
    Public sizePictureSize() As Size '容器大小
    Public sigDrawPictureSizeWidth() As Single
    Public sigDrawPictureSizeHeight() As Single '画图用到的大小，相对于画布
    Public bitmapWholeActivePicture As Bitmap
    Public bitmapWholeDrawPicture As Bitmap
    Public bitmapWholeBlackActivePicture As Bitmap
    Public bitmapWholeGrayActivePicture As Bitmap '整个画布内容的总图
    Public bitmapActivePicture() As Bitmap
    Public fontTextFont() As Font
    Public bolTextAddNum() As Boolean
    Public strTextString() As String
    ''' <summary>
    ''' Holds ContainType codes: 0 Picture, 1 Text, 2 Line, 3 Rectangle, 4 Ellipse. A newly sized
    ''' element is 0, so it counts as a Picture until set.
    ''' </summary>
    Public intContainType() As Integer '容器的类型
    Public intSelectedPictureCount() As Integer 'Start from 1
    Public intSelectedPictureTotal As Integer
    Public intActiveContainObject As Integer 'ActiveContainObject的ID
    Public intSelectObject As Integer '在CanvasDataGrid1上的对象的ID
    Public bolMouseDownStatue As Boolean '鼠标是否按下
    ''' <summary>
    ''' Holds TextType codes, where 0 is Multiline and 1 is Circle.
    ''' </summary>
    Public intTextType() As Integer '文字的类型：直排或常规
    Public intTextHorizentalType() As Integer '文本排列方式：文本左对齐，右对齐，中间
    Public intTextDis() As Integer '文本间距：正常，1.5倍，2倍
    Public intTextTurnDir() As Integer '文字旋转方向：顺时针，逆时针
    Public intTextDir() As Integer '外雕内雕
    Public sigTextR() As Single '文字旋转的半径，只有类型为旋转时才能获得
    Public intTextAngel() As Integer '文本旋转至第几度
    Public intTextStartAngel() As Integer '旋转文本时顶端在哪个角度
    Public bolTextOpposite() As Boolean '正向反向
    Public intWordDis() As Integer '字符间距
    ''' <summary>
    ''' Holds Turn codes 0 to 3. The code times 90 gives the angle the member name spells out, for
    ''' example 3 (TwoSevenZero) is 270.
    ''' </summary>
    Public intTurn() As Integer '旋转方向
    ''' <summary>
    ''' Holds Mirror codes. Because None is 0, an element that was never set means no mirroring.
    ''' </summary>
    Public intMirror() As Integer '镜像
    ''' <summary>
    ''' Holds ZoomStyle codes, where 0 is SingleScale, 1 OriginalScale and 2 FitCanvas.
    ''' </summary>
    Public intZoomStyle() As Integer '缩放方式
    Public bolKeepScale() As Boolean '是否等比
    Public bolCanRefreshPictureSize As Boolean 'pointMouseUpPositionToActive>pointMouseDownPositionToActive时，才能修改容器大小
    Public pointMouseDownPictureStartPosition() As Point '按下鼠标时容器的左上角坐标（第一次按下）
    Public sizeMouseDownPictureSize() As Size '按下鼠标时的容器大小
    Public sigMouseDownTextR() As Single
    Public fontMouseDownTextFont() As Font '按下鼠标时的文本大小
    Public sigMouseDownHeightPro() As Single '长宽大小变化
    Public sigMouseDownWidthPro() As Single
    ''' <summary>
    ''' MousePositionStatue members run from 1 to 18, so this field's initial 0 matches none of them
    ''' until it is assigned.
    ''' </summary>
    Public intMouseDownMousePositionStatue As Integer '按下鼠标时鼠标相对于容器的位置
    Public sigTextEllipesWidth() As Single
    Public sigTextEllipesHeight() As Single
    Public bmapRulerX As Bitmap
    Public bmapRulerY As Bitmap
    ''' <summary>
    ''' Starts at 0, which is enumButtonClickStatue.Selected.
    ''' </summary>
    Public intButtonClickStatue As Integer
    Public sigFontToMM As Single '16dpi下，1MM=1.25Pixel
    Public sigTextWidthPro() As Single
    Public sigTextHeightPro() As Single
    ''' <summary>
    ''' Holds enumFontStyle codes (0 to 3). These are not System.Drawing.FontStyle flag values,
    ''' where Underline is 4 and Strikeout 8, so a code cannot be cast straight to FontStyle.
    ''' </summary>
    Public intFontStyle() As Integer
    Public sigLineWidth() As Single
    Public intCopyIndex() As Integer
    Public bolHaveCopyData As Boolean
    Public bolHavePasteData As Boolean
    ''' <summary>
    ''' ContainProperty is a Structure, so assigning an element copies its fields. Its Bitmap and
    ''' Font fields still point at the same objects as the source container.
    ''' </summary>
    Public strCutContainProperty() As ContainProperty
    Public strMoveContainProperty() As ContainProperty
    ''' <summary>
    ''' The New clause creates the port when the module is initialised. WithEvents lets handlers use
    ''' Handles SerialPort1.DataReceived, and that event is raised on a secondary thread, not the UI
    ''' thread.
    ''' </summary>
    Public WithEvents SerialPort1 As New SerialPort
    Public bolConnectSeriesSucess As Boolean
    ''' <summary>
    ''' Starts at 0, which is enumDrawMode.Black.
    ''' </summary>
    Public intDrawMode As Integer
    Public pointDrawStartPoint() As Point
    Public strFileName As String
    Public sizeDrawSize() As Size
    Public intDrawCount As Integer
    Public strGRBLCommand() As strNCCommand
    ''' <summary>
    ''' Holds enumSeriesStatue codes. Its initial 0 is CanSendData.
    ''' </summary>
    Public intSeriesStatue As Integer
    ''' <summary>
    ''' Each message is a Chinese field paired with an English-suffixed twin. intLanguage holds
    ''' enumLanguage codes, and its default of 0 is English.
    ''' </summary>
    Public strMniature As String = "图片太小，无法雕刻。"
    Public strMniatureEnglish As String = "The picture is too small to engrave."
    Public strSendWrong As String = "发送数据失败，请检查连接。"
    Public strSendWrongEnglish As String = "Sending data failed. Please check the connection."
    Public strSaveFileSucceed As String = "文件保存成功。"
    Public strSaveFileSucceedEnglish As String = "The file was saved."
    ''' <summary>
    ''' This pair has no initializer, so both fields are Nothing until assigned.
    ''' </summary>
    Public strSaveFileNote As String
    Public strSaveFileNoteEnglish As String
    Public strlarge As String = "雕刻尺寸超出机器行程。"
    Public strlargeEnglish As String = "The engraving is larger than the machine's travel."
    Public strStopDraw As String = "雕刻已停止。"
    Public strStopDrawEnglish As String = "Engraving stopped."
    Public strFile As String = "文件保存失败。"
    Public strFileEnglish As String = "The file could not be saved."
    Public strSendOffLineData As String = "确定将当前雕刻数据发送到机器脱机保存吗？"
    Public strSendOffLineDataEnglish As String = "Send the current job to the machine as off-line data?"
    Public strSendPower As String = "功率设置失败。"
    Public strSendPowerEnglish As String = "Setting the power failed."
    Public strResetHelp As String = "复位：机器回到原点。"
    Public strResetHelpEnglish As String = "Reset: the machine returns to its origin."
    Public strRotationHelp As String = "旋转轴：使用旋转轴雕刻圆柱形物体。"
    Public strRotationHelpEnglish As String = "Rotary: engrave round objects on the rotary axis."
    Public strApartHelp As String = "分离雕刻：各个对象分别雕刻，跳过空白区域。"
    Public strApartHelpEnglish As String = "Separate: each item is engraved on its own, skipping the empty space between them."
    ''' <summary>
    ''' Starts at StopDraw, whose value is 1.
    ''' </summary>
    Public intDrawPictureStatue As Integer = DrawPictureStatue.StopDraw
    Public intPicPackageCount As Integer = 63
    ''' <summary>
    ''' Despite the int prefix, these four arrays hold Single values. The NoneApart and Fram fields
    ''' below are single Single values with matching names.
    ''' </summary>
    Public intStartPointX() As Single
    Public intStartPointY() As Single
    Public intEndPointX() As Single
    Public intEndPointY() As Single
    Public intStartPointXNoneApart As Single
    Public intStartPointYNoneApart As Single
    Public intEndPointXNoneApart As Single
    Public intEndPointYNoneApart As Single
    Public intStartPointXFram As Single
    Public intStartPointYFram As Single
    Public intEndPointXFram As Single
    Public intEndPointYFram As Single
    Public intSendDataTime As Integer
    Public intTimer As Integer
    ''' <summary>
    ''' Being Const, these values are fixed at compile time. That is why intAccurance's initializer
    ''' can use DPIMIDDLE even though it is declared further down.
    ''' </summary>
    Public Const DPIHIGH As Integer = 20 'DPI宏定义
    Public Const DPIMIDDLE As Integer = 16
    Public Const DPILOW As Integer = 10
    Public intThreshold As Integer = 1 '设置CMD中黑白域值
    Public strGRBLData As String
    Public strGRBLName As String
    Public Xscale As Single
    Public yscale As Single
    Public strProgramPath As String
    Public strUpDataWrong As String
    Public strXLimitAlarm As String
    Public strYLimitAlarm As String
    Public bolThread As Boolean
    ''' <summary>
    ''' Nothing until assigned, so its length cannot be read before then.
    ''' </summary>
    Public bytIncoming() As Byte
    Public strGRBL() As String
    Public strShakeHandWrong As String = "连接设备失败，请检查机器和数据线。"
    Public strShakeHandWrongEnglish As String = "No engraver answered. Please check the machine and its cable."
    Public strUnconnect As String = "未连接"
    Public strUnconnectEnglish As String = "Machine is offline"
    Public intGetEngravingSchedule As Integer
    Public intLanguage As Integer
    Public GRBLWidth As Single
    Public GRBLHeight As Single
    Public GRBLX As Single
    Public GRBLY As Single
    ''' <summary>
    ''' Two-dimensional and unsized, so a ReDim must give both bounds before any element is used.
    ''' </summary>
    Public intFirst(,) As Integer
    Public intCount() As Integer
    Public intLength As Integer
    Public bitmapDrawNow As Bitmap
    ''' <summary>
    ''' Nothing until a form instance is assigned.
    ''' </summary>
    Public NewActiveForm As ActiveForm
    Public intLastAcc As Integer

    ''' <summary>
    ''' Values: None 0, Vertical 1, Horizental 2.
    ''' </summary>
    Public Enum Mirror '镜像类型
        None
        Vertical
        Horizental
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, ending at NUll = 18. There are no gaps.
    ''' </summary>
    Public Enum MousePositionStatue '鼠标相对于容器的状态
        InSelectedObjetAndOutTopObject = 1
        InSelectedObjetLeftTop = 2
        InSelectedObjetLeftMiddle = 3
        InSelectedObjetLeftBottom = 4
        InSelectedObjetTopMiddle = 5
        InSelectedObjetBottomMiddle = 6
        InSelectedObjetRightTop = 7
        InSelectedObjetRightMiddle = 8
        InSelectedObjetRightBottom = 9
        OutOfAllTheObject = 10
        OutOfSelectedObjectAndInOtherObject = 11
        InSelectedObjetAndInTopObject = 12
        InMultiSelectedObject = 13
        OutOfMultiSelectedObjectAndInOtherObject = 14
        InOtherObjetAndInNowPicture = 15
        InOtherObjetAndInTopObject = 16
        InOtherObjetAndOutTopObject = 17
        NUll = 18
    End Enum

    Public Enum ContainType '容器类型
        Picture
        Text
        Line
        Rectangle
        Ellipse
    End Enum

    Public Enum TextType '文本类型
        Multiline
        Circle
    End Enum

    Public Enum TextHorizentalType '文本水平排列方式
        Left
        Right
        Middle
    End Enum

    Public Enum TextDis '文本行间距
        SingleSpace
        OneAndHalf
        DoubleSpace
    End Enum

    Public Enum TextTurnDir '文本旋转方向
        Clockwise
        Anticlockwise
    End Enum

    Public Enum TextDir '雕刻方向
        FaceOut
        FaceIn
    End Enum

    Public Enum WordDis '字符间距
        SingleSpace
        OneAndHalf
        DoubleSpace
    End Enum

    ''' <summary>
    ''' Values: Zero 0, NineZero 1, OneEightZero 2, TwoSevenZero 3.
    ''' </summary>
    Public Enum Turn '旋转角度
        Zero
        NineZero
        OneEightZero
        TwoSevenZero
    End Enum

    Public Enum ZoomStyle '缩放方式
        SingleScale
        OriginalScale
        FitCanvas
    End Enum

    ''' <summary>
    ''' AddPicture to Move take 0 to 3. LeftBottomToRightTop is set to 5 and the rest count on from
    ''' there up to AnyLocation = 14, so no member has the value 4.
    ''' </summary>
    Public Enum CursorStatue '鼠标样式
        AddPicture
        Normal
        AddText
        Move
        LeftBottomToRightTop = 5
        LeftToRight
        LeftTopToRightBottom
        TopToBottom
        Enlarge
        Shrink
        AddLine
        AddRec
        AddEllipse
        AnyLocation
    End Enum

    Public Enum enumButtonClickStatue 'CanvasDataGrid1按钮状态
        Selected
        AddPicture
        AddText
        Enlarge
        Shrink
        Delete
        AddLine
        AddRec
        AddEllipse
        AnyLocation
    End Enum

    ''' <summary>
    ''' OutOfTime to OutOfTime3 take 0 to 4 implicitly, and the later members take 5 to 8
    ''' explicitly. All nine values are distinct, but their numeric order differs from the order of
    ''' declaration.
    ''' </summary>
    Public Enum enumSeriesStatue '串口状态
        CanSendData
        CanNotSendData
        OutOfTime
        OutOfTime2
        OutOfTime3
        OutOfTime1 = 7
        DataFault = 6
        HaveSendShakeHand = 5
        HaveSendReadAllData = 8
    End Enum

    ''' <summary>
    ''' Values: Regular 0, Underline 1, StrikeoutAndUnderLine 2, Strikeout 3.
    ''' </summary>
    Public Enum enumFontStyle '字体格式
        Strikeout = 3
        Underline = 1
        StrikeoutAndUnderLine = 2
        Regular = 0
    End Enum
    ''' <summary>
    ''' English is 0, so an unassigned intLanguage selects English.
    ''' </summary>
    Public Enum enumLanguage
        English
        Chinese
    End Enum
    ''' <summary>
    ''' Same values as ActiveSelectedObject (Picture 0, SelectedNothing 1), but the two are separate
    ''' types.
    ''' </summary>
    Public Enum ActiveContainObject '左边窗口状态
        Picture
        SelectedNothing
    End Enum

    Public Enum ActiveSelectedObject '左边窗口状态
        Picture
        SelectedNothing
    End Enum

    ''' <summary>
    ''' Values run from StartDraw 0 to SendOffLineData 4.
    ''' </summary>
    Public Enum DrawPictureStatue '画图状
        StartDraw
        StopDraw
        Paulse
        GoOn
        SendOffLineData
    End Enum
    Public Enum enumDrawMode
        Black
        Gray
        Grbl
    End Enum
    ''' <summary>
    ''' A value type, so a copy's Point, Size and numeric fields are independent of the source. The
    ''' Bitmap and Font references are shared.
    ''' </summary>
    Public Structure ContainProperty '容器属性
        Dim pointPictureStartPosition As Point
        Dim sizePictureSize As Size
        Dim bitmapActivePicture As Bitmap
        Dim intContainType As Integer
        Dim intTextType As Integer
        Dim intTextHorizentalType As Integer
        Dim intTextDis As Integer
        Dim intTextTurnDir As Integer
        Dim intTextDir As Integer
        Dim sigTextR As Single
        Dim intTextAngel As Integer
        Dim bolTextOpposite As Boolean
        Dim intWordDis As Integer
        Dim intTurn As Integer
        Dim intMirror As Integer
        Dim intZoomStyle As Integer
        Dim bolKeepScale As Boolean
        Dim pointMouseDownPictureStartPosition As Point
        Dim sizeMouseDownPictureSize As Size
        Dim sigDrawPictureSizeHeight As Single
        Dim sigDrawPictureSizeWidth As Single
        Dim sigPictureDrawStartPositionX As Single
        Dim sigPictureDrawStartPositiony As Single
        Dim sigTextHeightPro As Single
        Dim sigTextWidthPro As Single
        Dim fontTextFont As Font
        Dim strTextString As String
        Dim fontMouseDownTextFont As Font
        Dim sigMouseDownHeightPro As Single
        Dim sigMouseDownWidthPro As Single
        Dim intFontStyle As Integer
        Dim sigLineWidth As Single
        Dim sigTextEllipesWidth As Single
        Dim sigTextEllipesHeight As Single
        Dim intTextStartAngel As Integer
        ''' <summary>
        ''' Declared Integer while the matching array is Boolean. Visual Basic converts True to -1,
        ''' and any nonzero value converts back to True.
        ''' </summary>
        Dim bolTextAddNum As Integer
    End Structure

    ''' <summary>
    ''' Only Shared fields, so there is one program-wide copy read as
    ''' strActiveStatue.bolHavePicture. An instance carries no state.
    ''' </summary>
    Public Structure strActiveStatue '活动图层的状态，如是否有图片
        Public Shared bolHavePicture As Boolean
        Public Shared bolHaveActive As Boolean
    End Structure

    Public Structure strNCCommand 'NC指令结构
        Dim strCommand As String
        Dim X, Y, I, J As Single

    End Structure

    ''' <summary>
    ''' Every field is Shared, so there is a single copy reached as ReadData.Name. Each is a String
    ''' and is Nothing until set, so numeric machine values must be parsed before use.
    ''' </summary>
    Public Structure ReadData '读取的数据
        Public Shared strMachineModel As String
        Public Shared strFirmwareVision As String
        Public Shared strMachineTravelX As String
        Public Shared strMachineTravelY As String
        Public Shared strSystemStatus As String
        Public Shared strEngravingStatus As String
        Public Shared strMachineCoordinatesX As String
        Public Shared strMachineCoordinatesY As String
        Public Shared strMachineCoordinatesZ As String
        Public Shared strXLimitAlarm As String
        Public Shared strYLimitAlarm As String
        Public Shared strZLimitAlarm As String
        Public Shared strEmergencyStopAlarm As String
        Public Shared strEngravingSchedule As String
        Public Shared strFreeSpeed As String
        Public Shared strLaserLowPower As String
        Public Shared strAxisDirectionMask As String
        Public Shared strRotationStep As String
    End Structure

End Module
