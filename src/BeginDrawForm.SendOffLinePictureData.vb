' Streams one job to the connected engraver in one of three modes chosen by Mode, with
' Data.intDrawPictureStatue polled throughout so the toolbar can stop or pause it. In black and
' gray modes it sends setup commands, then walks each region listed in Data over a cloned working
' bitmap in back-and-forth row order. It packs one bit per pixel into numbered fixed-size packages
' for SendDrawData and paints each sent dot red in the preview. In GRBL mode it sends each text
' line of Data.strGRBL, parses its coordinates and draws the moves and arcs on the preview. A stop
' or a checked send that fails resets the toolbar, releases the preview Graphics if one exists and
' aborts SendPictureData without the finish commands; a completed run sends finish-draw and
' finish-send-data and returns the toolbar to idle.
Imports System.IO.Ports
Imports System.Math

Partial Public Class BeginDrawForm
    Inherits Form

    ''' <summary>
    ''' Mode picks the branch, and a value matching none of the three cases skips straight to the
    ''' finish commands at the end. Each branch has the same shape: setup commands whose failure
    ''' ends the job early, then a body that checks for a stop request, then the shared tail. The
    ''' tail runs only when no branch returned early.
    ''' </summary>
    Private Function SendOffLinePictureData(ByVal Mode As Integer) As Object
        ' Package buffer. Because VB array bounds are inclusive, it holds Data.intPicPackageCount
        ' + 1 bytes; a count of 3 gives 4 bytes, or 32 pixels. It starts zeroed and is cleared
        ' after every send, and the bit packing below relies on that because each byte is built by
        ' shifting up from zero.
        Dim intDataPackage(Data.intPicPackageCount) As Byte
        ' Serial number stamped on each package. It starts at 1, grows only after SendDrawData
        ' succeeds and is never reset between regions, so numbering runs through the whole job.
        Dim intPackageSerialNumber As Long = 1
        Dim intLoopCount As Integer
        ' Index of the byte now being filled. When it reaches Data.intPicPackageCount + 1, one
        ' past the last slot, the package is full and is sent.
        Dim intDotCount As Long = 0
        ' Bits already shifted into the current byte, from 0 to 8. Reaching 8 closes the byte and
        ' moves intDotCount on.
        Dim intByteCount As Byte = 0

        Timer1.Enabled = True

        intLoopCount = 0

        Select Case Mode
            Case enumDrawMode.Black
                ' Graphics drawn directly onto the preview box. Each early return in this case
                ' disposes it first, so a new early return must do the same.
                Dim grp As Graphics = pboxPreview.CreateGraphics()
                ' The setup commands go out in a fixed order before any region: start, power,
                ' speed, rotation, then DPI. When a checked step fails, the code sets StopDraw,
                ' restores the download icon, enables Start, refreshes the buttons and aborts
                ' SendPictureData before returning. No finish commands are sent for a job that
                ' stopped during setup.
                If SendStartSendData() = False Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    grp.Dispose()
                    RefreshButton()
                    SendPictureData.Abort()
                    Exit Function
                End If

                ' Power goes out before speed. Both use the same reset path as a failed start.
                If Not SendPower() Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    grp.Dispose()
                    RefreshButton()
                    SendPictureData.Abort()
                    Exit Function
                End If

                If Not SendSpeed() Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    grp.Dispose()
                    RefreshButton()
                    SendPictureData.Abort()
                    Exit Function
                End If
                ' The rotation command is left out entirely when the firmware reports exactly the
                ' version string compared here. For any other reported string it is always sent:
                ' "1" when cboxRollingRotation is ticked and "0" otherwise.
                If Data.ReadData.strFirmwareVision <> "V1.1.1.20180822_release" Then
                    If cboxRollingRotation.Checked Then

                        ' A rotation failure resets differently from the other setup steps. It
                        ' disables Pause, refreshes MainForm's buttons and re-enables Start,
                        ' Refresh, the black trackbar, its label and the send button one by one,
                        ' instead of calling this form's RefreshButton.
                        If Not SendRollingRotation("1") Then
                            tsbPaulse.Enabled = False
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            MainForm.RefreshButton()
                            tsbStartDraw.Image = New Bitmap(My.Resources.StartDraw)
                            tsbStartDraw.Enabled = True
                            tsbRefresh.Enabled = True
                            tbarBlack.Enabled = True
                            labBlack.Visible = True
                            tsbSendOffLineData.Enabled = True
                            grp.Dispose()
                            SendPictureData.Abort()
                            Exit Function
                        End If
                    Else
                        If Not SendRollingRotation("0") Then
                            tsbPaulse.Enabled = False
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            MainForm.RefreshButton()
                            tsbStartDraw.Image = New Bitmap(My.Resources.StartDraw)
                            tsbStartDraw.Enabled = True
                            tsbRefresh.Enabled = True
                            tbarBlack.Enabled = True
                            labBlack.Visible = True
                            tsbSendOffLineData.Enabled = True
                            grp.Dispose()
                            SendPictureData.Abort()
                            Exit Function
                        End If
                    End If
                End If
                ' Any other intAccurance sends no DPI command at all.
                Select Case Data.intAccurance
                    Case DPIHIGH
                        SendDPI(DPIHIGH)
                    Case DPILOW
                        SendDPI(DPILOW)
                    Case DPIMIDDLE
                        SendDPI(DPIMIDDLE)
                End Select


                ' The previous working copy is released before it is replaced. The fresh clone is
                ' the bitmap that gets read and painted red, so Data.bitmapWholeBlackActivePicture
                ' keeps its original pixels and a later run starts without red marks.
                bitmapWholeBlackPicture.Dispose()

                bitmapWholeBlackPicture = CType(Data.bitmapWholeBlackActivePicture.Clone(), Bitmap)

                ' The first preview stretches the whole working bitmap to the preview box size.
                ' Preview pixels and bitmap pixels therefore differ in scale whenever the two
                ' sizes differ.
                grp.DrawImage(bitmapWholeBlackPicture, 0, 0, pboxPreview.Width, pboxPreview.Height)

                ' One pass per region, Data.intLength in all, reading the start and end point
                ' arrays at the same index. When intLength is zero, no position or pixel data is
                ' sent and control falls through to the finish commands.
                For intI As Integer = 0 To Data.intLength - 1
                    ' The region's position and size reach the device before any of its pixel
                    ' packages. A failure here ends the job with the usual reset.
                    If Not SendDrawPositionAndSize(intI) Then

                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                        tsbStartDraw.Enabled = True
                        grp.Dispose()
                        RefreshButton()
                        SendPictureData.Abort()
                        Exit Function
                    End If
                    ' GetPixel accepts rows 0 to Height - 1, and the row loop below includes its
                    ' end value. When the scaled end row equals Height, the end point is rewritten
                    ' as (Height - 1) / intAccurance so the scaled bound falls on the last row.
                    ' The new value is stored back in Data and stays there after this call.
                    If CInt(Data.intEndPointY(intI) * Data.intAccurance) = bitmapWholeBlackPicture.Height Then
                        Data.intEndPointY(intI) = (bitmapWholeBlackPicture.Height - 1) / Data.intAccurance
                    End If
                    ' Same clamp for the right edge. A scaled end column equal to Width is pulled
                    ' back to the last valid column before the column loops use it.
                    If CInt(Data.intEndPointX(intI) * Data.intAccurance) = bitmapWholeBlackPicture.Width Then
                        Data.intEndPointX(intI) = (bitmapWholeBlackPicture.Width - 1) / Data.intAccurance
                    End If
                    ' Region points are multiplied by intAccurance to give bitmap pixels, and CInt
                    ' rounds the products. Each iteration handles two rows, the first left to
                    ' right and the next right to left, because the body moves intJ on by one and
                    ' Next adds another. For rows 0 to 4, iterations start at 0, 2 and 4, and the
                    ' last one covers row 4 alone.
                    For intJ As Integer = CInt(Data.intStartPointY(intI) * Data.intAccurance) To CInt(Data.intEndPointY(intI) * Data.intAccurance)
                        ' Forward pass over the current row, both end columns included.
                        For intK As Integer = CInt(Data.intStartPointX(intI) * Data.intAccurance) To CInt(Data.intEndPointX(intI) * Data.intAccurance)

                            ' The stop request is checked before every pixel. A stop from the
                            ' toolbar therefore ends the job within one pixel, through the same
                            ' reset path as a failed send.
                            If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            Else
                                ' Only the red channel is tested. R equal to 0 counts as a dot to
                                ' burn and any other value as blank, so a pure blue pixel (0, 0,
                                ' 255) burns just like black.
                                Dim cColor As Color = bitmapWholeBlackPicture.GetPixel(intK, intJ)
                                Dim l As Long = cColor.R
                                If l = 0 Then
                                    ' Bits are packed most significant first: the byte is doubled
                                    ' and 1 is added for a dot, or it is only doubled for a blank.
                                    ' Pixels dot, blank, dot, dot, blank, blank, blank, dot take
                                    ' the byte through 1, 2, 5, 11, 22, 44, 88 to 177. Since each
                                    ' byte starts at 0 and gets exactly eight shifts, it never
                                    ' exceeds 255.
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2 + 1
                                    ' Red marks the pixel as sent in the preview. Red has R = 255,
                                    ' so the pixel would read as blank if it were scanned again.
                                    bitmapWholeBlackPicture.SetPixel(intK, intJ, Color.Red)
                                Else
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                                End If

                                ' One more bit in the current byte. The check below closes the
                                ' byte after the eighth.
                                intByteCount = intByteCount + 1

                                If intByteCount = 8 Then
                                    intByteCount = 0
                                    intDotCount = intDotCount + 1
                                End If

                                ' Once the byte index passes the last slot, the package is full.
                                ' It is sent, every byte is zeroed so the next package can again
                                ' be built by shifting, and both counters restart at zero.
                                If intDotCount = Data.intPicPackageCount + 1 Then

                                    ' The serial number advances only on success. A failed send
                                    ' takes the reset path and leaves the job without finish
                                    ' commands.
                                    If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                        intPackageSerialNumber = intPackageSerialNumber + 1
                                    Else
                                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                        tsbStartDraw.Enabled = True
                                        grp.Dispose()
                                        RefreshButton()
                                        SendPictureData.Abort()
                                        Exit Function
                                    End If

                                    ' Clears every slot from 0 to the inclusive upper bound, not
                                    ' just the ones written, so padding and the end-of-region send
                                    ' see zeros.
                                    For intT As Integer = 0 To Data.intPicPackageCount
                                        intDataPackage(intT) = 0
                                    Next

                                    intDotCount = 0
                                    intByteCount = 0
                                End If
                            End If

                        Next
                        ' Each row must end on a byte boundary, so a partly filled byte is shifted
                        ' left with zero bits until it holds eight. For a 10-pixel row, the first
                        ' byte closes after eight pixels and the second holds 2 bits, so six zero
                        ' bits follow and the two pixel bits end up at the top.
                        If Not intByteCount = 0 Then
                            Dim intCount = intByteCount
                            intByteCount = 8 - intByteCount
                            For intS As Integer = 0 To intByteCount - 1
                                intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                            Next

                            ' The padded byte counts as complete, so the next row always starts in
                            ' a fresh byte.
                            intDotCount = intDotCount + 1
                            intByteCount = 0
                        End If
                        ' Padding may have filled the last slot, so the full-package check is
                        ' repeated here, outside the pixel loop.
                        If intDotCount = Data.intPicPackageCount + 1 Then

                            If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                intPackageSerialNumber = intPackageSerialNumber + 1
                            Else
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            End If

                            For intT As Integer = 0 To Data.intPicPackageCount
                                intDataPackage(intT) = 0
                            Next

                            intDotCount = 0
                            intByteCount = 0
                        End If


                        ' Progress is reported after the forward row, passing the region index and
                        ' the current row.
                        ShowSchedule(intI, intJ)
                        ' If the row just scanned was the region's last, the reverse row is
                        ' skipped. Without this test, a region with an odd number of rows would
                        ' read one row past its end.
                        If intJ + 1 > CInt(Data.intEndPointY(intI) * Data.intAccurance) Then
                            Exit For
                        End If

                        ' Moving intJ here picks the next row for the right-to-left pass. The
                        ' loop's own Next adds one more, so the next iteration starts two rows
                        ' further down.
                        intJ = intJ + 1

                        ' Reverse pass from the end column back to the start column. Bits are
                        ' packed in scan order, so this row reaches the device mirrored compared
                        ' with the bitmap.
                        For intK As Integer = CInt(Data.intEndPointX(intI) * Data.intAccurance) To CInt(Data.intStartPointX(intI) * Data.intAccurance) Step -1
                            If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            Else
                                ' The pixel test, bit packing, red marking and full-package send
                                ' are identical to the forward pass; only the scan direction
                                ' differs.
                                Dim cColor As Color = bitmapWholeBlackPicture.GetPixel(intK, intJ)
                                Dim l As Long = cColor.R
                                If l = 0 Then
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2 + 1
                                    bitmapWholeBlackPicture.SetPixel(intK, intJ, Color.Red)
                                Else
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                                End If

                                intByteCount = intByteCount + 1

                                If intByteCount = 8 Then
                                    intByteCount = 0
                                    intDotCount = intDotCount + 1
                                End If

                                If intDotCount = Data.intPicPackageCount + 1 Then
                                    If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                        intPackageSerialNumber = intPackageSerialNumber + 1
                                    Else
                                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                        tsbStartDraw.Enabled = True
                                        grp.Dispose()
                                        RefreshButton()
                                        SendPictureData.Abort()
                                        Exit Function
                                    End If
                                    For intT As Integer = 0 To Data.intPicPackageCount
                                        intDataPackage(intT) = 0
                                    Next

                                    intDotCount = 0
                                    intByteCount = 0
                                End If
                            End If
                        Next

                        ' Pads the reverse row to a byte boundary, as after the forward row.
                        If Not intByteCount = 0 Then
                            Dim intCount = intByteCount
                            intByteCount = 8 - intByteCount
                            For intS As Integer = 0 To intByteCount - 1
                                intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                            Next
                            intDotCount = intDotCount + 1
                            intByteCount = 0
                        End If

                        ' Padding can fill the package here as well, so it is sent and cleared
                        ' before the next row pair.
                        If intDotCount = Data.intPicPackageCount + 1 Then

                            If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                intPackageSerialNumber = intPackageSerialNumber + 1
                            Else
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            End If
                            For intT As Integer = 0 To Data.intPicPackageCount
                                intDataPackage(intT) = 0
                            Next

                            intDotCount = 0
                            intByteCount = 0

                        End If

                        ' Pending speed or power changes are applied between row pairs. When a
                        ' flag is set, the value is sent once and the flag is cleared. Results are
                        ' not checked at this point, so a failure here does not end the job.
                        If bolSendSpeed Then
                            SendSpeed()
                            bolSendSpeed = False
                        End If

                        If bolSendPower Then
                            SendPower()
                            bolSendPower = False
                        End If

                        ' A stop seen between row pairs disables Start and calls StopDraw. If more
                        ' pixels follow, the per-pixel check then takes the reset path and
                        ' returns.
                        If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                            tsbStartDraw.Enabled = False
                            StopDraw()
                        End If
                        ' The preview is redrawn from the working copy after every row pair, so
                        ' the red marks appear as the job advances.
                        grp.DrawImage(bitmapWholeBlackPicture, 0, 0, pboxPreview.Width, pboxPreview.Height)
                        ShowSchedule(intI, intJ)
                    Next

                    ' Forcing intDotCount to full makes the block below send whatever the package
                    ' holds at the end of each region, with the unused trailing bytes still zero
                    ' from the last clear. Each region therefore closes with its own package, and
                    ' the next one starts with an empty buffer. If the last row pair had just sent
                    ' a full package, a package of zeros goes out here.
                    intDotCount = Data.intPicPackageCount + 1

                    If intDotCount = Data.intPicPackageCount + 1 Then

                        ' This send also advances the shared serial number, so the next region's
                        ' packages continue the numbering.
                        If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                            intPackageSerialNumber = intPackageSerialNumber + 1
                        Else
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                            tsbStartDraw.Enabled = True
                            grp.Dispose()
                            RefreshButton()
                            SendPictureData.Abort()
                            Exit Function
                        End If

                        For intT As Integer = 0 To Data.intPicPackageCount
                            intDataPackage(intT) = 0
                        Next

                        intDotCount = 0
                        intByteCount = 0
                    End If

                Next

            ' Gray mode repeats the black sequence step for step, on bitmapWholeGrayPicture cloned
            ' from Data.bitmapWholeGrayActivePicture. Pixels are still treated as single bits: R
            ' equal to 0 is burned and anything else is skipped.
            Case enumDrawMode.Gray
                ' As in black mode, each early return in this case disposes this Graphics first.
                Dim grp As Graphics = pboxPreview.CreateGraphics()

                If SendStartSendData() = False Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    grp.Dispose()
                    RefreshButton()
                    SendPictureData.Abort()
                    Exit Function
                End If
                If Not SendPower() Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    grp.Dispose()
                    RefreshButton()
                    SendPictureData.Abort()
                    Exit Function
                End If
                If Not SendSpeed() Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    grp.Dispose()
                    RefreshButton()
                    SendPictureData.Abort()
                    Exit Function
                End If
                ' Same firmware test and rotation argument as in black mode, with the same
                ' explicit toolbar reset on failure.
                If Data.ReadData.strFirmwareVision <> "V1.1.1.20180822_release" Then
                    If cboxRollingRotation.Checked Then
                        If Not SendRollingRotation("1") Then
                            tsbPaulse.Enabled = False
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            MainForm.RefreshButton()
                            tsbStartDraw.Image = New Bitmap(My.Resources.StartDraw)
                            tsbStartDraw.Enabled = True
                            tsbRefresh.Enabled = True
                            tbarBlack.Enabled = True
                            labBlack.Visible = True
                            tsbSendOffLineData.Enabled = True
                            grp.Dispose()
                            SendPictureData.Abort()
                            Exit Function
                        End If
                    Else
                        If Not SendRollingRotation("0") Then
                            tsbPaulse.Enabled = False
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            MainForm.RefreshButton()
                            tsbStartDraw.Image = New Bitmap(My.Resources.StartDraw)
                            tsbStartDraw.Enabled = True
                            tsbRefresh.Enabled = True
                            tbarBlack.Enabled = True
                            labBlack.Visible = True
                            tsbSendOffLineData.Enabled = True
                            grp.Dispose()
                            SendPictureData.Abort()
                            Exit Function
                        End If
                    End If
                End If
                ' intAccurance both picks the DPI command here and scales region points into
                ' pixels below. SendDPI has no failure branch, so the job goes on whatever it
                ' returns.
                Select Case Data.intAccurance
                    Case DPIHIGH
                        SendDPI(DPIHIGH)
                    Case DPILOW
                        SendDPI(DPILOW)
                    Case DPIMIDDLE
                        SendDPI(DPIMIDDLE)
                End Select


                ' The old gray working copy is released and replaced by a fresh clone, so red
                ' marks from an earlier run don't carry over.
                bitmapWholeGrayPicture.Dispose()

                bitmapWholeGrayPicture = CType(Data.bitmapWholeGrayActivePicture.Clone(), Bitmap)

                ' The initial gray preview is stretched to the preview box, just as in black mode.
                grp.DrawImage(bitmapWholeGrayPicture, 0, 0, pboxPreview.Width, pboxPreview.Height)

                ' Region loop matching black mode: position and size first, then the edge clamps,
                ' then back-and-forth row pairs.
                For intI As Integer = 0 To Data.intLength - 1
                    If Not SendDrawPositionAndSize(intI) Then
                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                        tsbStartDraw.Enabled = True
                        grp.Dispose()
                        RefreshButton()
                        SendPictureData.Abort()
                        Exit Function
                    End If
                    ' The bottom and right clamps keep the inclusive loop bounds inside GetPixel's
                    ' range and write the adjusted end points back into Data.
                    If CInt(Data.intEndPointY(intI) * Data.intAccurance) = bitmapWholeGrayPicture.Height Then
                        Data.intEndPointY(intI) = (bitmapWholeGrayPicture.Height - 1) / Data.intAccurance
                    End If
                    If CInt(Data.intEndPointX(intI) * Data.intAccurance) = bitmapWholeGrayPicture.Width Then
                        Data.intEndPointX(intI) = (bitmapWholeGrayPicture.Width - 1) / Data.intAccurance
                    End If

                    ' Two rows per iteration, with the body moving intJ on for the reverse row, as
                    ' in black mode.
                    For intJ As Integer = CInt(Data.intStartPointY(intI) * Data.intAccurance) To CInt(Data.intEndPointY(intI) * Data.intAccurance)
                        For intK As Integer = CInt(Data.intStartPointX(intI) * Data.intAccurance) To CInt(Data.intEndPointX(intI) * Data.intAccurance)

                            If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            Else
                                ' Same one-bit test as black mode: only a red channel of 0 is
                                ' burned, whatever the gray level in the other channels.
                                Dim cColor As Color = bitmapWholeGrayPicture.GetPixel(intK, intJ)
                                Dim l As Long = cColor.R
                                If l = 0 Then
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2 + 1
                                    bitmapWholeGrayPicture.SetPixel(intK, intJ, Color.Red)
                                Else
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                                End If

                                intByteCount = intByteCount + 1

                                If intByteCount = 8 Then
                                    intByteCount = 0
                                    intDotCount = intDotCount + 1
                                End If

                                If intDotCount = Data.intPicPackageCount + 1 Then

                                    If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                        intPackageSerialNumber = intPackageSerialNumber + 1
                                    Else
                                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                        tsbStartDraw.Enabled = True
                                        grp.Dispose()
                                        RefreshButton()
                                        SendPictureData.Abort()
                                        Exit Function
                                    End If

                                    For intT As Integer = 0 To Data.intPicPackageCount
                                        intDataPackage(intT) = 0
                                    Next

                                    intDotCount = 0
                                    intByteCount = 0
                                End If
                            End If
                        Next

                        ' Pads the forward row to a full byte before the reverse row begins.
                        If Not intByteCount = 0 Then
                            Dim intCount = intByteCount
                            intByteCount = 8 - intByteCount
                            For intS As Integer = 0 To intByteCount - 1
                                intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                            Next

                            intDotCount = intDotCount + 1
                            intByteCount = 0
                        End If

                        ' Padding may have completed the package, so it is sent and cleared here.
                        If intDotCount = Data.intPicPackageCount + 1 Then
                            If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                intPackageSerialNumber = intPackageSerialNumber + 1
                            Else
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            End If

                            For intT As Integer = 0 To Data.intPicPackageCount
                                intDataPackage(intT) = 0
                            Next

                            intDotCount = 0
                            intByteCount = 0

                        End If

                        ' Reports progress and skips the reverse row when the forward row was the
                        ' region's last.
                        ShowSchedule(intI, intJ)
                        If intJ + 1 > CInt(Data.intEndPointY(intI) * Data.intAccurance) Then
                            Exit For
                        End If

                        intJ = intJ + 1

                        ' Reverse pass over the following row, packed in right-to-left order like
                        ' the black mode's reverse pass.
                        For intK As Integer = CInt(Data.intEndPointX(intI) * Data.intAccurance) To CInt(Data.intStartPointX(intI) * Data.intAccurance) Step -1
                            If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            Else
                                Dim cColor As Color = bitmapWholeGrayPicture.GetPixel(intK, intJ)
                                Dim l As Long = cColor.R
                                If l = 0 Then
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2 + 1
                                    bitmapWholeGrayPicture.SetPixel(intK, intJ, Color.Red)
                                Else
                                    intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                                End If

                                intByteCount = intByteCount + 1

                                If intByteCount = 8 Then
                                    intByteCount = 0
                                    intDotCount = intDotCount + 1
                                End If

                                If intDotCount = Data.intPicPackageCount + 1 Then
                                    If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                        intPackageSerialNumber = intPackageSerialNumber + 1
                                    Else
                                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                        tsbStartDraw.Enabled = True
                                        grp.Dispose()
                                        RefreshButton()
                                        SendPictureData.Abort()
                                        Exit Function
                                    End If

                                    For intT As Integer = 0 To Data.intPicPackageCount
                                        intDataPackage(intT) = 0
                                    Next

                                    intDotCount = 0
                                    intByteCount = 0

                                End If
                            End If
                        Next

                        ' Pads the reverse row to a byte boundary.
                        If Not intByteCount = 0 Then
                            Dim intCount = intByteCount
                            intByteCount = 8 - intByteCount
                            For intS As Integer = 0 To intByteCount - 1
                                intDataPackage(intDotCount) = intDataPackage(intDotCount) * 2
                            Next
                            intDotCount = intDotCount + 1
                            intByteCount = 0
                        End If

                        If intDotCount = Data.intPicPackageCount + 1 Then

                            If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                                intPackageSerialNumber = intPackageSerialNumber + 1
                            Else
                                Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                                tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                                tsbStartDraw.Enabled = True
                                grp.Dispose()
                                RefreshButton()
                                SendPictureData.Abort()
                                Exit Function
                            End If
                            For intT As Integer = 0 To Data.intPicPackageCount
                                intDataPackage(intT) = 0
                            Next

                            intDotCount = 0
                            intByteCount = 0

                        End If

                        ' Pending speed and power are applied between row pairs, as in black mode.
                        ' Unlike black mode, this loop has no stop test here; a stop is caught
                        ' only by the per-pixel check.
                        If bolSendSpeed Then
                            SendSpeed()
                            bolSendSpeed = False
                        End If

                        If bolSendPower Then
                            SendPower()
                            bolSendPower = False
                        End If

                        ' Redraws the gray working copy, red marks included, after each row pair.
                        grp.DrawImage(bitmapWholeGrayPicture, 0, 0, pboxPreview.Width, pboxPreview.Height)
                        ShowSchedule(intI, intJ)

                    Next

                    ' End-of-region flush, as in black mode. The partly filled package is sent,
                    ' and its unused bytes are zero.
                    intDotCount = Data.intPicPackageCount + 1

                    If intDotCount = Data.intPicPackageCount + 1 Then
                        If SendDrawData(intDataPackage, intPackageSerialNumber) Then
                            intPackageSerialNumber = intPackageSerialNumber + 1
                        Else
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                            tsbStartDraw.Enabled = True
                            grp.Dispose()
                            RefreshButton()
                            SendPictureData.Abort()
                            Exit Function
                        End If
                        For intT As Integer = 0 To Data.intPicPackageCount
                            intDataPackage(intT) = 0
                        Next

                        intDotCount = 0
                        intByteCount = 0
                    End If
                Next

            ' GRBL mode streams text commands instead of bitmap packages. The preview is refreshed
            ' first, and the start-send result is not checked, so power and speed are tried
            ' regardless.
            Case enumDrawMode.Grbl
                RefreshPreview()
                SendStartSendData()

                ' No Graphics object exists yet, so these setup returns have nothing to dispose.
                If Not SendPower() Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    RefreshButton()

                    SendPictureData.Abort()
                    Exit Function
                End If
                If Not SendSpeed() Then
                    Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                    tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                    tsbStartDraw.Enabled = True
                    RefreshButton()

                    SendPictureData.Abort()
                    Exit Function
                End If

                ' Same firmware test and rotation argument as the bitmap modes, with the same
                ' explicit toolbar reset on failure.
                If Data.ReadData.strFirmwareVision <> "V1.1.1.20180822_release" Then
                    If cboxRollingRotation.Checked Then

                        If Not SendRollingRotation("1") Then
                            tsbPaulse.Enabled = False
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            MainForm.RefreshButton()
                            tsbStartDraw.Image = New Bitmap(My.Resources.StartDraw)
                            tsbStartDraw.Enabled = True
                            tsbRefresh.Enabled = True
                            tbarBlack.Enabled = True
                            labBlack.Visible = True
                            tsbSendOffLineData.Enabled = True
                            SendPictureData.Abort()
                            Exit Function
                        End If
                    Else
                        If Not SendRollingRotation("0") Then
                            tsbPaulse.Enabled = False
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            MainForm.RefreshButton()
                            tsbStartDraw.Image = New Bitmap(My.Resources.StartDraw)
                            tsbStartDraw.Enabled = True
                            tsbRefresh.Enabled = True
                            tbarBlack.Enabled = True
                            labBlack.Visible = True
                            tsbSendOffLineData.Enabled = True
                            SendPictureData.Abort()
                            Exit Function
                        End If
                    End If
                End If
                ' Sent after every setup command and before the first program line. Its result is
                ' not checked.
                SendStartDrawGRBL()
                ' The preview Graphics is created only after all setup returns. It is disposed on
                ' the stop and failed-send paths inside the loop and once the loop finishes.
                Dim grp As Graphics = pboxPreview.CreateGraphics()
                Dim lngCount As Integer
                Dim intI As Integer = 0
                Dim strX As String = ""
                Dim strY As String = ""
                Dim strI As String = ""
                Dim strJ As String = ""
                Dim strGRBLCommand As String = ""
                ' Clears the parsed-command array left by any earlier run. The loop then grows it
                ' one slot per program line, so Data.strGRBLCommand(lngCount) always exists for
                ' the line being handled.
                ReDim Data.strGRBLCommand(0)

                ' X0 and Y0 hold the last drawn point in preview pixels. They start at the origin,
                ' so with Y flipped the first drawn move starts at the preview's bottom-left
                ' corner. X1 and Y1 hold the last parsed coordinates in raw program units and fill
                ' in an axis that a line leaves out.
                Dim X0 As Single = 0
                Dim Y0 As Single = 0
                Dim Y1 As Single = 0
                Dim X1 As Single = 0
                Dim Count As Integer = 0
                ' blnLaserOn is True between M03 and M05. It starts False, so G1 moves before the
                ' first M03 are not drawn.
                Dim blnLaserOn As Boolean
                ' One iteration per program line, blank lines included. Sending, parsing and
                ' drawing happen in the same pass, so a move is drawn only after SendGRBLData has
                ' returned True for it.
                For lngCount = 0 To Data.strGRBL.Length - 1
                    ' ReDim Preserve keeps the entries parsed so far and adds the slot for this
                    ' line.
                    ReDim Preserve Data.strGRBLCommand(lngCount)
                    ' A stop request ends the job before the next line is sent. It refreshes both
                    ' MainForm's and this form's buttons and disposes the preview Graphics.
                    If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                        tsbStartDraw.Enabled = True
                        MainForm.RefreshButton()
                        RefreshButton()

                        grp.Dispose()
                        SendPictureData.Abort()
                        Exit Function
                    End If

                    ' Pending speed or power changes are sent between program lines, once per
                    ' request, and their results are not checked.
                    If bolSendSpeed Then
                        SendSpeed()
                        bolSendSpeed = False
                    End If

                    If bolSendPower Then
                        SendPower()
                        bolSendPower = False
                    End If

                    If Data.intDrawPictureStatue = DrawPictureStatue.StopDraw Then
                        StopDraw()
                    End If

                    ' A pause request calls PaulseDraw and then suspends SendPictureData before
                    ' the current line is sent.
                    If Data.intDrawPictureStatue = DrawPictureStatue.Paulse Then
                        PaulseDraw()
                        SendPictureData.Suspend()
                    End If

                    ' The line is copied so the parser can cut the copy down while Data.strGRBL
                    ' stays unchanged.
                    strGRBLCommand = Data.strGRBL(lngCount)

                    ' Lines that are empty or only spaces are not sent, but they still go through
                    ' parsing and count toward progress.
                    If Not LTrim(Trim(strGRBLCommand)) = "" Then
                        ' A failed send ends the job with the full reset, including disposal of
                        ' the preview Graphics.
                        If Not SendGRBLData(strGRBLCommand) Then
                            Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
                            tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
                            tsbStartDraw.Enabled = True
                            MainForm.RefreshButton()
                            RefreshButton()

                            grp.Dispose()
                            SendPictureData.Abort()
                            Exit Function
                        End If

                    End If
                    ' Parsing and drawing sit in a Try with an empty Catch, so any exception skips
                    ' the rest of that line's preview work without stopping the job; the line has
                    ' already been sent. For example, "G1Y5X3" leaves "X3" after the cut at X, and
                    ' Mid then gets a length of -2 and throws. That move is not drawn, and X0 and
                    ' Y0 keep their old values.
                    Try
                        ' InStr returns a 1-based position or 0, and a nonzero result counts as
                        ' True. A line containing G is parsed as a motion even if it also contains
                        ' M; M is examined only when there is no G.
                        If InStr(strGRBLCommand, "G") Then
                            ' Drops everything before the first G, so a leading word is ignored:
                            ' "N5G1X2Y3" becomes "G1X2Y3".
                            strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "G"), strGRBLCommand.Length - InStr(strGRBLCommand, "G") + 1)
                            ' Lines are split by which of X and Y they contain. A G line with
                            ' neither axis stores no command word or coordinates here, so it draws
                            ' nothing.
                            If Not InStr(strGRBLCommand, "X") = 0 And Not InStr(strGRBLCommand, "Y") = 0 Then
                                If Not InStr(strGRBLCommand, "I") = 0 Or Not InStr(strGRBLCommand, "J") = 0 Then
                                    ' The command word is everything before X, for example
                                    ' "G02" from "G02X10Y20I5J-3". Surrounding spaces are
                                    ' removed later by Trim, when the word is compared. A
                                    ' missing I or J is read as 0.
                                    If InStr(strGRBLCommand, "I") = 0 Then strGRBLCommand = strGRBLCommand.Replace("J", "I0J")
                                    If InStr(strGRBLCommand, "J") = 0 Then strGRBLCommand = strGRBLCommand & "J0"
                                    ' Each field is the text between one letter and the next. From
                                    ' "G02X10Y20I5J-3" the command is "G02"; cutting at each next
                                    ' letter and taking Mid from position 2 then gives "10" for X,
                                    ' "20" for Y and "5" for I.
                                    Data.strGRBLCommand(lngCount).strCommand = Mid(strGRBLCommand, 1, InStr(strGRBLCommand, "X") - 1)
                                    strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "X"), strGRBLCommand.Length - InStr(strGRBLCommand, "X") + 1)
                                    strX = Mid(strGRBLCommand, 2, InStr(strGRBLCommand, "Y") - 2)
                                    strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "Y"), strGRBLCommand.Length - InStr(strGRBLCommand, "Y") + 1)
                                    strY = Mid(strGRBLCommand, 2, InStr(strGRBLCommand, "I") - 2)
                                    strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "I"), strGRBLCommand.Length - InStr(strGRBLCommand, "I") + 1)
                                    strI = Mid(strGRBLCommand, 2, InStr(strGRBLCommand, "J") - 2)
                                    strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "J"), strGRBLCommand.Length - InStr(strGRBLCommand, "J") + 1)
                                    ' The last field runs to the end of the line minus its final
                                    ' character, because its length is Length - 2 counted from the
                                    ' letter. The same rule applies to the last field in the other
                                    ' branches. Val then reads the leading number and returns 0
                                    ' when there is none.
                                    strJ = Mid(strGRBLCommand, 2, strGRBLCommand.Length - 2)
                                    Data.strGRBLCommand(lngCount).J = Val(strJ)
                                    Data.strGRBLCommand(lngCount).I = Val(strI)
                                    Data.strGRBLCommand(lngCount).X = Val(strX)
                                    Data.strGRBLCommand(lngCount).Y = Val(strY)
                                    ' X1 and Y1 take the raw values, before the preview scaling
                                    ' below, so they stay in program units.
                                    X1 = Data.strGRBLCommand(lngCount).X
                                    Y1 = Data.strGRBLCommand(lngCount).Y
                                Else
                                    Data.strGRBLCommand(lngCount).strCommand = Mid(strGRBLCommand, 1, InStr(strGRBLCommand, "X") - 1)
                                    strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "X"), strGRBLCommand.Length - InStr(strGRBLCommand, "X") + 1)
                                    strX = Mid(strGRBLCommand, 2, InStr(strGRBLCommand, "Y") - 2)
                                    strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "Y"), strGRBLCommand.Length - InStr(strGRBLCommand, "Y") + 1)
                                    strY = Mid(strGRBLCommand, 2, strGRBLCommand.Length - 2)
                                    Data.strGRBLCommand(lngCount).X = Val(strX)
                                    Data.strGRBLCommand(lngCount).Y = Val(strY)
                                    X1 = Data.strGRBLCommand(lngCount).X
                                    Y1 = Data.strGRBLCommand(lngCount).Y
                                End If
                            ElseIf Not InStr(strGRBLCommand, "X") = 0 And InStr(strGRBLCommand, "Y") = 0 Then
                                Data.strGRBLCommand(lngCount).strCommand = Mid(strGRBLCommand, 1, InStr(strGRBLCommand, "X") - 1)
                                strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "X"), strGRBLCommand.Length - InStr(strGRBLCommand, "X") + 1)
                                strX = Mid(strGRBLCommand, 2, strGRBLCommand.Length - 2)
                                Data.strGRBLCommand(lngCount).X = Val(strX)
                                ' An X-only line keeps Y from the previous parsed line (Y1), and
                                ' the Y-only branch below does the same for X, so an omitted axis
                                ' stays where it was. Both start at 0 before any coordinate is
                                ' seen.
                                Data.strGRBLCommand(lngCount).Y = Y1
                                X1 = Data.strGRBLCommand(lngCount).X
                                Y1 = Data.strGRBLCommand(lngCount).Y
                            ElseIf InStr(strGRBLCommand, "X") = 0 And Not InStr(strGRBLCommand, "Y") = 0 Then
                                Data.strGRBLCommand(lngCount).strCommand = Mid(strGRBLCommand, 1, InStr(strGRBLCommand, "Y") - 1)
                                strGRBLCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "Y"), strGRBLCommand.Length - InStr(strGRBLCommand, "Y") + 1)
                                strY = Mid(strGRBLCommand, 2, strGRBLCommand.Length - 2)
                                Data.strGRBLCommand(lngCount).X = X1
                                Data.strGRBLCommand(lngCount).Y = Val(strY)
                                X1 = Data.strGRBLCommand(lngCount).X
                                Y1 = Data.strGRBLCommand(lngCount).Y
                            ElseIf InStr(strGRBLCommand, "X") = 0 And InStr(strGRBLCommand, "Y") = 0 Then
                            End If
                        ElseIf InStr(strGRBLCommand, "M") Then
                            ' Stores the three characters starting at the first M, such as "M03".
                            ' The comparisons below need exactly "M03" or "M05" after trimming.
                            Data.strGRBLCommand(lngCount).strCommand = Mid(strGRBLCommand, InStr(strGRBLCommand, "M"), 3)
                        End If

                        ' Converts program units to preview pixels: each value is multiplied by
                        ' Xscale or yscale and by the ratio of preview size to the black active
                        ' picture's size, in this mode too. With X = 50, Xscale = 2, a
                        ' 400-pixel-wide preview and an 800-pixel-wide picture, X becomes 50 * 2 *
                        ' 400 / 800 = 50. The scaled values overwrite the parsed ones in
                        ' Data.strGRBLCommand.
                        Data.strGRBLCommand(lngCount).X = Data.strGRBLCommand(lngCount).X * Data.Xscale * pboxPreview.Width / Data.bitmapWholeBlackActivePicture.Width
                        Data.strGRBLCommand(lngCount).Y = Data.strGRBLCommand(lngCount).Y * Data.yscale * pboxPreview.Height / Data.bitmapWholeBlackActivePicture.Height
                        Data.strGRBLCommand(lngCount).I = Data.strGRBLCommand(lngCount).I * Data.Xscale * pboxPreview.Width / Data.bitmapWholeBlackActivePicture.Width
                        Data.strGRBLCommand(lngCount).J = Data.strGRBLCommand(lngCount).J * Data.yscale * pboxPreview.Height / Data.bitmapWholeBlackActivePicture.Height
                        ' Command words are compared exactly after trimming. Only "G0", "G1",
                        ' "G02", "G03", "M03" and "M05" change the preview or the laser flag;
                        ' "G90" and "G21" match but do nothing, and any other word leaves X0 and
                        ' Y0 as they were.
                        If LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "G0" Then
                            ' Screen Y grows downward, so each Y is drawn as preview height minus
                            ' Y. G0 moves are drawn whatever the laser state.
                            grp.DrawLine(Pens.OrangeRed, X0, pboxPreview.Height - Y0, Data.strGRBLCommand(lngCount).X, pboxPreview.Height - Data.strGRBLCommand(lngCount).Y)
                            X0 = Data.strGRBLCommand(lngCount).X
                            Y0 = Data.strGRBLCommand(lngCount).Y
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "G1" Then
                            ' G1 moves are drawn only while blnLaserOn is set, but the current
                            ' point moves either way.
                            If blnLaserOn = True Then
                                grp.DrawLine(Pens.OrangeRed, X0, pboxPreview.Height - Y0, Data.strGRBLCommand(lngCount).X, pboxPreview.Height - Data.strGRBLCommand(lngCount).Y)
                            End If
                            X0 = Data.strGRBLCommand(lngCount).X
                            Y0 = Data.strGRBLCommand(lngCount).Y
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "G02" Then
                            ' Arcs are drawn around a centre at (X0 + I, Y0 + J) in preview
                            ' pixels, with radius sqrt(I² + J²). With I = 3 and J = 4, rr is 5 and
                            ' the bounding square is 10 wide; its left edge is at the centre X
                            ' minus 5 and its top at preview height minus (centre Y + 5).
                            ' Rectangle takes whole numbers, so these Single values are rounded
                            ' when it is built.
                            Dim penArc As Pen = Pens.Orange
                            Dim rr As Single = Sqrt(Data.strGRBLCommand(lngCount).I * Data.strGRBLCommand(lngCount).I + Data.strGRBLCommand(lngCount).J * Data.strGRBLCommand(lngCount).J)

                            If Data.strGRBLCommand(lngCount).I < 0 And Data.strGRBLCommand(lngCount).J < 0 Then

                                ' The quadrant tests compare the end point with the centre, and
                                ' ties go to the first test. An end point with X exactly at the
                                ' centre and Y below it passes none of the four tests, so no arc
                                ' is drawn for it, though X0 and Y0 still move to it.
                                If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                    ' Atan returns radians, and dividing by 3.14 and multiplying
                                    ' by 180 turns each result into degrees. The added 90, 180 or
                                    ' 270 rotates the Atan result into the quadrant the branch has
                                    ' chosen.
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 270), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) - Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I))) / 3.14 * 180))

                                ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 270), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) + Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I))) / 3.14 * 180 + 180))
                                ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 270), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) + Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I))) / 3.14 * 180))
                                ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 270), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) + Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J))) / 3.14 * 180 + 90))
                                End If
                            ElseIf Data.strGRBLCommand(lngCount).I >= 0 And Data.strGRBLCommand(lngCount).J < 0 Then
                                If Data.strGRBLCommand(lngCount).I = 0 Then
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(270), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))

                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(270), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 270))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(270), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(270), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 180))
                                    End If
                                Else
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180 + 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) + Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J))) / 3.14 * 180))

                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180 + 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) - Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J))) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180 + 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) + Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I))) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180 + 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) + Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J))) / 3.14 * 180 + 180))
                                    End If
                                End If
                            ElseIf Data.strGRBLCommand(lngCount).I < 0 And Data.strGRBLCommand(lngCount).J >= 0 Then
                                If Data.strGRBLCommand(lngCount).J = 0 Then
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(0), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(0), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(0), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(0), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90))
                                    End If
                                Else
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) + Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J))) / 3.14 * 180 + 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) + Atan((-Data.strGRBLCommand(lngCount).Y + Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I))) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) - Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J))) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) / 3.14 * 180), CSng((Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) + Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J))) / 3.14 * 180))
                                    End If
                                End If
                            ElseIf Data.strGRBLCommand(lngCount).I >= 0 And Data.strGRBLCommand(lngCount).J >= 0 Then
                                If Data.strGRBLCommand(lngCount).I = 0 Then
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(90), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(90), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(90), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 270))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(90), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                    End If
                                Else
                                    If Data.strGRBLCommand(lngCount).J = 0 Then
                                        If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(180), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(180), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(180), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(180), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270))
                                        End If
                                    Else
                                        ' With both offsets positive, the start angle is Atan(I /
                                        ' J) in degrees plus 90.
                                        If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 90), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) + Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J))) / 3.14 * 180 + 90))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 90), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) + Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I))) / 3.14 * 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 90), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) + Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I))) / 3.14 * 180 + 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J) / 3.14 * 180 + 90), CSng((Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I) - Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I))) / 3.14 * 180))
                                        End If
                                    End If
                                End If
                            End If
                            ' After any G02, the current point becomes the arc's end in preview
                            ' pixels, whether or not an arc was drawn.
                            X0 = Data.strGRBLCommand(lngCount).X
                            Y0 = Data.strGRBLCommand(lngCount).Y
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "G03" Then
                            ' G03 uses the same centre, radius, rectangle and sign-then-quadrant
                            ' branching as G02. Here each start angle comes from the end point's
                            ' direction from the centre, and the sweep combines the end and start
                            ' directions.
                            Dim penArc As Pen = Pens.Orange
                            Dim rr As Single = Sqrt(Data.strGRBLCommand(lngCount).I * Data.strGRBLCommand(lngCount).I + Data.strGRBLCommand(lngCount).J * Data.strGRBLCommand(lngCount).J)

                            If Data.strGRBLCommand(lngCount).I < 0 And Data.strGRBLCommand(lngCount).J < 0 Then

                                If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng((Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) - Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng((Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) + Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng((Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) + Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 180))
                                ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                    grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng((Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) + Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90))
                                End If
                            ElseIf Data.strGRBLCommand(lngCount).I >= 0 And Data.strGRBLCommand(lngCount).J < 0 Then
                                If Data.strGRBLCommand(lngCount).I = 0 Then
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 270))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 90))
                                    End If
                                Else
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng((Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) + Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng((Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) - Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng((Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) + Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng((Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) + Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                    End If
                                End If
                            ElseIf Data.strGRBLCommand(lngCount).I < 0 And Data.strGRBLCommand(lngCount).J >= 0 Then
                                ' With J equal to 0, the sweep again depends only on the end
                                ' point's angle and the quadrant offset.
                                If Data.strGRBLCommand(lngCount).J = 0 Then
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180))
                                    End If
                                Else
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng((Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) + Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng((Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) + Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng((Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) - Atan(-Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng((Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) + Atan(-Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180))
                                    End If
                                End If
                            ElseIf Data.strGRBLCommand(lngCount).I >= 0 And Data.strGRBLCommand(lngCount).J >= 0 Then
                                If Data.strGRBLCommand(lngCount).I = 0 Then
                                    If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 90))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                    ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then
                                        grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 270))
                                    End If
                                Else
                                    If Data.strGRBLCommand(lngCount).J = 0 Then
                                        If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270))
                                        ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                        End If
                                    Else
                                        ' With both offsets positive, the sweep folds in Atan(I /
                                        ' J) or Atan(J / I), depending on the end quadrant.
                                        If Data.strGRBLCommand(lngCount).X >= X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 270), CSng((Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) + Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y >= Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) / 3.14 * 180 + 180), CSng((Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (Data.strGRBLCommand(lngCount).Y - Y0 - Data.strGRBLCommand(lngCount).J)) + Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X > X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I)) / 3.14 * 180), CSng((Atan((Data.strGRBLCommand(lngCount).X - X0 - Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) + Atan(Data.strGRBLCommand(lngCount).I / Data.strGRBLCommand(lngCount).J)) / 3.14 * 180))
                                        ElseIf Data.strGRBLCommand(lngCount).X < X0 + Data.strGRBLCommand(lngCount).I And Data.strGRBLCommand(lngCount).Y < Y0 + Data.strGRBLCommand(lngCount).J Then

                                            grp.DrawArc(penArc, New Rectangle(X0 + Data.strGRBLCommand(lngCount).I - rr, pboxPreview.Height - (Y0 + Data.strGRBLCommand(lngCount).J + rr), 2 * rr, 2 * rr), CSng(Atan((-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I) / (-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J)) / 3.14 * 180 + 90), CSng((Atan((-Data.strGRBLCommand(lngCount).Y + Y0 + Data.strGRBLCommand(lngCount).J) / (-Data.strGRBLCommand(lngCount).X + X0 + Data.strGRBLCommand(lngCount).I)) - Atan(Data.strGRBLCommand(lngCount).J / Data.strGRBLCommand(lngCount).I)) / 3.14 * 180))
                                        End If
                                    End If
                                End If
                            End If
                            ' After any G03, the current point moves to the arc's end, as it does
                            ' for G02.
                            X0 = Data.strGRBLCommand(lngCount).X
                            Y0 = Data.strGRBLCommand(lngCount).Y
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "G90" Then
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "G21" Then
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "M03" Then
                            blnLaserOn = True
                        ElseIf LTrim(Trim(Data.strGRBLCommand(lngCount).strCommand)) = "M05" Then
                            blnLaserOn = False
                        End If

                        ' The field strings are cleared after each line that finishes without an
                        ' exception.
                        strX = ""
                        strY = ""
                        strI = ""
                        strJ = ""
                    Catch ex As Exception

                    End Try
                    tsbpEngravingSchedule.Value = lngCount / (Data.strGRBL.Length - 1) * 100
                    tsslEngravingSchedule.Text = Int(lngCount / (Data.strGRBL.Length - 1) * 100).ToString + "%"
                Next


                ' Releases the preview Graphics once every program line has been handled.
                grp.Dispose()

        End Select

        ' Reached only when no branch returned early. Finish-draw is sent before finish-send-data,
        ' and neither result is checked.
        SendFinishDraw()
        SendFinishSendData()
        ' The window returns to its normal state. The status is then set to StopDraw and the
        ' toolbar put back to idle, with Refresh, the black trackbar and its label available and
        ' Pause disabled.
        Me.WindowState = FormWindowState.Normal

        Data.intDrawPictureStatue = DrawPictureStatue.StopDraw
        tsbSendOffLineData.Image = New Bitmap(My.Resources.download)
        tsbRefresh.Enabled = True
        tbarBlack.Enabled = True
        labBlack.Visible = True
        tsbPaulse.Enabled = False
        ' RefreshButton runs last, after the status has become StopDraw.
        RefreshButton()
    End Function
End Class
