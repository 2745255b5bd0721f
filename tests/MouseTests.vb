Imports System.Reflection

Public Class MouseTests
    ''' <summary>Raises a left-button mouse event on the canvas, as X does for a user's mouse.</summary>
    Private Shared Sub Mouse(ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        ' Calls the canvas picture box's protected OnMouseMove, OnMouseDown or OnMouseUp through
        ' reflection, so the name must be the event name without its "On" prefix; the event always
        ' carries the left button, one click and no wheel delta.
        GetType(Control).GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Data.NewActiveForm.pboxActive, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Moving to the point before pressing lets the canvas know the pointer position before the
    ''' press, as a real click would.
    ''' </summary>
    Friend Shared Sub Click(ByVal x As Integer, ByVal y As Integer)
        Mouse("MouseMove", x, y)
        Mouse("MouseDown", x, y)
        Mouse("MouseUp", x, y)
    End Sub

    ''' <summary>
    ''' Only one move comes between press and release, so the canvas sees the whole drag as a single
    ''' jump from the first point to the second.
    ''' </summary>
    Private Shared Sub Drag(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse("MouseMove", x1, y1)
        Mouse("MouseDown", x1, y1)
        Mouse("MouseMove", x2, y2)
        Mouse("MouseUp", x2, y2)
    End Sub

    ''' <summary>Holds or lets go the Ctrl key in Mono's keyboard state, which Control.ModifierKeys reads.</summary>
    Private Shared Sub Ctrl(ByVal down As Boolean)
        ' Reads the static Keyboard object from Mono's X11 driver and then its per-key state
        ' table, indexed by key code.
        Dim keyboard = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim table As Byte() = keyboard.GetType().GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(keyboard)
        ' A value of &H80 in the table marks the key as held; zero marks it as released.
        table(Keys.ControlKey) = If(down, &H80, 0)
    End Sub

    ''' <summary>
    ''' Item i's on-canvas rectangle in pixels, built from its start position and its size.
    ''' </summary>
    Private Shared Function Box(ByVal i As Integer) As Rectangle
        Return New Rectangle(Data.pointPictureStartPosition(i), Data.sizePictureSize(i))
    End Function

    <Fact>
    Public Sub ToolsAddEachKindWhereTheMouseClicksOrDrags()
        ' Each tool is followed by the click or drag that places it. The last rectangle click has
        ' no drag and adds nothing, so five items are left with types 0 to 4 in tool order. A line
        ' or rectangle dragged 200 by 100 pixels comes out 203 by 103, and a picture gets a
        ' default size of 960 by 480.
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddPicture.PerformClick()
                   Click(100, 100)
                   Ui.Main.tsmAddText.PerformClick()
                   Click(1000, 100)
                   Ui.Main.tsmAddLine.PerformClick()
                   Drag(100, 600, 300, 700)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(400, 600, 600, 800)
                   Ui.Main.tsmAddEllipse.PerformClick()
                   Drag(700, 600, 900, 800)
                   Ui.Main.tsmAddRec.PerformClick()
                   Click(1000, 600)
                   Assert.Equal(5, Data.intPictureCount)
                   Assert.Equal({0, 1, 2, 3, 4}, Data.intContainType.Take(5))
                   Assert.Equal(New Rectangle(100, 100, 960, 480), Box(0))
                   Assert.Equal("Easy Engrave", Data.strTextString(1))
                   Assert.Equal(New Point(1000, 100), Data.pointPictureStartPosition(1))
                   Assert.Equal(New Rectangle(100, 600, 203, 103), Box(2))
                   Assert.Equal(New Rectangle(400, 600, 203, 203), Box(3))
                   Assert.Equal(New Rectangle(700, 600, 203, 203), Box(4))
               End Sub)
    End Sub

    <Fact>
    Public Sub ARectangleDrawnAfterADeleteCopiesPastesAndComesForward()
        ' Two texts minus the one deleted, plus a rectangle and its pasted copy, makes three
        ' items. After moving the last one behind and then to the front again, the types read 1,
        ' 3, 3.
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddText.PerformClick()
                   Click(100, 100)
                   Ui.Main.tsmAddText.PerformClick()
                   Click(1000, 100)
                   Ui.Main.tsmDelete.PerformClick()
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(400, 600, 600, 800)
                   Ui.Main.tsmCopy.PerformClick()
                   Ui.Main.tsmPaste.PerformClick()
                   Ui.Main.tsmMoveBehind.PerformClick()
                   Ui.Main.tsmMoveFront.PerformClick()
                   Assert.Equal(3, Data.intPictureCount)
                   Assert.Equal({1, 3, 3}, Data.intContainType.Take(3))
               End Sub)
    End Sub

    <Fact>
    Public Sub ClickSelectsCtrlClickAddsAndDragMovesTheSelection()
        ' The click on empty space at (50,50) clears the selection. The drag from (200,200) to
        ' (264,248) moves item 0 by (64,48), from (100,100) to (164,148). At 16 pixels per
        ' millimetre the status bar then shows 264/16 = 16.50 and 248/16 = 15.50, and the box
        ' 164/16 = 10.25, 148/16 = 9.25, with a width of 203/16 ≈ 12.69. The Ctrl-click adds item
        ' 1, so the 20 by 16 drag moves both items together.
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(100, 100, 300, 300)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(500, 100, 700, 300)
                   Click(50, 50)
                   Assert.Equal(0, Data.intSelectedPictureTotal)
                   Click(200, 200)
                   Assert.Equal({0}, Data.intSelectedPictureCount.Take(Data.intSelectedPictureTotal))
                   Drag(200, 200, 264, 248)
                   Assert.Equal(New Point(164, 148), Data.pointPictureStartPosition(0))
                   Assert.Equal("16.50,15.50毫米", Ui.Main.tsslMouseNowPosition.Text)
                   Assert.StartsWith("X:10.25 Y:9.25 宽:12.69毫米", Ui.Main.tsslSelectSize.Text)
                   Ctrl(True)
                   Click(600, 200)
                   Ctrl(False)
                   Assert.Equal({0, 1}, Data.intSelectedPictureCount.Take(Data.intSelectedPictureTotal))
                   Drag(600, 200, 620, 216)
                   Assert.Equal(New Point(184, 164), Data.pointPictureStartPosition(0))
                   Assert.Equal(New Point(520, 116), Data.pointPictureStartPosition(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub HandlesResizeKeepingScaleWhereSetAndMouseUpKeepsAMinimumSize()
        ' The drag from (303,303) starts on the bottom-right handle of the 100 to 303 box. Moving
        ' it by (100,50) grows the box from 203 by 203 to 303 by 253. Dragging the handle past the
        ' top-left corner still leaves a 0.2 size on mouse-up. The picture's handle starts at
        ' (200+960, 200+480). Pulling it left keeps the picture's 2:1 shape and makes it narrower.
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(100, 100, 300, 300)
                   Drag(303, 303, 403, 353)
                   Assert.Equal(New Rectangle(100, 100, 303, 253), Box(0))
                   Drag(403, 353, 101, 101)
                   Assert.Equal(0.2, Data.sigDrawPictureSizeWidth(0), 3)
                   Assert.Equal(0.2, Data.sigDrawPictureSizeHeight(0), 3)
                   Ui.Main.tsmAddPicture.PerformClick()
                   Click(200, 200)
                   Drag(1160, 680, 1000, 680)
                   Assert.Equal(Box(1).Width, 2 * Box(1).Height, 2)
                   Assert.True(Box(1).Width < 960)
               End Sub)
    End Sub

    <Fact>
    Public Sub JudgeTellsHandleBodyOtherItemAndEmptySpace()
        ' Rectangles 0 and 1 overlap between 250 and 303. The click at (150,150) selects rectangle
        ' 0. At (280,280) the point is inside the selection, but the item on top there is
        ' rectangle 1, which judge records in intMouseOnObjectNumber. (201,100) is the middle of
        ' the top edge, since (100+303)/2 ≈ 201, and (305,301) is within reach of the bottom-right
        ' corner at (303,303).
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(100, 100, 300, 300)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(250, 250, 450, 450)
                   Ui.Main.tsmAddLine.PerformClick()
                   Drag(600, 100, 800, 300)
                   Click(150, 150)
                   Dim judge = Function(x As Integer, y As Integer) CType(Data.NewActiveForm.Judgemousepositionstatue(New Point(x, y)), MousePositionStatue)
                   Assert.Equal(MousePositionStatue.InSelectedObjetRightBottom, judge(305, 301))
                   Assert.Equal(MousePositionStatue.InSelectedObjetTopMiddle, judge(201, 100))
                   Assert.Equal(MousePositionStatue.InSelectedObjetAndInTopObject, judge(150, 150))
                   Assert.Equal(MousePositionStatue.InSelectedObjetAndOutTopObject, judge(280, 280))
                   Assert.Equal(1, Data.intMouseOnObjectNumber)
                   Assert.Equal(MousePositionStatue.OutOfSelectedObjectAndInOtherObject, judge(700, 200))
                   Assert.Equal(MousePositionStatue.OutOfAllTheObject, judge(50, 50))
                   Click(700, 200)
                   Assert.Equal(MousePositionStatue.InSelectedObjetRightBottom, judge(803, 303))
                   Assert.Equal(MousePositionStatue.InSelectedObjetAndInTopObject, judge(701, 201))
               End Sub)
    End Sub

    <Fact>
    Public Sub ZoomInAndOutRescaleCanvasItemsAndRulers()
        ' The 157-pixel drag gives a 160-pixel square. One zoom-in click scales the canvas and the
        ' items by 1.1: the 1600 by 960 canvas becomes 1760 by 1056, and 160 becomes 176. The two
        ' zoom-out clicks go from 110 to 90, giving 1440 by 864 and 144.
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddRec.PerformClick()
                   Drag(160, 160, 317, 317)
                   Ui.Main.tsmLarge.PerformClick()
                   Click(10, 10)
                   Assert.Equal(110, Data.intShowAccurance)
                   Assert.Equal(New Size(1760, 1056), Data.NewActiveForm.pboxActive.Size)
                   Assert.Equal(New Rectangle(176, 176, 176, 176), Box(0))
                   Assert.Equal(110, Data.intRulerAccurance)
                   Ui.Main.tsmShrink.PerformClick()
                   Click(10, 10)
                   Click(10, 10)
                   Assert.Equal(90, Data.intShowAccurance)
                   Assert.Equal(New Size(1440, 864), Data.NewActiveForm.pboxActive.Size)
                   Assert.Equal(New Rectangle(144, 144, 144, 144), Box(0))
                   ' At the smallest scale a further zoom-out changes neither the scale nor a text's font.
                   Ui.Main.tsmAddText.PerformClick()
                   Click(600, 600)
                   Ui.Main.tsmShrink.PerformClick()
                   ' The scale had been moving by 10 per click, and these nine clicks bring it
                   ' down to 10. The click that follows leaves both the scale and the text's font
                   ' unchanged.
                   For i = 1 To 9 : Click(10, 10) : Next
                   Assert.Equal(10, Data.intShowAccurance)
                   Dim size = Data.fontTextFont(1).Size
                   Click(10, 10)
                   Assert.Equal(size, Data.fontTextFont(1).Size)
               End Sub)
    End Sub
End Class
