' Handles the main form's menu and toolbar commands: connecting to and disconnecting from the
' machine over the serial port, saving the work-area bitmap, choosing the interface language,
' arranging selected pictures, and changing the work-area options. The arrangement commands all
' read the same shared per-picture arrays (start X/Y, drawn width/height), indexed through
' intSelectedPictureCount, whose first entry is the reference picture. Each arrangement command
' moves pictures through RefreshPictureLocation and then repaints NewActiveForm.
' bolConnectSeriesSucess holds the connection state, and intAccurance decides which DPI value is
' sent.
Imports System.IO.Ports
Imports Microsoft.Win32

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the connection. When connected, it closes the port and MachionControlForm, clears
    ''' the flag and marks the status label offline. Otherwise it runs ConnectSeries, and on success
    ''' sends the DPI and an initial read command; a failure in either step closes everything again.
    ''' </summary>
    Private Sub tsmConnectSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmConnectSeries.Click
        Try

            BeginDrawForm.Close()

            If bolConnectSeriesSucess = True Then

                SerialPort1.Close()
                MachionControlForm.Close()

                bolConnectSeriesSucess = False

                RefreshButton()

                ' If intLanguage matches neither case, the status text is left as it was.
                Select Case intLanguage
                    Case enumLanguage.Chinese
                        tsslCOM.Text = strUnconnect
                    Case enumLanguage.English
                        tsslCOM.Text = strUnconnectEnglish
                End Select

                ' The reddish background (ARGB 255,255,128,128) marks the machine as offline, in
                ' contrast to PaleGreen when connected.
                tsslCOM.BackColor = Color.FromArgb(255, 255, 128, 128)

            Else

                ' Join blocks the UI thread until ConnectSeries returns, so intSeriesStatue is
                ' read only after the worker has finished.
                Dim connectSeriesThread As New System.Threading.Thread(AddressOf ConnectSeries)
                connectSeriesThread.Start()
                connectSeriesThread.Join()

                While connectSeriesThread.IsAlive
                End While

                ' A status of 0 counts as a successful connection; any other value takes the
                ' teardown branch below.
                If intSeriesStatue = 0 Then
                    bolConnectSeriesSucess = True

                    Select Case intLanguage
                        Case enumLanguage.Chinese
                            tsslCOM.Text = "已连接：" & SerialPort1.PortName
                        Case enumLanguage.English
                            tsslCOM.Text = "Machine is online:" & SerialPort1.PortName
                    End Select

                    tsslCOM.BackColor = Color.PaleGreen


                    ' The DPI matching the current accuracy is sent first; if intAccurance matches
                    ' no case, no DPI is sent and the read command still follows.
                    Select Case intAccurance
                        Case Data.DPIHIGH
                            If Not SendDPI(DPIHIGH) Then
                                SerialPort1.Close()
                                MachionControlForm.Close()
                                bolConnectSeriesSucess = False
                                RefreshButton()
                                Exit Sub
                            End If
                        Case Data.DPILOW
                            If Not SendDPI(DPILOW) Then
                                SerialPort1.Close()
                                MachionControlForm.Close()
                                bolConnectSeriesSucess = False
                                RefreshButton()
                                Exit Sub
                            End If
                        Case Data.DPIMIDDLE
                            If Not SendDPI(DPIMIDDLE) Then
                                SerialPort1.Close()
                                MachionControlForm.Close()
                                bolConnectSeriesSucess = False
                                RefreshButton()
                                Exit Sub
                            End If
                    End Select

                    ' Runs after the DPI step; a failed send gets the same teardown as a failed
                    ' DPI send.
                    If Not SendReadOnlyReadData("0") Then
                        SerialPort1.Close()
                        MachionControlForm.Close()
                        bolConnectSeriesSucess = False
                        RefreshButton()
                        Exit Sub
                    End If

                    ' Called after bolConnectSeriesSucess is set, so the buttons reflect the
                    ' connected state.
                    RefreshButton()

                Else

                    SerialPort1.Close()
                    MachionControlForm.Close()

                    bolConnectSeriesSucess = False

                    RefreshButton()

                    Exit Sub

                End If

            End If


        Catch ex As Exception
            ' Shows the full exception text; flags and port state stay as they were when the
            ' exception happened.
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSaveFile.Click
        Try
            Me.SaveFileDialog1.RestoreDirectory = True '保存后恢复目录
            Me.SaveFileDialog1.DefaultExt = "*.*"     '默认文件类型
            Me.SaveFileDialog1.Filter = "图像文件(JPeg,Gif,Bmp,etc.)|*.jpg;*.jpeg;*.gif; *.bmp; *.tif; *.tiff; *.png| JPeg 文件 (*.jpg;*.jpeg)|*.jpg;*.jpeg |GIF 文件 (*.gif)|*.gif |BMP 文件 (*.bmp)|*.bmp|Tiff 文件 (*.tif;*.tiff)|*.tif;*.tiff|Png 文件 (*.png)| *.png |所有文件(*.*)|*.*" '过滤文件类型
            If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If SaveFileDialog1.FileName = "" Then Exit Sub '用户没有选中文件


                ' The selection is cleared and the work area and its bitmap redrawn before the bitmap
                ' is saved; tsmSaveFile_Click uses the same order.
                intSelectedPictureTotal = 0

                NewActiveForm.Refresh()
                NewActiveForm.RefreshActive()

                ' The encoder follows the chosen extension; any other extension uses the image's
                ' own format.
                Select Case System.IO.Path.GetExtension(SaveFileDialog1.FileName).ToLowerInvariant()
                    Case ".jpg", ".jpeg"
                        bitmapWholeActivePicture.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
                    Case ".gif"
                        bitmapWholeActivePicture.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Gif)
                    Case ".bmp"
                        bitmapWholeActivePicture.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Bmp)
                    Case ".tif", ".tiff"
                        bitmapWholeActivePicture.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Tiff)
                    Case Else
                        bitmapWholeActivePicture.Save(SaveFileDialog1.FileName)
                End Select
            End If
        Catch ex As Exception
            ' Any exception from the dialog, the redraw or Bitmap.Save is reported only through
            ' the strFile message.
            SendMassageBox(strFile)
        End Try
    End Sub
    Private Sub timeInquiryStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub 帮助FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 帮助FToolStripMenuItem.Click
    End Sub
    Private Sub StatusStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
    End Sub
    Private Sub MainForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub tsmChinese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmChinese.Click

        ' The message text is bilingual in both cases; only the caption follows the current
        ' language.
        Select Case intLanguage
            Case enumLanguage.Chinese
                MessageBox.Show("重启软件语言更改生效。" & vbCrLf & "Restart software will take effect.", "提示")
            Case enumLanguage.English
                MessageBox.Show("重启软件语言更改生效。" & vbCrLf & "Restart software will take effect.", "Note")
        End Select


        Dim chineseRegistryKey As RegistryKey = My.Computer.Registry.CurrentUser
        ' Opened writable so SetValue can succeed; if the key does not exist, CreateSubKey creates
        ' it and returns it writable.
        Dim chineseSubRegisterKey As RegistryKey = chineseRegistryKey.OpenSubKey("user", True)
        If chineseSubRegisterKey Is Nothing Then

            chineseSubRegisterKey = chineseRegistryKey.CreateSubKey("user")
        End If

        chineseSubRegisterKey.SetValue("language", "chinese")
        ' Closing releases the registry handle once the value is written.
        chineseSubRegisterKey.Close()

    End Sub
    Private Sub tsmEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEnglish.Click

        Select Case intLanguage
            Case enumLanguage.Chinese
                MessageBox.Show("重启软件语言更改生效。" & vbCrLf & "Restart software will take effect.", "提示")
            Case enumLanguage.English
                MessageBox.Show("重启软件语言更改生效。" & vbCrLf & "Restart software will take effect.", "Note")
        End Select


        Dim englishRegistryKey As RegistryKey = My.Computer.Registry.CurrentUser
        Dim englishSubRegisterKey As RegistryKey = englishRegistryKey.OpenSubKey("user", True)
        If englishSubRegisterKey Is Nothing Then

            englishSubRegisterKey = englishRegistryKey.CreateSubKey("user")
        End If

        englishSubRegisterKey.SetValue("language", "english")
        englishSubRegisterKey.Close()


        
    End Sub
    Private Sub tsslVision_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Clears the selection and redraws in the same order as the toolbar save, then hands the
    ''' saving to SaveFile.
    ''' </summary>
    Private Sub tsmSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSaveFile.Click
        intSelectedPictureTotal = 0
        NewActiveForm.Refresh()
        NewActiveForm.RefreshActive()
        SaveFile()
    End Sub
    Private Sub tsmFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFile.Click
    End Sub
    ''' <summary>
    ''' Aligns left edges: each selected picture after the first takes the first one's X and keeps
    ''' its own Y. With fewer than two selected, the loop does not run.
    ''' </summary>
    Private Sub tsmLeftAlig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmLeftAlig.Click

        For intI = 1 To intSelectedPictureTotal - 1

            ' Arguments are new X, new Y and the picture's index in the shared arrays.
            RefreshPictureLocation(sigPictureDrawStartPositionX(intSelectedPictureCount(0)), sigPictureDrawStartPositiony(intSelectedPictureCount(intI)), intSelectedPictureCount(intI))
        Next

        NewActiveForm.Refresh()

    End Sub
    ''' <summary>
    ''' Aligns right edges on the first selected picture: x = x0 + w0 - wi. For example, x0 = 10 and
    ''' w0 = 50 give a right edge of 60, so a picture 20 wide moves to x = 40.
    ''' </summary>
    Private Sub tsmRightAlig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRightAlig.Click
        Dim sigFirstPositionX As Single
        For intI = 1 To intSelectedPictureTotal - 1
            sigFirstPositionX = sigPictureDrawStartPositionX(intSelectedPictureCount(0)) + sigDrawPictureSizeWidth(intSelectedPictureCount(0))
            RefreshPictureLocation(sigFirstPositionX - sigDrawPictureSizeWidth(intSelectedPictureCount(intI)), sigPictureDrawStartPositiony(intSelectedPictureCount(intI)), intSelectedPictureCount(intI))
        Next
        NewActiveForm.Refresh()
    End Sub
    ''' <summary>
    ''' Aligns top edges: each picture takes the first selected picture's Y and keeps its own X.
    ''' </summary>
    Private Sub tsmTopAlig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmTopAlig.Click

        For intI = 1 To intSelectedPictureTotal - 1

            RefreshPictureLocation(sigPictureDrawStartPositionX(intSelectedPictureCount(intI)), sigPictureDrawStartPositiony(intSelectedPictureCount(0)), intSelectedPictureCount(intI))
        Next

        NewActiveForm.Refresh()


    End Sub
    ''' <summary>
    ''' Aligns bottom edges: y = y0 + h0 - hi. For example, y0 = 5 and h0 = 30 give a bottom of 35,
    ''' so a picture 10 high moves to y = 25.
    ''' </summary>
    Private Sub tsmBottomAlig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBottomAlig.Click

        Dim sigFirstPositionY As Single

        For intI = 1 To intSelectedPictureTotal - 1
            sigFirstPositionY = sigPictureDrawStartPositiony(intSelectedPictureCount(0)) + sigDrawPictureSizeHeight(intSelectedPictureCount(0))
            RefreshPictureLocation(sigPictureDrawStartPositionX(intSelectedPictureCount(intI)), sigFirstPositionY - sigDrawPictureSizeHeight(intSelectedPictureCount(intI)), intSelectedPictureCount(intI))
        Next
        NewActiveForm.Refresh()


    End Sub
    ''' <summary>
    ''' Aligns horizontal centres: x = x0 + w0/2 - wi/2. For example, x0 = 10 and w0 = 40 give a
    ''' centre of 30, so a picture 20 wide moves to x = 20.
    ''' </summary>
    Private Sub tsmVerticalMiddle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmVerticalMiddle.Click
        Dim sigFirstPositionWidthCenter As Single
        For intI = 1 To intSelectedPictureTotal - 1
            sigFirstPositionWidthCenter = sigPictureDrawStartPositionX(intSelectedPictureCount(0)) + sigDrawPictureSizeWidth(intSelectedPictureCount(0)) / 2
            RefreshPictureLocation(sigFirstPositionWidthCenter - sigDrawPictureSizeWidth(intSelectedPictureCount(intI)) / 2, sigPictureDrawStartPositiony(intSelectedPictureCount(intI)), intSelectedPictureCount(intI))
        Next
        NewActiveForm.Refresh()

    End Sub
    ''' <summary>
    ''' Aligns vertical centres the same way, using Y and heights: y = y0 + h0/2 - hi/2.
    ''' </summary>
    Private Sub tsmHorizontalMiddle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHorizontalMiddle.Click
        Dim sigFirstPositionHeightCenter As Single
        For intI = 1 To intSelectedPictureTotal - 1
            sigFirstPositionHeightCenter = sigPictureDrawStartPositiony(intSelectedPictureCount(0)) + sigDrawPictureSizeHeight(intSelectedPictureCount(0)) / 2
            RefreshPictureLocation(sigPictureDrawStartPositionX(intSelectedPictureCount(intI)), sigFirstPositionHeightCenter - sigDrawPictureSizeHeight(intSelectedPictureCount(intI)) / 2, intSelectedPictureCount(intI))
        Next
        NewActiveForm.Refresh()
    End Sub
    ''' <summary>
    ''' Spreads the selected pictures so the horizontal gaps are equal, keeping the leftmost and
    ''' rightmost in place. For example, X = 0, 30, 100 with widths 20, 10, 20: the free space is
    ''' 100 - 0 - (20 + 10) = 70, the gap is 35, and the middle picture moves to 0 + 20 + 35 = 55.
    ''' </summary>
    Private Sub tsbHorizontalSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHorizontalSpace.Click
        ' Sorting a copy leaves intSelectedPictureCount unchanged, so its first entry stays the
        ' reference for the align commands.
        Dim intSortCount(intSelectedPictureTotal - 1) As Integer
        Dim sigTotalDistance As Single
        For intI = 0 To intSelectedPictureTotal - 1

            intSortCount(intI) = intSelectedPictureCount(intI)

        Next

        ' Bubble sort by ascending start X; the strict comparison keeps pictures with equal X in
        ' selection order.
        For intI = 0 To intSelectedPictureTotal - 1
            For intJ = 0 To intSelectedPictureTotal - 2 - intI
                If sigPictureDrawStartPositionX(intSortCount(intJ)) > sigPictureDrawStartPositionX(intSortCount(intJ + 1)) Then
                    Dim intTemp As Integer = intSortCount(intJ)
                    intSortCount(intJ) = intSortCount(intJ + 1)
                    intSortCount(intJ + 1) = intTemp
                End If
            Next
        Next

        ' The span runs from the leftmost start to the rightmost start, so the last picture's
        ' width is not subtracted below.
        sigTotalDistance = sigPictureDrawStartPositionX(intSortCount(intSelectedPictureTotal - 1)) - sigPictureDrawStartPositionX(intSortCount(0))

        For intI = 0 To intSelectedPictureTotal - 2
            sigTotalDistance -= sigDrawPictureSizeWidth(intSortCount(intI))
        Next
        ' With two pictures selected, the inner loop below does not run and neither picture moves.
        Dim sigSpaceOfOnceDrawPictureAndDrawNextPicture As Single = sigTotalDistance / (intSelectedPictureTotal - 1)
        ' Each inner picture is placed after the right edge of the previous sorted picture, read
        ' from the shared arrays at that moment.
        For intI = 1 To intSelectedPictureTotal - 2
            RefreshPictureLocation(sigPictureDrawStartPositionX(intSortCount(intI - 1)) + sigDrawPictureSizeWidth(intSortCount(intI - 1)) + sigSpaceOfOnceDrawPictureAndDrawNextPicture, sigPictureDrawStartPositiony(intSortCount(intI)), intSortCount(intI))
        Next

        NewActiveForm.Refresh()

    End Sub
    ''' <summary>
    ''' Vertical counterpart of tsbHorizontalSpace_Click: it sorts by Y, subtracts heights, and
    ''' keeps the top and bottom pictures in place.
    ''' </summary>
    Private Sub tsmVerticalSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmVerticalSpace.Click

        Dim intSortCount(intSelectedPictureTotal - 1) As Integer
        Dim sigTotalDistance As Single

        For intI = 0 To intSelectedPictureTotal - 1
            intSortCount(intI) = intSelectedPictureCount(intI)
        Next

        For intI = 0 To intSelectedPictureTotal - 1
            For intJ = 0 To intSelectedPictureTotal - 2 - intI
                If sigPictureDrawStartPositiony(intSortCount(intJ)) > sigPictureDrawStartPositiony(intSortCount(intJ + 1)) Then
                    Dim intTemp As Integer = intSortCount(intJ)
                    intSortCount(intJ) = intSortCount(intJ + 1)
                    intSortCount(intJ + 1) = intTemp
                End If
            Next
        Next

        ' The span runs from the top start to the bottom start; the heights of all but the last
        ' picture are then taken off.
        sigTotalDistance = sigPictureDrawStartPositiony(intSortCount(intSelectedPictureTotal - 1)) - sigPictureDrawStartPositiony(intSortCount(0))
        For intI = 0 To intSelectedPictureTotal - 2
            sigTotalDistance -= sigDrawPictureSizeHeight(intSortCount(intI))
        Next
        Dim sigSpaceOfOnceDrawPictureAndDrawNextPicture As Single = sigTotalDistance / (intSelectedPictureTotal - 1)
        For intI = 1 To intSelectedPictureTotal - 2

            RefreshPictureLocation(sigPictureDrawStartPositionX(intSortCount(intI)), sigPictureDrawStartPositiony(intSortCount(intI - 1)) + sigDrawPictureSizeHeight(intSortCount(intI - 1)) + sigSpaceOfOnceDrawPictureAndDrawNextPicture, intSortCount(intI))

        Next
        NewActiveForm.Refresh()

    End Sub
    ''' <summary>
    ''' Repaints only when the array dialog returns OK.
    ''' </summary>
    Private Sub tsbArray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbArray.Click
        If ArrayPropertyForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            NewActiveForm.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Applies new work-area options: it rebuilds the active form and status labels on OK, resends
    ''' the DPI when connected, rescales text fonts to the new accuracy, then redraws sizes, ruler
    ''' and bitmap in that order.
    ''' </summary>
    Private Sub tsmReviseFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmReviseFile.Click
        Try
            If ActiveFormOption.ShowDialog = Windows.Forms.DialogResult.OK Then
                CreatActiveForm()
                Me.RefreshButton()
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

                ' Shown as height*width in millimetres, e.g. "200*300mm".
                tsslActiveSize.Text = intActiveFormH.ToString & "*" & intActiveFormW.ToString & "mm"
            End If

            ' Runs even if the dialog was cancelled; the SendDPI result is ignored here, unlike
            ' when connecting.
            If bolConnectSeriesSucess = True Then

                Select Case intAccurance
                    Case Data.DPIHIGH
                        Call SendDPI(DPIHIGH)
                    Case Data.DPILOW
                        Call SendDPI(DPILOW)
                    Case Data.DPIMIDDLE
                        Call SendDPI(DPIMIDDLE)

                End Select
            End If

            For intI = 0 To intPictureCount - 1
                If intContainType(intI) = ContainType.Text Then

                    ' Text items are scaled by intAccurance / intLastAcc; for example, a 12-point
                    ' font becomes 24 points when intAccurance is twice intLastAcc. Items of other
                    ' types are left alone.
                    fontTextFont(intI) = New Font(fontTextFont(intI).Name, fontTextFont(intI).Size * intAccurance / intLastAcc, fontTextFont(intI).Style)
                End If
            Next intI

            ' Sizes and locations are updated before the ruler and the active bitmap are redrawn
            ' and the form is repainted.
            NewActiveForm.RefreshActiveSizeLocation()
            NewActiveForm.DrawRuler()
            NewActiveForm.RefreshActive()
            NewActiveForm.Refresh()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub tsslDPI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub tsmBeginDraw_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
