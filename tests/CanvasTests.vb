Imports System.IO
Imports System.Reflection

Public Class CanvasTests
    ''' <summary>Answers the next file dialog with a path, as a user typing it and pressing Save or Open would.</summary>
    Friend Shared Sub AnswerFile(ByVal path As String)
        ' The Windows Forms timer ticks on the UI thread. A modal dialog keeps pumping that
        ' thread's messages while it is open, so this handler runs while the click that opened the
        ' dialog is still waiting.
        Dim timer As New Timer With {.Interval = 50}
        Dim ticks = 0
        AddHandler timer.Tick, Sub()
                                   ' The dialog is the first visible modal form whose type comes
                                   ' from the Windows Forms assembly itself, so the program's own
                                   ' modal forms are never taken for it.
                                   Dim dialog = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso f.GetType().Assembly Is GetType(Form).Assembly)
                                   If dialog Is Nothing Then Return
                                   ' Mono lists the folder on a thread of its own: answering before it is done can hang the close
                                   ticks += 1
                                   ' Ticks are counted only while a dialog is showing. At 50 ms
                                   ' each, the answer comes on the tenth such tick, about half a
                                   ' second after the dialog appears.
                                   If ticks < 10 Then Return
                                   ' The timer stops before the dialog is filled, so each call
                                   ' answers exactly one dialog. A second dialog needs a second
                                   ' call.
                                   timer.Stop()
                                   timer.Dispose()
                                   Dim all = Descendants(dialog)
                                   ' The file name box is taken to be the first combo box of
                                   ' drop-down style. It gets the whole path, not just a name.
                                   all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                                   ' Matching on Save or Open lets one helper serve both the save
                                   ' and the open dialogs.
                                   all.OfType(Of Button)().First(Function(b) b.Text.Contains("Save") OrElse b.Text.Contains("Open")).PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>A path in a folder of the tests' own, which the file dialogs list quickly.</summary>
    Private Shared Function Folder(ByVal name As String) As String
        ' CreateDirectory returns the folder even when it already exists, so every call is cheap.
        ' All test files share this one folder under the temp path.
        Return IO.Path.Combine(Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "canvas-tests")).FullName, name)
    End Function

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' The search recurses: each control is followed by its own descendants. This reaches the
        ' combo box and buttons that sit inside container controls.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Closes any canvas and makes a new one through File, New: size in mm, precision 0 high, 1 medium, 2 low.</summary>
    Friend Shared Sub NewCanvas(ByVal w As Integer, ByVal h As Integer, ByVal dpi As Integer)
        Ui.Main.tsmCloseFile.PerformClick()
        Data.intShowAccurance = 100
        ' The option dialog's answer is registered before tsmNewFile is clicked, because that
        ' click shows the dialog. The tests' sizes give 20 px per mm at index 0 (100 x 60 mm gives
        ' 2000 x 1200 px), 16 at index 1 and 10 at index 2.
        Ui.AnswerDialog(Of ActiveFormOption)(Sub(f)
                                                 f.tboxAFOW.Text = w
                                                 f.tboxAFOH.Text = h
                                                 f.cboxDPI.SelectedIndex = dpi
                                                 f.btnAFOOK.PerformClick()
                                             End Sub, DialogResult.OK)
        Ui.Main.tsmNewFile.PerformClick()
    End Sub

    ''' <summary>A rectangle 30 x 15 mm at (10, 20) mm with a 1 mm line.</summary>
    Private Shared Sub PutRectangle()
        ' Item 0 is filled in directly instead of drawn with the mouse. The tests expect it at
        ' (160, 320) px, 480 x 240 px, on a medium canvas (10, 20, 30 and 15 mm each times 16). On
        ' a low canvas they expect (100, 200) px, 300 x 150 px.
        FunctionCollection.RedimPreData(0)
        Data.intContainType(0) = 3
        Data.sigLineWidth(0) = 1
        FunctionCollection.RefreshPictureLocation(10, 20, 0)
        FunctionCollection.RefreshPictureSize(30, 15, 0)
        Data.intPictureCount = 1
    End Sub

    <Fact>
    Public Sub NewCanvasHasTheChosenSizeAndPrecision()
        Ui.Run(Sub()
                   NewCanvas(100, 60, 0)
                   Assert.Same(Ui.Main, Data.NewActiveForm.MdiParent)
                   Assert.True(Data.NewActiveForm.Visible)
                   Assert.Equal(New Size(2000, 1200), Data.NewActiveForm.pboxActive.Size)
                   Assert.Equal(0, Data.intPictureCount)
                   ' The status bar gives the height first: a canvas 100 mm wide and 60 mm high
                   ' reads "60*100mm".
                   Assert.Equal("60*100mm", Ui.Main.tsslActiveSize.Text)
                   Assert.Equal("High", Ui.Main.tsslDPI.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedDesignOpensFromTheMenuAndAsTheFirstArgument()
        Dim path = Folder("canvas-test.edtx")
        ' File.Delete does not throw when the file is absent. Deleting first keeps a file from an
        ' earlier run from satisfying the open check.
        File.Delete(path)
        ' The same check runs after opening from the menu and after opening from the command line,
        ' so both paths must give identical results.
        Dim check = Sub()
                        Assert.False(Data.NewActiveForm.IsDisposed)
                        Assert.Equal(New Size(1600, 960), Data.NewActiveForm.pboxActive.Size)
                        Assert.Equal(1, Data.intPictureCount)
                        Assert.Equal(3, Data.intContainType(0))
                        Assert.Equal(New Rectangle(160, 320, 480, 240), New Rectangle(Data.pointPictureStartPosition(0), Data.sizePictureSize(0)))
                        ' a repaint of the canvas draws its items
                        Using bmp As New Bitmap(1600, 960), g = Graphics.FromImage(bmp)
                            ' Calling the protected OnPaint directly raises the picture box's
                            ' Paint handlers onto a bitmap's Graphics. This captures what a
                            ' repaint would draw.
                            GetType(Control).GetMethod("OnPaint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Data.NewActiveForm.pboxActive, {New PaintEventArgs(g, New Rectangle(0, 0, 1600, 960))})
                            ' Pixel (168, 400) lies 8 px inside the rectangle's left edge at x
                            ' 160, which is within its 16 px (1 mm) line. Its y of 400 lies
                            ' between the top at 320 and the bottom at 560.
                            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(168, 400).ToArgb())
                        End Using
                    End Sub
        Ui.Run(Sub()
                   NewCanvas(100, 60, 1)
                   PutRectangle()
                   AnswerFile(path)
                   ' An OK answer for a MassageBoxForm is registered too, before the save click
                   ' that may show one.
                   Ui.AnswerDialog(Of MassageBoxForm)(Nothing, DialogResult.OK)
                   Ui.Main.tsmSaveFile.PerformClick()
                   Ui.Main.tsmCloseFile.PerformClick()
                   FunctionCollection.RedimData(0)
                   AnswerFile(path)
                   Ui.Main.打开ToolStripMenuItem.PerformClick()
                   check()
                   Ui.Main.tsmCloseFile.PerformClick()
                   ' The path is set as the first argument, and the load handler is invoked again
                   ' by reflection because the main form has already loaded once.
                   Ui.SetCommandLine(path)
                   GetType(MainForm).GetMethod("MainForm_Load", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ui.Main, {Ui.Main, EventArgs.Empty})
                   ' The command line is set back before the check, so later runs of the load
                   ' handler see no file argument.
                   Ui.SetCommandLine()
                   check()
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedTextKeepsABoldItalicFont()
        Dim path = Folder("text-test.edtx")
        File.Delete(path)
        Ui.Run(Sub()
                   NewCanvas(100, 60, 1)
                   Ui.Main.tsmAddText.PerformClick()
                   MouseTests.Click(100, 100)
                   ' Only the font of the text item added by the click is changed. After
                   ' reopening, only its style is compared.
                   Data.fontTextFont(0) = New Font("Arial", 15, FontStyle.Bold Or FontStyle.Italic)
                   AnswerFile(path)
                   Ui.AnswerDialog(Of MassageBoxForm)(Nothing, DialogResult.OK)
                   Ui.Main.tsmSaveFile.PerformClick()
                   Ui.Main.tsmCloseFile.PerformClick()
                   AnswerFile(path)
                   Ui.Main.打开ToolStripMenuItem.PerformClick()
                   Assert.Equal(FontStyle.Bold Or FontStyle.Italic, Data.fontTextFont(0).Style)
               End Sub)
    End Sub

    <Fact>
    Public Sub ReviseGivesTheNewSizeAndPrecisionAndKeepsTheItems()
        Ui.Run(Sub()
                   NewCanvas(100, 60, 1)
                   PutRectangle()
                   ' The answer must be registered before tsmReviseFile is clicked, which shows
                   ' the same option dialog as File, New.
                   Ui.AnswerDialog(Of ActiveFormOption)(Sub(f)
                                                            f.tboxAFOW.Text = 80
                                                            f.tboxAFOH.Text = 50
                                                            f.cboxDPI.SelectedIndex = 2
                                                            f.btnAFOOK.PerformClick()
                                                        End Sub, DialogResult.OK)
                   Ui.Main.tsmReviseFile.PerformClick()
                   ' 80 x 50 mm at low precision, 10 px per mm, gives 800 x 500 px.
                   Assert.Equal(New Size(800, 500), Data.NewActiveForm.pboxActive.Size)
                   Assert.Equal(1, Data.intPictureCount)
                   ' The item keeps its place and size in mm: (10, 20) and 30 x 15 mm become (100,
                   ' 200) and 300 x 150 px at 10 px per mm.
                   Assert.Equal(New Rectangle(100, 200, 300, 150), New Rectangle(Data.pointPictureStartPosition(0), Data.sizePictureSize(0)))
                   Assert.Equal("50*80mm", Ui.Main.tsslActiveSize.Text)
                   Assert.Equal("Low", Ui.Main.tsslDPI.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesTheCanvasAsAnImageWithoutSelectionHandles()
        Dim path = Folder("canvas-test.png")
        File.Delete(path)
        Ui.Run(Sub()
                   NewCanvas(50, 40, 2)
                   PutRectangle()
                   ' Item 0 is marked as selected and the canvas repainted, so selection handles
                   ' are on screen when the export runs.
                   Data.intSelectedPictureTotal = 1 : Data.intSelectedPictureCount = {0}
                   Data.NewActiveForm.pboxActive.Refresh()
                   AnswerFile(path)
                   Ui.Main.tsbSaveFile.PerformClick()
               End Sub)
        Using img As New Bitmap(path)
            ' 50 x 40 mm at low precision gives 500 x 400 px.
            Assert.Equal(New Size(500, 400), img.Size)
            Assert.Equal(Imaging.ImageFormat.Png, img.RawFormat)
            ' Pixel (100, 210) is on the rectangle's left edge at x 100, 10 px below its top at
            ' 200.
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(100, 210).ToArgb())
            ' the handles are light blue squares on the corners and edge middles
            Dim blue = From x In Enumerable.Range(0, 500) From y In Enumerable.Range(0, 400) Where img.GetPixel(x, y).ToArgb() = Color.LightBlue.ToArgb()
            Assert.Empty(blue)
        End Using
        ' another extension, another format
        Dim bmp = Folder("canvas-test.bmp")
        File.Delete(bmp)
        ' This second run makes no new canvas. It exports the canvas still open from the first
        ' run, with only the file extension changed.
        Ui.Run(Sub()
                   AnswerFile(bmp)
                   Ui.Main.tsbSaveFile.PerformClick()
               End Sub)
        Using img As New Bitmap(bmp)
            Assert.Equal(Imaging.ImageFormat.Bmp, img.RawFormat)
        End Using
    End Sub

    <Fact>
    Public Sub CloseEndsTheCanvasAndNotTheProgram()
        Ui.Run(Sub()
                   NewCanvas(40, 40, 1)
                   Dim canvas = Data.NewActiveForm
                   Ui.Main.tsmCloseFile.PerformClick()
                   ' Closing disposes the canvas form alone. The main window stays visible, and
                   ' New stays enabled for the next canvas.
                   Assert.True(canvas.IsDisposed)
                   Assert.True(Ui.Main.Visible)
                   Assert.False(Data.strActiveStatue.bolHaveActive)
                   Assert.True(Ui.Main.tsmNewFile.Enabled)
               End Sub)
    End Sub
End Class
