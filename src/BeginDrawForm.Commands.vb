Imports System.Threading
Partial Public Class BeginDrawForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the E22 command on a separate thread and reads the result from the shared status field,
    ''' because a Thread started with Start cannot hand back its function's Boolean return value.
    ''' </summary>
    Public Function SendFinishDraw() As Boolean
        Dim td As New Thread(AddressOf Me.SendFinishDrawInThread)
        td.Start("E22")
        ' Join blocks this window's thread until the command thread ends, so the status read below
        ' reflects this send.
        td.Join()

        While td.IsAlive            '等待线程完成
        End While

        ' Data.intSeriesStatue is shared state; any nonzero value counts as failure.
        If Data.intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(Data.strSendWrong)
            ' Reset after the error so the next command starts from success.
            Data.intSeriesStatue = 0
            Return False
        End If
    End Function


    ''' <summary>
    ''' Uses the same pattern as SendFinishDraw but sends E24. On failure it shows the send-error
    ''' message and clears the status, so later sends are not blocked.
    ''' </summary>
    Public Function SendFinishSendData() As Boolean

        Dim td As New Thread(AddressOf Me.SendFinishSendDataInThread)
        td.Start("E24")
        td.Join()

        While td.IsAlive            '等待线程完成
        End While

        If Data.intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(Data.strSendWrong)
            Data.intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sends E32,14. The progress text itself is stored in ReadData.strEngravingSchedule by
    ''' GetEngravingScheduleInThread; the Boolean here only says whether a reply passed its CRC
    ''' check.
    ''' </summary>
    Public Function GetEngravingSchedule() As Boolean
        Dim td As New Thread(AddressOf Me.GetEngravingScheduleInThread)
        td.Start("E32,14")

        td.Join()

        While td.IsAlive            '等待线程完成
        End While

        If Data.intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(Data.strSendWrong)
            Data.intSeriesStatue = 0
            Return False
        End If
    End Function

    ' 命令帧（同 MainForm.SendData）：等空闲，发帧，等 ok；fault 或超时重发，重发三次放弃（状态留 1）
    Private Function SendData(ByVal data As String) As Boolean
        ' The 1 is the timer interval in seconds handed to SendFrame, so command frames get a
        ' short wait before the timer fires.
        Return SendFrame(data, 1)
    End Function
    ''' <summary>
    ''' Each thread entry point receives its command string as the Start argument and forwards it
    ''' unchanged.
    ''' </summary>
    Private Function SendDrawPositionAndSizeInThread(ByVal data As String) As Boolean
        Return SendData(data)
    End Function
    Private Function SendFinishDrawInThread(ByVal data As String) As Boolean
        Return SendData(data)
    End Function
    Private Function SendFinishSendDataInThread(ByVal data As String) As Boolean
        Return SendData(data)
    End Function
    ' E32,14：回帧（大于 10 字节，CRC 对）的内容即雕刻进度；2 秒无回帧则失败
    Private Function GetEngravingScheduleInThread(ByVal data As String) As Boolean
        ' Spins until no other send holds the line (status 0), then claims it by setting status 1.
        Do While intSeriesStatue <> 0
        Loop
        intSeriesStatue = 1
        Try
            Dim bytFrame() As Byte = FunctionCollection.SendSeriesData(data)
            SerialPort1.Write(bytFrame, 0, bytFrame.Length)
            ' Waits until more than 10 bytes are buffered or 2 seconds pass. After a timeout,
            ' whatever did arrive is still read and checked.
            Dim dteEnd As Date = Now.AddSeconds(2)
            Do While SerialPort1.BytesToRead <= 10 And Now < dteEnd
            Loop
            ' The 100 ms pause lets the rest of the frame arrive before the buffer is sized from
            ' BytesToRead.
            Thread.Sleep(100)
            Dim b(SerialPort1.BytesToRead - 1) As Byte
            SerialPort1.Read(b, 0, b.Length)
            ' The check reads the frame as 2 leading bytes, a payload, 2 CRC bytes and 2 trailing
            ' bytes. For example, a 16-byte reply gives a 10-byte payload starting at index 2, and
            ' its CRC is compared with b(12) and b(13), low byte first on a little-endian machine.
            Dim crc() As Byte = BitConverter.GetBytes(Get_CRC16(b.Skip(2).ToArray(), b.Length - 6))
            ' A CRC mismatch leaves status at 1, so the method returns False. An exception, such
            ' as one from a reply too short for these indexes, is swallowed with the same result.
            If crc(0) = b(b.Length - 4) And crc(1) = b(b.Length - 3) Then
                ReadData.strEngravingSchedule = System.Text.Encoding.ASCII.GetString(b, 2, b.Length - 6)
                intSeriesStatue = 0
            End If
        Catch ex As Exception
        End Try
        Return intSeriesStatue = 0
    End Function
    ' G 代码行用文本帧；应答等待很长（同 SendDataByte），运动行不会因超时重发而走两遍
    Private Function SendGRBLDataByte(ByVal data As String) As Boolean
        ' With a 480-second interval the timer almost never triggers a resend while a slow motion
        ' line is still running.
        Return SendFrame(data, 480)
    End Function
    Private Function SendFrame(ByVal data As String, ByVal intSeconds As Integer) As Boolean
        Dim bytFrame() As Byte = FunctionCollection.SendSeriesData(data)
        ' Waits for status 0 before writing, so frames from different threads do not interleave on
        ' the port.
        Do While intSeriesStatue <> 0
        Loop
        Try
            SerialPort1.Write(bytFrame, 0, bytFrame.Length)
        Catch ex As Exception
        End Try
        intSeriesStatue = 1
        ' Due time and period are both intSeconds. Status 2 is never set inside this method, yet
        ' the loop below treats it like a fault and resends.
        Dim hTimer As New System.Threading.Timer(AddressOf TimerMethod, Nothing, intSeconds * 1000, intSeconds * 1000)
        Do While intSeriesStatue <> 0
            Try
                ' Only replies longer than 7 bytes are examined; shorter bursts stay buffered
                ' until more bytes arrive.
                If SerialPort1.BytesToRead > 7 Then
                    ' New Byte(n) has n+1 elements, so the array keeps one spare trailing zero
                    ' byte after the read.
                    bytIncoming = New Byte(SerialPort1.BytesToRead) {}
                    SerialPort1.Read(bytIncoming, 0, SerialPort1.BytesToRead)
                    Dim strReceive As String = System.Text.Encoding.ASCII.GetString(bytIncoming)
                    ' Discarding after each read means the next pass sees only replies that arrive
                    ' later.
                    SerialPort1.DiscardInBuffer()
                    ' If a reply contains both ok and fault, ok wins.
                    If InStr(strReceive, "ok") <> 0 Then
                        intSeriesStatue = 0
                    ElseIf InStr(strReceive, "fault") <> 0 Then
                        intSeriesStatue = 6
                    End If
                End If
            Catch ex As Exception
            End Try
            If intSeriesStatue = 6 Or intSeriesStatue = 2 Then
                intSeriesStatue = 1
                Try
                    SerialPort1.Write(bytFrame, 0, bytFrame.Length)
                Catch ex As Exception
                End Try
                ' intSendDataTime is a field, so the resend count persists across calls until it
                ' is reset here on giving up or on success.
                intSendDataTime += 1
            End If
            ' For example, the third resend brings the counter to 3. The loop then exits with
            ' status 1 and the counter cleared. Status stays 1 until a caller such as SendCommand
            ' resets it.
            If intSendDataTime >= 3 Then
                intSendDataTime = 0
                intSeriesStatue = 1
                Exit Do
            End If
        Loop
        hTimer.Dispose()
        If intSeriesStatue = 0 Then intSendDataTime = 0
        Return intSeriesStatue = 0
    End Function
    ' 单条命令（同 MachionControlForm 各发送函数）：失败则提示，并把状态复位
    Private Function SendCommand(ByVal data As String) As Boolean
        ' On failure the status is reset to 0; otherwise the 1 left by SendFrame would make every
        ' later sender spin forever.
        If SendData(data) Then Return True
        SendMassageBox(strSendWrong)
        intSeriesStatue = 0
        Return False
    End Function
    Public Function SendSpeed() As Boolean
        ' Val reads the leading number from the text and gives 0 for non-numeric input. For
        ' example, 1200mm sends F1200.
        Return SendCommand("F" & Val(tstboxSpeed.Text))
    End Function
    Public Function SendPower() As Boolean
        Return SendCommand("S" & Val(tstboxPower.Text))
    End Function
    Public Function SendRollingRotation(ByVal x As String) As Boolean
        Return SendCommand("E06," & x)
    End Function
    ' 同 MainForm.SendDPI：20 为 E04,1，16 为 E04,0，10 为 E04,2
    Public Function SendDPI(ByVal x As Integer) As Boolean
        ' A value matching none of the three constants sends nothing and returns the Boolean
        ' default, False.
        Select Case x
            Case DPIHIGH : Return SendCommand("E04,1")
            Case DPIMIDDLE : Return SendCommand("E04,0")
            Case DPILOW : Return SendCommand("E04,2")
        End Select
    End Function
    ' 停止：机器的停止命令 E03（同 MachionControlForm）
    Public Function StopDraw() As Boolean
        Return SendCommand("E03")
    End Function
    ' 暂停只改工具栏；作业靠挂起发送线程停住，不发命令
    Public Function PaulseDraw() As Boolean
        RefreshButton()
        Return True
    End Function
    ' 预览拉伸显示当前作业图，盖掉作业线程画的进度
    Public Sub RefreshPreview()
        pboxPreview.SizeMode = PictureBoxSizeMode.StretchImage
        ' Gray mode shows the gray picture; Black and Grbl modes both show the black picture.
        pboxPreview.Image = If(intDrawMode = enumDrawMode.Gray, bitmapWholeGrayActivePicture, bitmapWholeBlackActivePicture)
        pboxPreview.Invalidate()
    End Sub
    ' 位图作业的进度：已发的区域，加本区域已发到第 intRow 行
    Private Sub ShowSchedule(ByVal intI As Integer, ByVal intRow As Integer)
        ' Worked example: intLength 4, region 1, rows 100 to 199 after scaling, and intRow 149.
        ' The current region is half sent, so the progress is (1 + 50/100) / 4 × 100 = 37.5, which
        ' rounds to 38 when assigned to the progress bar.
        Dim intTop As Integer = CInt(Data.intStartPointY(intI) * Data.intAccurance)
        tsbpEngravingSchedule.Value = (intI + (intRow + 1 - intTop) / (CInt(Data.intEndPointY(intI) * Data.intAccurance) - intTop + 1)) / Data.intLength * 100
        tsslEngravingSchedule.Text = tsbpEngravingSchedule.Value & "%"
    End Sub
    ' 按 intDrawPictureStatue 设工具栏：1 空闲，0 雕刻，2 暂停，4 脱机发送；作业线程调用时转到界面线程，
    ' 那里的 MainForm 才是看得见的主窗口
    Public Sub RefreshButton()
        ' BeginInvoke queues the call on the window's thread and returns at once, so a job thread
        ' is never blocked by the redraw.
        If InvokeRequired Then BeginInvoke(New MethodInvoker(AddressOf RefreshButton)) : Return
        Dim bolIdle As Boolean = (intDrawPictureStatue = DrawPictureStatue.StopDraw)
        MainForm.RefreshButton()
        tsbStartDraw.Image = New Bitmap(If(bolIdle, My.Resources.StartDraw, My.Resources.StopDraw))
        tsbPaulse.Enabled = (intDrawPictureStatue = DrawPictureStatue.StartDraw Or intDrawPictureStatue = DrawPictureStatue.Paulse)
        tsbPaulse.Image = New Bitmap(If(intDrawPictureStatue = DrawPictureStatue.Paulse, My.Resources.goon, My.Resources.paulse))
        ' G-code jobs have no threshold preview to rebuild, so Refresh stays off for them.
        tsbRefresh.Enabled = bolIdle And intDrawMode <> enumDrawMode.Grbl
        tbarBlack.Enabled = bolIdle
        ' The send button stays enabled in send mode so that a second click can leave that mode.
        tsbSendOffLineData.Enabled = bolIdle Or intDrawPictureStatue = DrawPictureStatue.SendOffLineData
    End Sub
End Class
