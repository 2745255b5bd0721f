Imports System.IO.Ports
Imports System.Math
Partial Public Class BeginDrawForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every scroll tick stores the new threshold and reruns the full preview refresh, so refresh
    ''' cost is paid on each tick.
    ''' </summary>
    Private Sub tbarBlack_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarBlack.Scroll
        intThreshold = tbarBlack.Value
        labBlack.Text = intThreshold
        tsbRefresh_Click(sender, e) '调用刷新处理函数
    End Sub

    ''' <summary>
    ''' Clicks toggle modes: from OpenPicture it enters SendData; from SendData, after confirmation,
    ''' it starts sending and returns to OpenPicture. Paused or drawing states ignore the click.
    ''' </summary>
    Private Sub tsbSendOffLineData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSendOffLineData.Click
        ' Only an OK result from the confirmation dialog changes anything; closing the dialog any
        ' other way leaves the form idle.
        Select Case intDrawPictureStatue
            Case DrawPictureStatue.StopDraw
                ' Any language other than English gets the Chinese prompt.
                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Text = "Note"
                    MassageBoxForm.btnOK.Text = "OK"
                    MassageBoxForm.Label1.Text = strSendOffLineDataEnglish
                    If MassageBoxForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The machine control form is closed before streaming begins.
                        MachionControlForm.Close()
                        ' State is reset before the thread starts, so the next click re-enters
                        ' send mode instead of sending again.
                        intDrawPictureStatue = DrawPictureStatue.SendOffLineData
                        RefreshButton()
                        ' A mode outside these three starts no thread, yet the form has already
                        ' left send mode.
                        Select Case intDrawMode
                            Case enumDrawMode.Grbl
                                ' A new Thread is needed for each send because a started thread
                                ' cannot be restarted.
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgSendOffLineData As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgSendOffLineData
                                ' The draw mode reaches SendOffLinePictureData as the thread's
                                ' start argument.
                                SendPictureData.Start(enumDrawMode.Grbl)
                            Case enumDrawMode.Gray
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgSendOffLineData As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgSendOffLineData
                                SendPictureData.Start(enumDrawMode.Gray)
                            Case enumDrawMode.Black
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgSendOffLineData As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgSendOffLineData
                                SendPictureData.Start(enumDrawMode.Black)
                        End Select
                    End If
                Else
                    ' This branch mirrors the English branch step for step; only the dialog title,
                    ' button and text differ.
                    MassageBoxForm.Text = "提示"
                    MassageBoxForm.btnOK.Text = "确定"
                    MassageBoxForm.Label1.Text = strSendOffLineData
                    If MassageBoxForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        MachionControlForm.Close()
                        intDrawPictureStatue = DrawPictureStatue.SendOffLineData
                        RefreshButton()
                        Select Case intDrawMode
                            Case enumDrawMode.Grbl
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgSendOffLineData As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgSendOffLineData
                                SendPictureData.Start(enumDrawMode.Grbl)
                            Case enumDrawMode.Gray
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgSendOffLineData As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgSendOffLineData
                                SendPictureData.Start(enumDrawMode.Gray)
                            Case enumDrawMode.Black
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgSendOffLineData As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgSendOffLineData
                                SendPictureData.Start(enumDrawMode.Black)
                        End Select
                    End If
                End If
            Case DrawPictureStatue.SendOffLineData
                ' Only the state, the buttons and the icon change here; nothing in this handler
                ' touches the thread started by the earlier click.
                intDrawPictureStatue = DrawPictureStatue.StopDraw
                RefreshButton()
                ' The download icon marks send mode; starting a send swaps it for the stop icon.
                Dim imgSendOffLineData As New Bitmap(My.Resources.download)
                tsbSendOffLineData.Image = imgSendOffLineData
            ' Paused and drawing states fall through with no action.
            Case DrawPictureStatue.Paulse
            Case DrawPictureStatue.StartDraw
        End Select
    End Sub

    ''' <summary>
    ''' Checking the box does nothing by itself; no value is sent from this handler.
    ''' </summary>
    Private Sub cboxRollingRotation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxRollingRotation.CheckedChanged
    End Sub

    Private Sub pboxRotationHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pboxRotationHelp.Click
        SendMassageBox(strRotationHelp)
    End Sub

    Private Sub pboxApartHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pboxApartHelp.Click
        SendMassageBox(strApartHelp)
    End Sub

    ' 打开时空闲；阈值条取 intThreshold（不低于条的最小值）；黑白/灰度重建预览，G 代码显示其图
    Private Sub BeginDrawForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        intDrawPictureStatue = DrawPictureStatue.StopDraw
        ' Max prevents setting a value below the bar's minimum, which would throw. For example, a
        ' stored threshold of 0 with Minimum 10 sets the bar to 10, and the next line then
        ' rewrites intThreshold to 10.
        tbarBlack.Value = Max(intThreshold, tbarBlack.Minimum)
        intThreshold = tbarBlack.Value
        labBlack.Text = intThreshold
        If intDrawMode = enumDrawMode.Grbl Then
            RefreshPreview()
            ' The G-code preview is placed below twice the toolbar height and sized to the black
            ' bitmap at full scale.
            pboxPreview.Location = New Point(10, ToolStrip1.Height * 2 + 10)
            pboxPreview.Size = bitmapWholeBlackActivePicture.Size
            tbarBlack.Visible = False : labBlack.Visible = False : Label1.Visible = False
        Else
            ' For bitmap modes, the refresh handler rebuilds the preview using the current
            ' threshold. Neither argument is used here, so Nothing is passed.
            tsbRefresh_Click(Nothing, Nothing)
        End If
        RefreshButton()
    End Sub

    ' 雕刻或脱机发送时走表
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If intDrawPictureStatue = DrawPictureStatue.StartDraw Or intDrawPictureStatue = DrawPictureStatue.SendOffLineData Then
            ' intTimer counts ticks and is shown as seconds; for example, 3725 displays as
            ' 01:02:05.
            intTimer += 1
            tsslTimer.Text = TimeSpan.FromSeconds(intTimer).ToString()
        End If
    End Sub

    ' 作业线程用 CreateGraphics 画的已发点，重绘时补画
    Private Sub pboxPreview_Paint(ByVal sender As System.Object, ByVal e As PaintEventArgs) Handles pboxPreview.Paint
        ' The overlay is painted only while a bitmap job thread is alive. G-code jobs and idle
        ' states keep the plain preview.
        If SendPictureData Is Nothing OrElse Not SendPictureData.IsAlive OrElse intDrawMode = enumDrawMode.Grbl Then Exit Sub
        Try
            ' Drawing errors are ignored so that a failed overlay does not break the picture box's
            ' paint.
            e.Graphics.DrawImage(If(intDrawMode = enumDrawMode.Black, bitmapWholeBlackPicture, bitmapWholeGrayPicture), 0, 0, pboxPreview.Width, pboxPreview.Height)
        Catch ex As Exception
        End Try
    End Sub

    ' 空闲时开始雕刻；雕刻或暂停时停止：作业线程在下一点或下一行自行结束，然后发停止命令
    Private Sub tsbStartDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStartDraw.Click
        Select Case intDrawPictureStatue
            Case DrawPictureStatue.StopDraw
                If Not bolConnectSeriesSucess Then SendMassageBox(strUnconnect) : Exit Sub
                MachionControlForm.Close()
                ' The state is set before the thread starts, so the job thread sees StartDraw from
                ' its first check. The elapsed-time counter and progress bar are cleared for the
                ' new job.
                intDrawPictureStatue = DrawPictureStatue.StartDraw
                intTimer = 0
                tsbpEngravingSchedule.Value = 0
                tsslEngravingSchedule.Text = "0%"
                RefreshButton()
                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                ' The current draw mode becomes the thread's start argument.
                SendPictureData.Start(intDrawMode)
            Case DrawPictureStatue.StartDraw, DrawPictureStatue.Paulse
                ' The order matters. The state changes first so the job thread sees the stop. A
                ' suspended thread is resumed, because it could never reach that check and Join
                ' would hang the window. Join then waits for the thread before E03 is sent.
                intDrawPictureStatue = DrawPictureStatue.StopDraw
                ResumeDraw()
                SendPictureData.Join()
                StopDraw()
        End Select
    End Sub

    ' 暂停与继续：G 代码作业在行间自己挂起，位图作业在这里挂起
    Private Sub tsbPaulse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPaulse.Click
        Select Case intDrawPictureStatue
            Case DrawPictureStatue.StartDraw
                intDrawPictureStatue = DrawPictureStatue.Paulse
                ' PaulseDraw only refreshes the toolbar; no command goes to the machine.
                PaulseDraw()
                If intDrawMode <> enumDrawMode.Grbl Then SendPictureData.Suspend()
            Case DrawPictureStatue.Paulse
                ' The state is set back to StartDraw before resuming, so the thread sees drawing
                ' as soon as it continues.
                intDrawPictureStatue = DrawPictureStatue.StartDraw
                RefreshButton()
                ResumeDraw()
        End Select
    End Sub

    Private Sub ResumeDraw()
        ' Resume is called only when the thread is suspended or a suspend is pending, because
        ' Resume on a thread in any other state throws ThreadStateException.
        If (SendPictureData.ThreadState And (Threading.ThreadState.Suspended Or Threading.ThreadState.SuspendRequested)) <> 0 Then SendPictureData.Resume()
    End Sub

    ' 作业中在下一行间发送，空闲时（已连接）立即发送
    Private Sub tsbSendSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSendSpeed.Click
        If SendPictureData IsNot Nothing AndAlso SendPictureData.IsAlive Then
            ' Setting the flag instead of writing to the port leaves the job thread as the only
            ' sender while a job is running.
            bolSendSpeed = True
        ElseIf bolConnectSeriesSucess Then
            SendSpeed()
        End If
    End Sub

    Private Sub tsbSendPower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSendPower.Click
        If SendPictureData IsNot Nothing AndAlso SendPictureData.IsAlive Then
            ' Power follows the same rule as speed: the flag is set during a job, and the command
            ' is sent directly only when idle and connected.
            bolSendPower = True
        ElseIf bolConnectSeriesSucess Then
            SendPower()
        End If
    End Sub
End Class
