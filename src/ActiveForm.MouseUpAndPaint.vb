' Provides the drawing canvas and its two rulers, and turns a mouse release on the canvas into
' edits of the shared object tables in Data. A release with no movement from the press position
' either places a default picture or text object, or removes the last object in the shape modes,
' or sends a machine jog position. A drag either enforces a minimum size on the selected object or
' ends shape drawing, and then a selected rectangle, ellipse or line gets its negative size
' normalised. Zoom modes then change the display scale and rebuild the canvas, ruler and object
' geometry through RefreshActiveSizeLocation. Judgemousepositionstatue hit-tests a point against
' handles and object boxes, DrawRuler paints the scales, and every repaint rerenders the objects
' through RefreshActive.
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class ActiveForm
    Inherits Form

    ''' <summary>
    ''' The main canvas, declared WithEvents so the MouseUp and Paint handlers below can bind to it;
    ''' its bounds are set later by RefreshActiveSizeLocation.
    ''' </summary>
    Public WithEvents pboxActive As PictureBox
    ''' <summary>
    ''' Horizontal and vertical rulers; RefreshActiveSizeLocation sizes them along the canvas and
    ''' gives them the bmapRulerX and bmapRulerY bitmaps as their images.
    ''' </summary>
    Private pboxRulerX, pboxRulerY As New PictureBox
    ''' <summary>
    ''' Small font used only by DrawRuler for the numbers at each 10 mm mark.
    ''' </summary>
    Private fontRuler As New Font("Arial", 6)

    '画布（没有设计器）：白色画布和两条标尺
    Public Sub New()
        ' Only the colour is set here; the canvas gets no size until RefreshActiveSizeLocation
        ' runs.
        pboxActive = New PictureBox With {.BackColor = Color.White}
        Controls.AddRange({pboxActive, pboxRulerX, pboxRulerY})
        ' Lets the form scroll when the zoomed canvas grows larger than its client area.
        AutoScroll = True
    End Sub

    ''' <summary>
    ''' Ends a press on the canvas. A release at the exact press point counts as a click and a
    ''' release anywhere else as a drag. The button mode then decides the edit, and the shared tail
    ''' below refreshes buttons, machine framing and selection.
    ''' </summary>
    Private Sub pboxActive_MouseUp(sender As Object, e As MouseEventArgs) Handles pboxActive.MouseUp

        ' Stored first so the click test below and any later code in Data can read the release
        ' point.
        Data.pointMouseUpPositionToActive = e.Location
        ' Mode handling runs only when a press was recorded; the framing check, button refresh and
        ' flag reset after this block run on every release.
        If Data.bolMouseDownStatue = True Then
            ' Exact equality, so a one-pixel movement between press and release is already treated
            ' as a drag.
            If Data.pointMouseUpPositionToActive = Data.pointMouseDownPositionToActive Then
                Select Case Data.intButtonClickStatue
                    Case enumButtonClickStatue.AddPicture '放置图片
                        ' Called with the current count before index intPictureCount is written,
                        ' so the new object takes the next free slot.
                        RedimPreData(Data.intPictureCount)

                        Data.intContainType(intPictureCount) = ContainType.Picture
                        ' The current mouse position is converted from display to draw units
                        ' before it is stored as the object's start.
                        RefreshPictureLocation(ShowDistanceToDrawDistance(Data.pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(Data.pointMouseNowPositionToActive.Y), intPictureCount)
                        Data.bitmapActivePicture(intPictureCount) = My.Resources.xuegulogo
                        ' The image is scaled to half the canvas's shorter side, keeping its
                        ' aspect ratio. For example, an 800x600 canvas and a 200x100 image take
                        ' the first branch: height 600/2 = 300 and width 200*600/2/100 = 600, both
                        ' then converted to draw units.
                        If pboxActive.Width > pboxActive.Height Then  '根据长宽比分别缩小
                            RefreshPictureSize(ShowDistanceToDrawDistance(Data.bitmapActivePicture(Data.intPictureCount).Width * pboxActive.Height / 2 / Data.bitmapActivePicture(Data.intPictureCount).Height), ShowDistanceToDrawDistance(pboxActive.Height / 2), intPictureCount)
                        Else
                            RefreshPictureSize(ShowDistanceToDrawDistance(pboxActive.Width / 2), ShowDistanceToDrawDistance(Data.bitmapActivePicture(Data.intPictureCount).Height * pboxActive.Width / 2 / Data.bitmapActivePicture(Data.intPictureCount).Width), intPictureCount)
                        End If

                        ' The new object becomes the only selection. Its index is recorded before
                        ' the count is incremented, so it equals the slot just filled.
                        Data.intSelectedPictureTotal = 1
                        Data.intSelectedPictureCount(0) = Data.intPictureCount
                        Data.intPictureCount = Data.intPictureCount + 1
                        RefreshActive()
                        Data.intActiveContainObject = 0
                        Data.intButtonClickStatue = enumButtonClickStatue.Selected
                        Data.intSelectObject = 0
                        ' After the increment, intPictureCount - 1 is the index of the object just
                        ' added.
                        Data.bolKeepScale(Data.intPictureCount - 1) = True
                        
                    Case enumButtonClickStatue.AddText '添加文字
                        RedimPreData(Data.intPictureCount)

                            Data.intContainType(intPictureCount) = ContainType.Text
                            ' Text objects start with a fixed 500x500 bitmap. The Graphics object
                            ' made from it is disposed further down without being drawn on here.
                            Data.bitmapActivePicture(intPictureCount) = New Bitmap(500, 500)
                            Dim g As Graphics = Graphics.FromImage(Data.bitmapActivePicture(intPictureCount))
                            RefreshPictureLocation(ShowDistanceToDrawDistance(Data.pointMouseNowPositionToActive.X), ShowDistanceToDrawDistance(Data.pointMouseNowPositionToActive.Y), intPictureCount)
                        ' The interface language picks the default font and text. A language value
                        ' outside these two cases leaves both entries as they were.
                        Select Case Data.intLanguage
                            Case enumLanguage.Chinese '初始化文字内容
                                Data.fontTextFont(intPictureCount) = New System.Drawing.Font("宋体", 50)
                                Data.strTextString(intPictureCount) = "VELBEVEX"
                            Case enumLanguage.English
                                Data.fontTextFont(intPictureCount) = New System.Drawing.Font("Arial", 15)
                                Data.strTextString(intPictureCount) = "Easy Engrave"
                        End Select
                            ' Width and height proportions start at 1, meaning the text is not
                            ' stretched.
                            Data.sigTextHeightPro(intPictureCount) = 1
                            Data.sigTextWidthPro(intPictureCount) = 1

                        Data.intSelectedPictureTotal = 1
                        Data.intSelectedPictureCount(0) = Data.intPictureCount
                            Data.intPictureCount = Data.intPictureCount + 1
                            RefreshActive()
                            Data.intActiveContainObject = 0
                            Data.intButtonClickStatue = enumButtonClickStatue.Selected

                        g.Dispose()
                        Data.intSelectObject = 0
                        Data.bolKeepScale(Data.intPictureCount - 1) = True

                    ' A plain click in selection mode makes no change here; the refresh of the
                    ' selection happens after the block.
                    Case enumButtonClickStatue.Selected
                    Case enumButtonClickStatue.AddLine
                        ' A click with no drag in a shape mode removes the last object: the data
                        ' is resized to count - 1, the count drops by one and the selection is
                        ' cleared. Because the selection is cleared, the normalisation block below
                        ' is skipped.
                        RedimPreData(Data.intPictureCount - 1)
                        Data.intSelectedPictureTotal = 0
                        Data.intPictureCount = Data.intPictureCount - 1

                        Data.intButtonClickStatue = enumButtonClickStatue.Selected
                    Case enumButtonClickStatue.AddRec
                        RedimPreData(Data.intPictureCount - 1)
                        Data.intSelectedPictureTotal = 0
                        Data.intPictureCount = Data.intPictureCount - 1

                        Data.intButtonClickStatue = enumButtonClickStatue.Selected

                    Case enumButtonClickStatue.AddEllipse
                        RedimPreData(Data.intPictureCount - 1)
                        Data.intSelectedPictureTotal = 0
                        Data.intPictureCount = Data.intPictureCount - 1

                        Data.intButtonClickStatue = enumButtonClickStatue.Selected
                    Case enumButtonClickStatue.AnyLocation
                        ' Val reads the leading number of the stored travel string and returns 0
                        ' for text that starts with no number. A click whose X or Y lies beyond
                        ' either limit only shows a message.
                        If ShowDistanceToDrawDistance(e.X) > Val(Data.ReadData.strMachineTravelX) Or ShowDistanceToDrawDistance(e.Y) > Val(Data.ReadData.strMachineTravelY) Then
                            SendMassageBox(Data.strlarge)
                        Else
                            ' Coordinates in draw units are multiplied by intAccurance before they
                            ' are sent to the machine form.
                            MachionControlForm.SendAnyLocationData(ShowDistanceToDrawDistance(e.X) * Data.intAccurance, ShowDistanceToDrawDistance(e.Y) * Data.intAccurance)
                        End If
                End Select
            Else
                ' Drag path, taken when the release point differs from the press point.
                Select Case Data.intButtonClickStatue
                    Case enumButtonClickStatue.AddPicture '放置图片

                    Case enumButtonClickStatue.AddText '放置文字
                    Case enumButtonClickStatue.Selected '原始视图
                        ' Margin added above the line width whenever a dimension is pushed up to
                        ' its minimum.
                        Dim sigChangeSize As Single = 0.1

                        ' Each sign case of the selected object's width and height keeps the
                        ' magnitude of each dimension above the line width, and keeps its sign.
                        ' For example, width 0.5, height 10 and line width 1 take the second inner
                        ' branch, and the width becomes 1.1 while the height stays 10. A width or
                        ' height of exactly 0 matches none of the four outer cases, so nothing
                        ' changes.
                        If Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) > 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) > 0 Then
                            If Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                                RefreshPictureSize(Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                            End If
                        ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) > 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) < 0 Then
                            If Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, -Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                                RefreshPictureSize(Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                            End If
                        ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) < 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) > 0 Then
                            If -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(-Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigLineWidth(Data.intSelectedPictureCount(0)) + sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                                RefreshPictureSize(-Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                            End If
                        ElseIf Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) < 0 And Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) < 0 Then
                            If -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(-Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, -Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 Then
                                RefreshPictureSize(Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) <= 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                                RefreshPictureSize(-Data.sigLineWidth(Data.intSelectedPictureCount(0)) - sigChangeSize, Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                                RefreshActive()
                            ElseIf -Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 And -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)) - Data.sigLineWidth(Data.intSelectedPictureCount(0)) > 0 Then
                            End If
                        End If

                    ' A drag in a shape mode finishes the shape and returns the tool to selection
                    ' mode.
                    Case enumButtonClickStatue.AddLine
                        Data.intButtonClickStatue = enumButtonClickStatue.Selected
                    Case enumButtonClickStatue.AddRec
                        Data.intButtonClickStatue = enumButtonClickStatue.Selected
                    Case enumButtonClickStatue.AddEllipse
                        Data.intButtonClickStatue = enumButtonClickStatue.Selected
                    Case enumButtonClickStatue.AnyLocation

                End Select
            End If

            ' Normalises the first selected object so a shape drawn up or left ends up with a
            ' positive size. The signs are read from the display size sizePictureSize, while the
            ' new values come from the draw-unit fields.
            If Data.intSelectedPictureTotal > 0 Then
                Select Case Data.intContainType(Data.intSelectedPictureCount(0))
                    Case ContainType.Rectangle

                        ' Both dimensions are positive, so the rectangle is already normalised.
                        If Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width > 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height > 0 Then
                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width < 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height > 0 Then

                            ' The start moves by the negative width and the width is negated. For
                            ' example, start X 50 and width -20 become start X 30 and width 20,
                            ' which covers the same area.
                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(-Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()

                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width > 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height < 0 Then

                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()
                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width < 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height < 0 Then

                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(-Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()
                        End If
                    Case ContainType.Ellipse
                        If Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width > 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height > 0 Then
                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width < 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height > 0 Then
                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(-Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()

                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width > 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height < 0 Then
                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()
                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width < 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height < 0 Then
                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(-Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()
                        End If
                    ' A line keeps its direction when its width is positive, even when its height
                    ' is negative. A negative width swaps its endpoints by moving the start to the
                    ' far end and negating both dimensions, so the line then always runs left to
                    ' right.
                    Case ContainType.Line
                        If Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width > 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height > 0 Then
                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width < 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height > 0 Then

                            ' For example, start (50, 10) with size (-20, 30) becomes start (30,
                            ' 40) with size (20, -30), the same segment with its ends swapped.
                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(-Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()
                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width > 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height < 0 Then

                        ElseIf Data.sizePictureSize(Data.intSelectedPictureCount(0)).Width < 0 And Data.sizePictureSize(Data.intSelectedPictureCount(0)).Height < 0 Then

                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), Data.sigPictureDrawStartPositiony(Data.intSelectedPictureCount(0)) + Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshPictureSize(-Data.sigDrawPictureSizeWidth(Data.intSelectedPictureCount(0)), -Data.sigDrawPictureSizeHeight(Data.intSelectedPictureCount(0)), Data.intSelectedPictureCount(0))
                            RefreshActive()
                        End If
                End Select
            End If

            ' One slot per object for the positions and sizes captured before a zoom. With no
            ' objects, the bound is -1 and each array is empty.
            Dim sizeActiveSize() As Single = New Single(Data.intPictureCount - 1) {}
            Dim sizeActivePicsize() As Single = New Single(Data.intPictureCount - 1) {}
            Dim sizeActiveLocation() As Single = New Single(Data.intPictureCount - 1) {}
            Dim sizeActiveLocationY() As Single = New Single(Data.intPictureCount - 1) {}
            Select Case Data.intButtonClickStatue
                Case enumButtonClickStatue.Enlarge '放大视图
                    ' The scale grows in steps of 10 while the result stays below 150, so 140 is
                    ' the highest scale an enlarge reaches.
                    If Data.intShowAccurance + 10 < 150 Then
                        If Data.intPictureCount > 0 Then
                            For intI As Integer = 0 To Data.intPictureCount - 1
                                ' The values are captured in draw units before intShowAccurance
                                ' changes.
                                sizeActiveSize(intI) = ShowDistanceToDrawDistance(Data.pointPictureStartPosition(intI).X)
                                sizeActiveLocationY(intI) = ShowDistanceToDrawDistance(Data.pointPictureStartPosition(intI).Y)
                                sizeActivePicsize(intI) = ShowDistanceToDrawDistance(Data.sizePictureSize(intI).Width)
                                sizeActiveLocation(intI) = ShowDistanceToDrawDistance(Data.sizePictureSize(intI).Height)
                            Next
                        End If
                        ' The scale is raised before RefreshActiveSizeLocation so the canvas,
                        ' rulers and objects are rebuilt at the new value.
                        Data.intShowAccurance = Data.intShowAccurance + 10
                        RefreshActiveSizeLocation()

                        If Data.intPictureCount > 0 Then
                            For intI As Integer = 0 To Data.intPictureCount - 1
                                ' Each object's draw-unit location and size are applied again so
                                ' its display geometry follows the new scale.
                                RefreshPictureLocation(Data.sigPictureDrawStartPositionX(intI), Data.sigPictureDrawStartPositiony(intI), intI)
                                RefreshPictureSize(Data.sigDrawPictureSizeWidth(intI), Data.sigDrawPictureSizeHeight(intI), intI)

                                If Data.intContainType(intI) = ContainType.Text Then  '文字增大
                                    Dim sigSize As Single
                                    ' The font is scaled by new scale over old scale, where the
                                    ' old scale is the new one minus 10. For example, going from
                                    ' 50 to 60 turns a 15 pt font into 15*60/50 = 18 pt.
                                    sigSize = Data.fontTextFont(intI).Size * (Data.intShowAccurance / (Data.intShowAccurance - 10))
                                    Data.fontTextFont(intI) = New System.Drawing.Font(Data.fontTextFont(intI).Name, sigSize, Data.fontTextFont(intI).Style)
                                End If
                            Next
                        End If

                        RefreshActive()
                    End If

                ' Shrink captures the same draw-unit values and then lowers the scale by 10, which
                ' is the reverse of enlarge.
                Case enumButtonClickStatue.Shrink '缩小视图
                    If Data.intPictureCount > 0 Then
                        For intI As Integer = 0 To Data.intPictureCount - 1
                            sizeActiveSize(intI) = ShowDistanceToDrawDistance(Data.pointPictureStartPosition(intI).X)
                            sizeActiveLocationY(intI) = ShowDistanceToDrawDistance(Data.pointPictureStartPosition(intI).Y)
                            sizeActivePicsize(intI) = ShowDistanceToDrawDistance(Data.sizePictureSize(intI).Width)
                            sizeActiveLocation(intI) = ShowDistanceToDrawDistance(Data.sizePictureSize(intI).Height)
                        Next
                    End If
                    ' The old scale is kept so the font ratio below uses the scale that was
                    ' actually in effect.
                    Dim intOldShowAccurance As Integer = Data.intShowAccurance
                    ' The scale only drops when it stays above 0, so a scale of 10 or less is left
                    ' unchanged.
                    If Data.intShowAccurance - 10 > 0 Then
                        Data.intShowAccurance = Data.intShowAccurance - 10
                    End If
                    RefreshActiveSizeLocation()

                    If Data.intPictureCount > 0 Then
                        For intI As Integer = 0 To Data.intPictureCount - 1
                            RefreshPictureLocation(Data.sigPictureDrawStartPositionX(intI), Data.sigPictureDrawStartPositiony(intI), intI)
                            RefreshPictureSize(Data.sigDrawPictureSizeWidth(intI), Data.sigDrawPictureSizeHeight(intI), intI)

                            If Data.intContainType(intI) = ContainType.Text Then
                                Dim sigSize As Single
                                ' The font is scaled by new scale over old scale, so it keeps its
                                ' size when the guard above held the scale at its minimum.
                                sigSize = Data.fontTextFont(intI).Size * (Data.intShowAccurance / intOldShowAccurance)
                                Data.fontTextFont(intI) = New System.Drawing.Font(Data.fontTextFont(intI).Name, sigSize, Data.fontTextFont(intI).Style)
                            End If
                        Next
                    End If
                    ' Rerenders the objects once the new geometry and fonts are in place.
                    RefreshActive()

            End Select
        End If

        ' Frame positioning is attempted only while its radio button is checked, the firmware
        ' string is neither of the two listed, and the draw mode is not Grbl. When
        ' StartFramLocation returns False, the radio button is cleared.
        If MachionControlForm.rbtnFramLocation.Checked = True And Data.ReadData.strFirmwareVision <> "V1.1.2.201812_release" And Data.ReadData.strFirmwareVision <> "V1.1.3.201812_release" Then
            If Data.intDrawMode <> enumDrawMode.Grbl Then
                If MachionControlForm.StartFramLocation = True Then
                Else
                    MachionControlForm.rbtnFramLocation.Checked = False
                End If
            End If
        End If
        ' Runs after every release, so the main form's buttons reflect the mode that was just set.
        MainForm.RefreshButton()
        ' Cleared so a later release without a new press skips the mode handling above.
        Data.bolMouseDownStatue = False

        RefreshSelectOject()

    End Sub

    '判断鼠标相对于容器的状态：选中物体的控制点、选中物体内、其他物体内或空白处；同时记下鼠标处最上面的物体
    Public Function Judgemousepositionstatue(ByVal p As Point) As Integer
        ' Builds an object's hit box in display coordinates from its start and size. Taking the
        ' minimum corner and the absolute size makes negative sizes work. Lines get 4 pixels on
        ' every side so thin or axis-aligned lines can still be hit.
        Dim box = Function(i As Integer)
                      Dim r As New Rectangle(Math.Min(pointPictureStartPosition(i).X, pointPictureStartPosition(i).X + sizePictureSize(i).Width), Math.Min(pointPictureStartPosition(i).Y, pointPictureStartPosition(i).Y + sizePictureSize(i).Height), Math.Abs(sizePictureSize(i).Width), Math.Abs(sizePictureSize(i).Height))
                      If intContainType(i) = ContainType.Line Then r.Inflate(4, 4)
                      Return r
                  End Function
        ' Later objects in the list win, so intTop ends as the highest index whose box contains
        ' the point, or -1 when no box does.
        Dim intTop As Integer = -1
        For i As Integer = 0 To intPictureCount - 1
            If box(i).Contains(p) Then intTop = i
        Next
        ' Set only on a hit, so a click on empty canvas leaves the previous value in place.
        If intTop >= 0 Then intMouseOnObjectNumber = intTop
        ' With exactly one selection, the handles are tested before the body, so a handle on the
        ' object's edge takes priority over the inside of the object.
        If intSelectedPictureTotal = 1 Then
            Dim s As Integer = intSelectedPictureCount(0)
            ' The handle positions use the raw start and size, so with a negative size they sit on
            ' the matching mirrored corners. The halves are converted back to integers for Point.
            Dim x0 As Integer = pointPictureStartPosition(s).X, y0 As Integer = pointPictureStartPosition(s).Y
            Dim w As Integer = sizePictureSize(s).Width, h As Integer = sizePictureSize(s).Height
            '控制点顺序与枚举值2-9相同：左上、左中、左下、上中、下中、右上、右中、右下；直线只有首尾两点
            Dim pointHandle() As Point = {New Point(x0, y0), New Point(x0, y0 + h / 2), New Point(x0, y0 + h), New Point(x0 + w / 2, y0), New Point(x0 + w / 2, y0 + h), New Point(x0 + w, y0), New Point(x0 + w, y0 + h / 2), New Point(x0 + w, y0 + h)}
            For k As Integer = 0 To 7
                ' A handle is hit within a 4-pixel square around it, and the return value is its
                ' index plus 2. Lines accept only index 0, the start, and index 7, the start plus
                ' size.
                If (intContainType(s) <> ContainType.Line OrElse k = 0 OrElse k = 7) AndAlso Math.Abs(p.X - pointHandle(k).X) <= 4 AndAlso Math.Abs(p.Y - pointHandle(k).Y) <= 4 Then Return k + 2
            Next
            ' The selected object's return value also tells whether it is the topmost object under
            ' the point, so a covered selection can be told apart.
            If box(s).Contains(p) Then Return If(intTop = s, MousePositionStatue.InSelectedObjetAndInTopObject, MousePositionStatue.InSelectedObjetAndOutTopObject)
        ElseIf intSelectedPictureTotal > 1 Then
            ' With several objects selected, a point inside any selected box returns the
            ' multi-selection state; their handles are not tested.
            For k As Integer = 0 To intSelectedPictureTotal - 1
                If box(intSelectedPictureCount(k)).Contains(p) Then Return MousePositionStatue.InMultiSelectedObject
            Next
        End If
        '多选时点中其他物体也按11返回，单击即改选该物体
        If intTop >= 0 Then Return MousePositionStatue.OutOfSelectedObjectAndInOtherObject
        ' Reached when no object box contains the point.
        Return MousePositionStatue.OutOfAllTheObject
    End Function

    '画标尺：1、5、10毫米刻度，10毫米处标数字，红线标出鼠标位置
    Public Sub DrawRuler()
        ' Draws straight into the ruler bitmaps, which the ruler picture boxes show as their
        ' images.
        Dim gX As Graphics = Graphics.FromImage(bmapRulerX), gY As Graphics = Graphics.FromImage(bmapRulerY)
        ' For example, intAccurance 10 and a ruler scale of 20 give 10*20/100 = 2 pixels per
        ' millimetre.
        Dim sigStep As Single = intAccurance * intRulerAccurance / 100 '每毫米的像素
        gX.Clear(Color.White)
        gY.Clear(Color.White)
        ' Both rulers count up to the larger of the form's width and height; marks past the end of
        ' a bitmap are simply clipped.
        For k As Integer = 0 To Math.Max(intActiveFormW, intActiveFormH)
            ' Tick length: two thirds of the ruler width at every 10 mm, half at every 5 mm and a
            ' quarter otherwise. With integer division, a ruler 30 wide gives ticks of 20, 15 and
            ' 7.
            Dim intTick As Integer = If(k Mod 10 = 0, intRulerWidth * 2 \ 3, If(k Mod 5 = 0, intRulerWidth \ 2, intRulerWidth \ 4))
            ' Marks thin out as the scale shrinks: 10 mm marks are always drawn, 5 mm marks need
            ' at least 1 pixel per mm and 1 mm marks need at least 3. At 2 pixels per mm, only the
            ' 10 mm and 5 mm marks appear.
            If k Mod 10 = 0 OrElse (k Mod 5 = 0 AndAlso sigStep >= 1) OrElse sigStep >= 3 Then
                gX.DrawLine(Pens.Black, k * sigStep, intRulerWidth - intTick, k * sigStep, intRulerWidth)
                gY.DrawLine(Pens.Black, intRulerWidth - intTick, k * sigStep, intRulerWidth, k * sigStep)
            End If
            ' Numbers are drawn only at 2 or more pixels per mm, so they do not overlap at small
            ' scales.
            If k Mod 10 = 0 AndAlso sigStep >= 2 Then
                gX.DrawString(k, fontRuler, Brushes.Black, k * sigStep + 1, 0)
                gY.DrawString(k, fontRuler, Brushes.Black, 0, k * sigStep + 1)
            End If
        Next
        ' The ruler origins match the canvas on each axis, so the canvas mouse position maps
        ' directly to the red line on each ruler.
        gX.DrawLine(Pens.Red, pointMouseNowPositionToActive.X, 0, pointMouseNowPositionToActive.X, intRulerWidth)
        gY.DrawLine(Pens.Red, 0, pointMouseNowPositionToActive.Y, intRulerWidth, pointMouseNowPositionToActive.Y)
        gX.Dispose()
        gY.Dispose()
        ' The bitmaps were changed in place, so the picture boxes must be invalidated to show the
        ' new marks.
        pboxRulerX.Invalidate()
        pboxRulerY.Invalidate()
    End Sub

    '按当前精度和缩放重新设定画布、标尺和各物体的显示大小和位置
    Public Sub RefreshActiveSizeLocation()
        ' The ruler always follows the display scale, so DrawRuler's pixels per millimetre change
        ' with every zoom.
        intRulerAccurance = intShowAccurance
        ' The canvas is placed at pointShowActiveStartPosition and given the form size in display
        ' units. It is at least 1x1, because a Bitmap cannot be created with a zero dimension.
        pboxActive.Bounds = New Rectangle(pointShowActiveStartPosition, New Size(Math.Max(1, CInt(DrawDistanceToShowDistance(intActiveFormW))), Math.Max(1, CInt(DrawDistanceToShowDistance(intActiveFormH)))))
        ' The old composite bitmap is disposed before it is replaced with one matching the new
        ' canvas size.
        If bitmapWholeActivePicture IsNot Nothing Then bitmapWholeActivePicture.Dispose()
        bitmapWholeActivePicture = New Bitmap(pboxActive.Width, pboxActive.Height)
        ' The X ruler lines up with the canvas's left edge along the top, and the Y ruler with its
        ' top edge along the left, each intRulerWidth thick.
        pboxRulerX.Bounds = New Rectangle(pointShowActiveStartPosition.X, 0, pboxActive.Width, intRulerWidth)
        pboxRulerY.Bounds = New Rectangle(0, pointShowActiveStartPosition.Y, intRulerWidth, pboxActive.Height)
        bmapRulerX = New Bitmap(pboxRulerX.Width, pboxRulerX.Height)
        bmapRulerY = New Bitmap(pboxRulerY.Width, pboxRulerY.Height)
        pboxRulerX.Image = bmapRulerX
        pboxRulerY.Image = bmapRulerY
        ' Each object's display location and size are recomputed from its stored draw-unit values,
        ' which are left unchanged by the new scale.
        For i As Integer = 0 To intPictureCount - 1
            RefreshPictureLocation(sigPictureDrawStartPositionX(i), sigPictureDrawStartPositiony(i), i)
            RefreshPictureSize(sigDrawPictureSizeWidth(i), sigDrawPictureSizeHeight(i), i)
        Next
        ' Comes last because it draws into the ruler bitmaps just created.
        DrawRuler()
    End Sub

    '画布重绘时重新画出所有物体
    Private Sub pboxActive_Paint(sender As Object, e As PaintEventArgs) Handles pboxActive.Paint
        ' The objects are rerendered before the composite bitmap is copied to the canvas at its
        ' origin, so every repaint shows the current data.
        RefreshActive()
        e.Graphics.DrawImage(bitmapWholeActivePicture, 0, 0)
    End Sub
End Class
