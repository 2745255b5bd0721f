''' <summary>The machine control window against the engraver stand-in.</summary>
Public Class ControlTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so Disconnect runs
    ''' after every test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Disconnect()
    End Sub

    ''' <summary>Connects and opens the control window from its menu item.</summary>
    Friend Shared Function ControlForm() As MachionControlForm
        Connect()
        Dim f As MachionControlForm = Nothing
        Ui.Run(Sub()
                   Ui.Main.tsmMachionControl.PerformClick()
                   ' The window is read from the My.Forms default instance. The Visible check
                   ' below confirms it is the one the menu item showed.
                   f = VELBEVEX.My.MyProject.Forms.MachionControlForm
               End Sub)
        Assert.True(f.Visible)
        Return f
    End Function

    ''' <summary>One 30 x 15 mm item at (10, 20) on a 100 x 60 mm design.</summary>
    Private Shared Sub OneItemDesign()
        ' The design is set straight into Data in mm, with no canvas or mouse involved.
        Data.strActiveStatue.bolHaveActive = True
        Data.intActiveFormW = 100 : Data.intActiveFormH = 60
        RedimPreData(0)
        Data.intPictureCount = 1
        Data.intContainType(0) = 0
        Data.bitmapActivePicture(0) = New Bitmap(30, 15)
        Data.sigPictureDrawStartPositionX(0) = 10 : Data.sigPictureDrawStartPositiony(0) = 20
        Data.sigDrawPictureSizeWidth(0) = 30 : Data.sigDrawPictureSizeHeight(0) = 15
    End Sub

    ''' <summary>
    ''' Px scales by the current intAccurance, so the expected commands follow whatever precision is
    ''' current.
    ''' </summary>
    Private Shared Function Px(ByVal mm As Integer) As Integer
        Return mm * Data.intAccurance
    End Function

    <Fact>
    Public Sub JogMovesTheHeadByTheChosenStep()
        Dim f = ControlForm()
        ' Reset first puts the head at (0, 0), so the positions below can be traced from home.
        Sent(Sub() f.btnReset.PerformClick())
        Dim got = Sent(Sub()
                           f.cboxMoveLength.Text = "50"
                           f.btnMoveRight.PerformClick() : f.btnMoveDown.PerformClick()
                           f.cboxMoveLength.SelectedIndex = 0
                           f.btnMoveLeft.PerformClick() : f.btnMoveUp.PerformClick()
                       End Sub, 4)
        ' Right 50 and down 50 take the head to (50, 50). Index 0 of the step list gives 1 mm, so
        ' left and up end at (49, 49).
        Assert.Equal({"E11,50", "E13,50", "E10,1", "E12,1"}, got.Select(Function(l) l.Split(" "c)(0)))
        Assert.EndsWith("head at X 50 Y 0", got(0))
        Assert.EndsWith("head at X 49 Y 49", got(3))
        ' A decimal comma in the system's number format stays out of the command.
        got = Sent(Sub()
                       Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                       ' The culture is switched only around the click and restored afterwards.
                       ' Under de-DE the command must still carry "0.5" with a point.
                       Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                       f.cboxMoveLength.Text = "0.5"
                       f.btnMoveRight.PerformClick()
                       Threading.Thread.CurrentThread.CurrentCulture = culture
                   End Sub)
        ' The trailing space makes the match exact, so "E11,0.5" cannot pass as a prefix of a
        ' longer value.
        Assert.StartsWith("E11,0.5 ", got(0))
    End Sub

    <Fact>
    Public Sub LaserCoolantAndRotaryGoOnAndOff()
        Dim f = ControlForm()
        Dim got = Sent(Sub()
                           ' Each of the six changes sends one command, in the order of the
                           ' changes.
                           f.checkboxOpenCloseLaser.Checked = True : f.cboxCoolant.Checked = True : f.cboxRollingRotation.Checked = True
                           f.checkboxOpenCloseLaser.Checked = False : f.cboxCoolant.Checked = False : f.cboxRollingRotation.Checked = False
                       End Sub, 6)
        Assert.Equal({"M03", "M08", "E06,1", "M05", "M09", "E06,0"}, got.Select(Function(l) l.Split(" "c)(0)))
    End Sub

    <Fact>
    Public Sub FrameCentreTypedLocationAndStop()
        Dim f = ControlForm()
        Ui.Run(Sub()
            OneItemDesign()
            Ui.Main.RefreshButton()
        End Sub)
        ' The box is x, y, width and height in pixels, as both E00 and E01 carry it.
        Dim box = String.Join(",", Px(10), Px(20), Px(30), Px(15))
        Dim got = Sent(Sub() f.rbtnFramLocation.Checked = True)
        Assert.Contains(got, Function(l) l.StartsWith("E00," & box & " ") AndAlso l.EndsWith("head at X 10 Y 20"))
        got = Sent(Sub() f.rbtnCenterLocation.Checked = True, 2)
        ' The centre is 10 + 30 / 2 = 25 and 20 + 15 / 2 = 27.5 mm. Two lines are expected, E01
        ' and a stop E03, in either order.
        Assert.Contains(got, Function(l) l.StartsWith("E01," & box & " ") AndAlso l.EndsWith("head at X 25 Y 27.5"))
        Assert.Contains(got, Function(l) l.StartsWith("E03 "))
        Sent(Sub() f.rbtnAnyLocation.Checked = True)
        got = Sent(Sub()
                       f.tboxAnyLocationX.Text = "30" : f.tboxAnyLocationY.Text = "20"
                       f.btnAnyLocation.PerformClick()
                   End Sub)
        Assert.StartsWith("E02," & Px(30) & "," & Px(20) & " ", got(0))
        Assert.EndsWith("head at X 30 Y 20", got(0))
        ' The message answer is registered before the out-of-range click. For X = 401 mm the test
        ' expects strlargeEnglish and no frame sent.
        Dim message = AnswerMessage()
        got = Sent(Sub()
                       f.tboxAnyLocationX.Text = "401"
                       f.btnAnyLocation.PerformClick()
                   End Sub, 0)
        Assert.Equal(Data.strlargeEnglish, message.Result)
        Assert.Empty(got)
        got = Sent(Sub() f.rbtCancel.Checked = True)
        Assert.StartsWith("E03 ", got(0))
        ' Deleting the last item leaves the outline on. With no item left, the next click on the
        ' canvas clears it and only stops.
        Ui.Run(Sub()
                   CanvasTests.NewCanvas(100, 60, 1)
                   OneItemDesign()
                   Ui.Main.RefreshButton()
               End Sub)
        Sent(Sub() f.rbtnFramLocation.Checked = True)
        Ui.Run(Sub()
                   Data.intSelectedPictureTotal = 1 : Data.intSelectedPictureCount = {0}
                   Ui.Main.RefreshButton()
                   Ui.Main.tsbDelete.PerformClick()
               End Sub)
        ' The click lands on the new canvas after its last item was deleted.
        got = Sent(Sub() MouseTests.Click(160, 80))
        Assert.DoesNotContain(got, Function(l) l.StartsWith("E00"))
        Assert.False(f.rbtnFramLocation.Checked)
    End Sub

    <Fact>
    Public Sub ClickOnTheCanvasInAnyLocationModeMovesThere()
        Dim f = ControlForm()
        Ui.Run(Sub()
            CanvasTests.NewCanvas(100, 60, 1)
            f.rbtnAnyLocation.Checked = True
        End Sub)
        Dim got = Sent(Sub() MouseTests.Click(160, 80))
        ' The clicked canvas pixel (160, 80) is sent unscaled. The expected head position is those
        ' pixels divided by intAccurance.
        Assert.StartsWith("E02,160,80 ", got(0))
        Assert.EndsWith("head at X " & 160 / Data.intAccurance & " Y " & 80 / Data.intAccurance, got(0))
        Ui.Run(Sub() f.rbtCancel.Checked = True)
    End Sub

    <Fact>
    Public Sub ResetTakesTheHeadHome()
        Dim f = ControlForm()
        Dim got = Sent(Sub()
            f.btnMoveRight.PerformClick()
            f.btnReset.PerformClick()
        End Sub, 2)
        ' got(1) is the reset, sent after a move right by the current step, and it must leave the
        ' head at home.
        Assert.StartsWith("E05 ", got(1))
        Assert.EndsWith("head at X 0 Y 0", got(1))
    End Sub
End Class
