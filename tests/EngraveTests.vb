Imports System.IO
Imports System.Threading

''' <summary>
''' Engraving jobs against the device stand-in: what it gets, in order, for each job of BeginDrawForm.
''' </summary>
Public Class EngraveTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Engraver.Disconnect()
        Data.intDrawMode = 0
    End Sub
    ''' <summary>The engraving window of the UI thread (default form instances are per thread).</summary>
    Private Shared ReadOnly Property Form1 As BeginDrawForm
        Get
            Dim f As BeginDrawForm = Nothing
            Ui.Run(Sub() f = VELBEVEX.My.MyProject.Forms.BeginDrawForm)
            Return f
        End Get
    End Property

    ''' <summary>The commands the stand-in printed since the mark (its notes and pictures left out).</summary>
    Private Shared Function Got(ByVal mark As Integer) As String()
        SyncLock Engraver.Lines
            Return Engraver.Lines.Skip(mark).Where(Function(l) Not l.StartsWith(" ")).Select(Function(l) Left(l, 24).TrimEnd()).ToArray()
        End SyncLock
    End Function

    Private Shared Sub Click(ByVal button As Func(Of BeginDrawForm, ToolStripItem))
        Ui.Run(Sub() button(VELBEVEX.My.MyProject.Forms.BeginDrawForm).PerformClick())
    End Sub

    Private Shared Sub Connect(ByVal mode As Integer)
        Engraver.Connect()
        Data.intDrawMode = mode
    End Sub

    Private Shared Sub WaitIdle()
        Engraver.WaitFor(Function() Data.intDrawPictureStatue = Data.DrawPictureStatue.StopDraw, 60)
        Thread.Sleep(300)
    End Sub

    ''' <summary>Connects, makes a 38 x 38 mm low-precision design with a w x h mm rectangle at (5, 5) and opens the engraving window.</summary>
    Private Shared Function OpenDesign(ByVal mode As Integer, ByVal w As Single, ByVal h As Single) As Integer
        Return OpenDesign(mode, {5, 5, w, h})
    End Function

    ''' <summary>The same with rectangles {x, y, w, h} in mm.</summary>
    Private Shared Function OpenDesign(ByVal mode As Integer, ByVal ParamArray boxes As Single()()) As Integer
        Connect(mode)
        Ui.Run(Sub()
                   Ui.Main.tsmCloseFile.PerformClick()
                   Data.intShowAccurance = 100
                   Ui.AnswerDialog(Of ActiveFormOption)(Sub(f)
                                                            f.tboxAFOW.Text = 38 : f.tboxAFOH.Text = 38 : f.cboxDPI.SelectedIndex = 2
                                                            f.btnAFOOK.PerformClick()
                                                        End Sub, DialogResult.OK)
                   Ui.Main.tsmNewFile.PerformClick()
                   FunctionCollection.RedimPreData(boxes.Length - 1)
                   For i = 0 To boxes.Length - 1
                       Data.intContainType(i) = 3
                       Data.sigLineWidth(i) = 0.1
                       FunctionCollection.RefreshPictureLocation(boxes(i)(0), boxes(i)(1), i)
                       FunctionCollection.RefreshPictureSize(boxes(i)(2), boxes(i)(3), i)
                   Next
                   Data.intPictureCount = boxes.Length
                   Ui.Main.RefreshButton()
                   Ui.Main.tsmBeginDraw.PerformClick()
               End Sub)
        Return Engraver.Lines.Count
    End Function

    ''' <summary>Opens an NC file of n cutting lines through the menu; returns the lines the job sends.</summary>
    Private Shared Function OpenGcode(ByVal n As Integer) As String()
        Return OpenGcode(String.Join(vbCrLf, {"G21", "G0 X0 Y0"}.Concat(Enumerable.Range(1, n).Select(Function(i) "G1 X" & i Mod 300 & " Y" & i Mod 2 + 1))))
    End Function

    ''' <summary>The same with the file's text as given.</summary>
    Private Shared Function OpenGcode(ByVal text As String) As String()
        Connect(2)
        Dim nc = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "engrave-tests")).FullName, "job.nc")
        File.WriteAllText(nc, text)
        Ui.Run(Sub()
                   Ui.Main.RefreshButton()
                   Ui.Main.OpenFileDialog1.FileName = nc
                   Ui.AnswerDialog(Of Form)(Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick(), DialogResult.OK)
                   Ui.Main.tsmOpenNCFile.PerformClick()
               End Sub)
        Return Data.strGRBL.Where(Function(l) Trim(l) <> "").ToArray()
    End Function

    <Fact>
    Public Sub BlackAndGrayJobsSendThePreviewBitForBit()
        For Each mode In {0, 1}
            ' 5.07 mm high: the last row (10.07 mm) rounds up, and a pass ends on a reverse row
            Dim mark = OpenDesign(mode, 6, 5.07)
            Click(Function(f) f.tsbStartDraw)
            WaitIdle()
            Dim cmds = Got(mark)
            Assert.Equal({"E23", "S100", "F7000", "E06,0", "E04,2"}, cmds.Take(5))
            Assert.Equal({"E22", "E24"}, cmds.Skip(cmds.Length - 2))
            Dim r = cmds(5).Split(","c).Skip(1).Select(Function(v) CInt(v)).ToArray()
            Dim bmp = If(mode = 0, Data.bitmapWholeBlackActivePicture, Data.bitmapWholeGrayActivePicture)
            Dim want = Enumerable.Range(r(1), r(3)).Select(Function(y) "    |" & New String(Enumerable.Range(r(0), r(2)).Select(Function(x) If(bmp.GetPixel(x, y).R = 0, "#"c, "."c)).ToArray()))
            Assert.Equal(want, Engraver.Lines.Skip(mark).Where(Function(l) l.StartsWith("    |")))
            ' packets are numbered 1, 2, 3 ... and each region ends with one more
            Dim packets = cmds.Where(Function(c) c.StartsWith("B #")).ToArray()
            Assert.Equal(Enumerable.Range(1, packets.Length).Select(Function(i) "B #" & i), packets)
            Assert.Equal(r(3) * ((r(2) + 7) \ 8) \ 64 + 1, packets.Length)
            Assert.Equal("100%", Form1.tsslEngravingSchedule.Text)
        Next
    End Sub

    <Fact>
    Public Sub TouchingItemsEngraveAsOneRegionEach()
        ' 0 touches 1 and 3, which do not touch each other, and 2 stands apart.
        OpenDesign(0, {2, 2, 10, 10}, {11, 2, 4, 4}, {30, 30, 4, 4}, {2, 11, 4, 4})
        Assert.Equal(2, Data.intLength)
        ' Lets the engraving window come to the front, as between a user's steps.
        Thread.Sleep(1000)
        ' 0 touches 4, 1 touches 3, 3 touches 4, and 2 stands apart.
        OpenDesign(0, {2, 2, 4, 4}, {12, 1, 4, 2}, {30, 30, 4, 4}, {12, 3, 4, 4}, {5, 5, 8, 4})
        Assert.Equal(2, Data.intLength)
    End Sub

    <Fact>
    Public Sub GrayDithersAGreyIntoBlackAndWhiteDots()
        Dim bmp As New Bitmap(40, 20)
        Using g = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(30, 30, 30))
        End Using
        FunctionCollection.Gray(bmp, 0, 0, 20, 40)
        ' The bitmap's last column and row stay out of the region.
        Dim dots = (From x In Enumerable.Range(0, 39) From y In Enumerable.Range(0, 19) Select bmp.GetPixel(x, y)).ToArray()
        Assert.All(dots, Sub(c) Assert.True(c.B = c.R AndAlso c.G = c.R AndAlso (c.R = 0 OrElse c.R = 255)))
        ' A dark grey burns most dots, but not all.
        Assert.InRange(dots.Count(Function(c) c.R = 0) / dots.Length, 0.8, 0.95)
    End Sub

    <Fact>
    Public Sub GcodeJobSendsItsLinesInOrder()
        Dim lines = OpenGcode(3)
        Dim mark = Engraver.Lines.Count
        Click(Function(f) f.tsbStartDraw)
        WaitIdle()
        Assert.Equal({"E23", "S100", "F7000", "E06,0", "E21,0,0"}.Concat(lines).Concat({"E22", "E24"}), Got(mark))
        Assert.Equal("100%", Form1.tsslEngravingSchedule.Text)
        Assert.True(Ui.Main.tsbDraw.Enabled)

        ' LF line ends, an N word with no space after it, arcs that give only I or only J
        lines = OpenGcode(String.Join(vbLf, {"G21", "N10G0 X0 Y0", "G02 X10 Y10 I5", "G03 X0 Y20 J5"}))
        Assert.Equal({"G21", "G0 X0 Y0", "M03", "G02 X10 Y10 I5", "G03 X0 Y20 J5"}, lines)
        Assert.Equal(5.0F, Data.strGRBLCommand(4).J / Data.yscale) ' the preview scales the moves to pixels
        mark = Engraver.Lines.Count
        Click(Function(f) f.tsbStartDraw)
        WaitIdle()
        Assert.Equal({"E23", "S100", "F7000", "E06,0", "E21,0,0"}.Concat(lines).Concat({"E22", "E24"}), Got(mark))
        ' the engraving window's preview reads the arc as well
        Assert.Equal({10.0F, 5.0F}, {Data.strGRBLCommand(3).X / Data.Xscale, Data.strGRBLCommand(3).I / Data.Xscale})
    End Sub

    <Fact>
    Public Sub PauseHoldsTheJobAndContinueFinishesIt()
        Dim mark = OpenDesign(0, 30, 30)
        Click(Function(f) f.tsbStartDraw)
        Engraver.WaitFor(Function() Got(mark).Length > 20, 20)
        Click(Function(f) f.tsbPaulse)
        Thread.Sleep(300)
        Dim n = Got(mark).Length
        Thread.Sleep(1000)
        Assert.Equal(n, Got(mark).Length)
        Assert.Equal(CInt(Data.DrawPictureStatue.Paulse), Data.intDrawPictureStatue)
        Click(Function(f) f.tsbPaulse)
        WaitIdle()
        Dim packets = Got(mark).Where(Function(c) c.StartsWith("B #")).ToArray()
        Assert.Equal(Enumerable.Range(1, packets.Length).Select(Function(i) "B #" & i), packets)
        Assert.Equal("E24", Got(mark).Last())
    End Sub

    <Fact>
    Public Sub StopEndsTheJobWithTheMachinesStop()
        OpenGcode(400)
        Dim mark = Engraver.Lines.Count
        Click(Function(f) f.tsbStartDraw)
        Engraver.WaitFor(Function() Got(mark).Length > 20, 20)
        Click(Function(f) f.tsbStartDraw)
        Thread.Sleep(500)
        Assert.Equal("E03", Got(mark).Last())
        Assert.DoesNotContain("E22", Got(mark))
        Ui.Run(Sub() Assert.True(Form1.tsbSendOffLineData.Enabled And Not Form1.tsbPaulse.Enabled And Ui.Main.tsbDraw.Enabled))
    End Sub

    <Fact>
    Public Sub SpeedAndPowerChangedMidJobGoBetweenLines()
        Dim lines = OpenGcode(400)
        Dim mark = Engraver.Lines.Count
        Click(Function(f) f.tsbStartDraw)
        Engraver.WaitFor(Function() Got(mark).Length > 20, 20)
        Ui.Run(Sub()
                   Form1.tstboxSpeed.Text = "3000" : Form1.tsbSendSpeed.PerformClick()
                   Form1.tstboxPower.Text = "40" : Form1.tsbSendPower.PerformClick()
               End Sub)
        WaitIdle()
        Dim p = Got(mark).Skip(5).ToList()
        Dim i = p.IndexOf("F3000")
        Assert.True(i > 10 And p(i + 1) = "S40")
        p.RemoveRange(i, 2)
        Assert.Equal(lines.Concat({"E22", "E24"}), p)
    End Sub

    <Fact>
    Public Sub OfflineSendIsTheSameStreamAfterConfirming()
        Dim mark = OpenDesign(0, 7, 4)
        Ui.Run(Sub() Ui.AnswerDialog(Of MassageBoxForm)(Nothing, DialogResult.OK))
        Click(Function(f) f.tsbSendOffLineData)
        WaitIdle()
        Dim cmds = Got(mark)
        Assert.Equal({"E23", "S100", "F7000", "E06,0", "E04,2"}, cmds.Take(5))
        Assert.Equal({"E22", "E24"}, cmds.Skip(cmds.Length - 2))
    End Sub

    <Fact>
    Public Sub AFaultOrNoAnswerResendsTheSameFrame()
        OpenGcode(1)
        Dim mark = Engraver.Lines.Count
        Engraver.Tell("fault 1")
        Engraver.Tell("mute 1")
        Click(Function(f) f.tsbStartDraw)
        WaitIdle()
        Assert.Equal({"E23", "E23", "E23", "S100"}, Got(mark).Take(4))
        Assert.Equal("E24", Got(mark).Last())
        ' The frame that needed two resends leaves the next job's frames their own three tries.
        mark = Engraver.Lines.Count
        Engraver.Tell("fault 1")
        Click(Function(f) f.tsbStartDraw)
        WaitIdle()
        Assert.Equal({"E23", "E23", "S100"}, Got(mark).Take(3))
        Assert.Equal("E24", Got(mark).Last())
    End Sub

    <Fact>
    Public Sub HelpPicturesShowTheirHelp()
        Dim texts As New List(Of String)
        Ui.Run(Sub()
                   Dim f = VELBEVEX.My.MyProject.Forms.BeginDrawForm
                   For Each p In {f.pboxRotationHelp, f.pboxApartHelp}
                       Ui.AnswerDialog(Of MassageBoxForm)(Sub(m) texts.Add(m.Label1.Text), DialogResult.OK)
                       GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p, {EventArgs.Empty})
                   Next
               End Sub)
        Assert.Equal({Data.strRotationHelpEnglish, Data.strApartHelpEnglish}, texts)
    End Sub
End Class
