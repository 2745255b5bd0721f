' Talks to a device over a serial port using frames made of CR LF, the payload, two checksum bytes
' from Get_CRC16 over the payload, then CR LF. ConnectSeries tries each port at 115200 8N1 and
' keeps the first one whose device answers the challenge built by SendShakeHandsSecret. SendData
' then sends text commands and waits for an "ok" or "fault" reply, resending up to three times.
' The shared field intSeriesStatue carries the exchange state between these loops, TimerMethod on
' its timer thread, and DataReceive: 0 idle or succeeded, 1 waiting for a command reply or failed,
' 2 reply timer elapsed, 5 waiting for the handshake, 6 device reported fault, 7 handshake timed
' out, 8 awaiting a status reply. SendData spins until the state is 0, so a failed exchange must
' set it back to 0 before the next command can go out.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a 15-byte challenge, sends it framed and waits for the device's matching answer.
    ''' Bytes 2 to 11 are random, byte 14 holds the variant number ss, and the four bytes of that
    ''' variant's weighted sum over bytes 2 to 11 go to positions 0, 13, 12 and 1, lowest first.
    ''' Returns True only when a reply matches; otherwise it gives up once TimerMethod turns status
    ''' 5 into 7, with the first tick after 2 seconds.
    ''' </summary>
    Function SendShakeHandsSecret() As Boolean
        Dim b(14) As Byte
        Dim a(3) As Byte
        Dim Rec1 As Integer
        Dim sum As Integer
        Dim j As Integer
        Dim rndSeed As New Random
        ' Random.Next excludes its upper bound, so ss is 1 to 5 and each random byte is 1 to 255,
        ' never 0.
        Dim ss As Integer = rndSeed.Next(1, 6)
        Dim i As Integer
        For i = 0 To 9
            b(i + 2) = rndSeed.Next(1, 256)
        Next
        Select Case ss
            Case 1
                ' Example: with bytes 2 to 11 all equal to 1, the coefficients add to 150, so sum
                ' is 2151 = 8 * 256 + 103, giving b(0) = 103, b(13) = 8, b(12) = 0 and b(1) = 0 on
                ' a little-endian host.
                sum = 3 * b(2) + 4 * b(3) + 11 * b(4) + 14 * b(5) + 6 * b(6) + 8 * b(7) + 31 * b(8) + 22 * b(9) + 17 * b(10) + 34 * b(11) + 2001
                ' BitConverter returns the bytes in host order, low byte first on little-endian
                ' machines; every case scatters them the same way, and the reply is checked at the
                ' same positions.
                a = BitConverter.GetBytes(sum)
                b(1) = a(3)
                b(12) = a(2)
                b(13) = a(1)
                b(0) = a(0)
                b(14) = ss
            Case 2
                ' Each product has an Integer literal on its left, so the squared and cubed terms
                ' are computed as Integer, not Byte; the largest, 14 * 255^3 = 232,139,250, still
                ' fits.
                sum = 3 * b(2) + 4 * b(3) * b(3) + 11 * b(4) + 14 * b(5) * b(5) * b(5) + 6 * b(6) + 8 * b(7) * b(7) + 31 * b(8) + 22 * b(9) + 17 * b(10) + 34 * b(11) + 2002
                a = BitConverter.GetBytes(sum)
                b(1) = a(3)
                b(12) = a(2)
                b(13) = a(1)
                b(0) = a(0)
                b(14) = ss
            Case 3
                sum = 2 * b(2) + 3 * b(3) + 5 * b(4) + 4 * b(5) + 9 * b(6) + 24 * b(7) + 12 * b(8) + 11 * b(9) + 9 * b(10) + 10 * b(11) + 2003
                a = BitConverter.GetBytes(sum)
                b(1) = a(3)
                b(12) = a(2)
                b(13) = a(1)
                b(0) = a(0)
                b(14) = ss
            Case 4
                sum = 2 * b(2) + 3 * b(3) + 5 * b(4) * b(4) * b(4) + 4 * b(5) + 9 * b(6) * b(6) + 24 * b(7) + 12 * b(8) * b(8) + 11 * b(9) + 9 * b(10) + 10 * b(11) + 2004
                a = BitConverter.GetBytes(sum)
                b(1) = a(3)
                b(12) = a(2)
                b(13) = a(1)
                b(0) = a(0)
                b(14) = ss
            Case 5
                sum = 2 * b(2) + 3 * b(3) + 4 * b(4) + 12 * b(5) + 13 * b(6) + 14 * b(7) + 15 * b(8) + 16 * b(9) + 20 * b(10) + b(11) + 2005
                a = BitConverter.GetBytes(sum)
                b(1) = a(3)
                b(12) = a(2)
                b(13) = a(1)
                b(0) = a(0)
                b(14) = ss
        End Select
        ' Goes out as a 21-byte frame: CR LF, the 15 bytes, two checksum bytes, CR LF.
        SendSeriesDataByte(b)
        ' Status 5 marks a pending handshake; the timer below ticks every 2 seconds, and
        ' TimerMethod turns 5 into 7, which the loop treats as a timeout.
        intSeriesStatue = 5
        Dim TimerCallBackMethod As New TimerCallback(AddressOf TimerMethod)
        Dim Timer1 As New Timer(TimerCallBackMethod, Nothing, TimeSpan.FromSeconds(2), TimeSpan.FromSeconds(2))
        '开始执行定时器
        Do While (intSeriesStatue <> 0)
            Try
                ' Waits until more than 10 bytes are buffered, then sleeps 100 ms so the rest of
                ' the reply can arrive before the buffer is read.
                If SerialPort1.BytesToRead > 10 Then
                    Thread.Sleep(100)
                    ' New Byte(n) has upper bound n, so the array is one byte longer than the data
                    ' read, and the trailer offsets below allow for that spare byte. For a 21-byte
                    ' reply Length is 22, with the payload at 2 to 16, the checksum at 17 and 18,
                    ' and CR LF at 19 and 20.
                    bytIncoming = New Byte(SerialPort1.BytesToRead) {}
                    ' Sized to hold just the payload between the leading CR LF and the checksum:
                    ' count minus 6 bytes, 15 for a 21-byte reply.
                    Dim DataStrig(SerialPort1.BytesToRead - 7) As Byte
                    SerialPort1.Read(bytIncoming, 0, SerialPort1.BytesToRead)
                    ' Bytes still in the driver buffer are dropped, so only what this single read
                    ' returned is checked.
                    SerialPort1.DiscardInBuffer()
                    For j = 0 To bytIncoming.Length - 8
                        DataStrig(j) = bytIncoming(j + 2)
                    Next
                    Dim crcs As UShort = Get_CRC16(DataStrig, DataStrig.Length)
                    Dim crcb() As Byte = BitConverter.GetBytes(crcs)
                    ' Accepts the frame only when both CR LF pairs are in place and the payload
                    ' checksum matches, low byte then high byte, the order SendSeriesDataByte
                    ' writes them.
                    If bytIncoming(0) = 13 And bytIncoming(1) = 10 And bytIncoming(bytIncoming.Length - 3) = 13 And bytIncoming(bytIncoming.Length - 2) = 10 And bytIncoming(bytIncoming.Length - 5) = crcb(0) And bytIncoming(bytIncoming.Length - 4) = crcb(1) Then
                        ' Uses the locally chosen variant; the device's copy in its byte 14 is not
                        ' read.
                        Select Case ss
                            Case 1
                                ' Rec1 applies the same variant formula to the reply's payload
                                ' bytes 2 to 11 (array indices 4 to 13). The expected answer
                                ' combines it with the challenge sum using the multipliers of that
                                ' variant.
                                Rec1 = 3 * bytIncoming(4) + 4 * bytIncoming(5) + 11 * bytIncoming(6) + 14 * bytIncoming(7) + 6 * bytIncoming(8) + 8 * bytIncoming(9) + 31 * bytIncoming(10) + 22 * bytIncoming(11) + 17 * bytIncoming(12) + 34 * bytIncoming(13) + 2001
                                a = BitConverter.GetBytes(sum * 9 + 17 * Rec1)
                            Case 2
                                Rec1 = 3 * bytIncoming(4) + 4 * bytIncoming(5) * bytIncoming(5) + 11 * bytIncoming(6) + 14 * bytIncoming(7) * bytIncoming(7) * bytIncoming(7) + 6 * bytIncoming(8) + 8 * bytIncoming(9) * bytIncoming(9) + 31 * bytIncoming(10) + 22 * bytIncoming(11) + 17 * bytIncoming(12) + 34 * bytIncoming(13) + 2002
                                a = BitConverter.GetBytes(sum * 2 + 3 * Rec1)
                            Case 3
                                Rec1 = 2 * bytIncoming(4) + 3 * bytIncoming(5) + 5 * bytIncoming(6) + 4 * bytIncoming(7) + 9 * bytIncoming(8) + 24 * bytIncoming(9) + 12 * bytIncoming(10) + 11 * bytIncoming(11) + 9 * bytIncoming(12) + 10 * bytIncoming(13) + 2003
                                a = BitConverter.GetBytes(sum * 14 + 5 * Rec1)
                            Case 4
                                Rec1 = 2 * bytIncoming(4) + 3 * bytIncoming(5) + 5 * bytIncoming(6) * bytIncoming(6) * bytIncoming(6) + 4 * bytIncoming(7) + 9 * bytIncoming(8) * bytIncoming(8) + 24 * bytIncoming(9) + 12 * bytIncoming(10) * bytIncoming(10) + 11 * bytIncoming(11) + 9 * bytIncoming(12) + 10 * bytIncoming(13) + 2004
                                a = BitConverter.GetBytes(sum * 3 + 2 * Rec1)
                            Case 5
                                Rec1 = 2 * bytIncoming(4) + 3 * bytIncoming(5) + 4 * bytIncoming(6) + 12 * bytIncoming(7) + 13 * bytIncoming(8) + 14 * bytIncoming(9) + 15 * bytIncoming(10) + 16 * bytIncoming(11) + 20 * bytIncoming(12) + bytIncoming(13) + 2005
                                a = BitConverter.GetBytes(sum * 18 + 15 * Rec1)
                        End Select
                        ' The answer's bytes must sit where the challenge put its sum: lowest at
                        ' payload 0, then payload 13, payload 12, and highest at payload 1 (array
                        ' indices 2, 15, 14, 3).
                        If a(3) = bytIncoming(3) And a(2) = bytIncoming(14) And a(1) = bytIncoming(15) And a(0) = bytIncoming(2) Then
                            intSeriesStatue = 0
                            Exit Do
                        Else
                            ' A bad frame or a wrong answer returns to waiting state 5, so the
                            ' timer can still end the wait.
                            intSeriesStatue = 5
                        End If
                    Else
                        intSeriesStatue = 5
                    End If
                End If
            Catch ex As Exception
                ' A read error is shown and the loop keeps waiting.
                MsgBox(ex.ToString())
            End Try
            ' Timeout: status 7 becomes 1 (not connected), and the resend counter shared with
            ' SendData is cleared.
            If intSeriesStatue = 7 Then
                Timer1.Dispose()
                intSendDataTime = 0
                intSeriesStatue = 1
                Exit Do
            End If
        Loop
        If intSeriesStatue = 1 Then
            Timer1.Dispose()
        ElseIf intSeriesStatue = 0 Then
            Timer1.Dispose()
        End If
        ' Status is 0 only after a matching answer; the timer is disposed on both exits.
        If intSeriesStatue = 0 Then
            Timer1.Dispose()
            Return True
        Else
            Timer1.Dispose()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Frames a binary payload: n bytes become n + 6, for example the 15-byte challenge becomes 21
    ''' bytes. Always returns True; an exception from Write reaches the caller.
    ''' </summary>
    Function SendSeriesDataByte(ByVal Data() As Byte) As Boolean
        Dim LastZiduanyi As Integer = 5
        Dim seriesCRCData(), ss() As Byte
        Dim j As Integer
        Dim dd As UShort
        ' ReDim takes an upper bound, so the array has Data.Length + 6 elements.
        ReDim seriesCRCData(Data.Length + LastZiduanyi)
        ReDim ss(Data.Length - 1)
        seriesCRCData(0) = 13
        seriesCRCData(1) = 10
        For j = 0 To Data.Length - 1
            seriesCRCData(j + 2) = Data(j)
            ss(j) = seriesCRCData(j + 2)
        Next
        ' The checksum covers only the payload copy in ss, not the CR LF markers.
        dd = Get_CRC16(ss, ss.Length)
        Dim dataCRC() As Byte = BitConverter.GetBytes(dd)
        seriesCRCData(seriesCRCData.Length - 4) = dataCRC(0)
        seriesCRCData(seriesCRCData.Length - 3) = dataCRC(1)
        seriesCRCData(seriesCRCData.Length - 2) = 13
        seriesCRCData(seriesCRCData.Length - 1) = 10
        SerialPort1.Write(seriesCRCData, 0, seriesCRCData.Length)
        Return True
    End Function
    '----------------------------setting DPI
    Function SendDPI(ByVal x As Integer) As Boolean
        ' Maps the three DPI constants to the commands E04,1, E04,0 and E04,2 and runs SendData on
        ' a separate thread. Join makes this call return only after that exchange ends, and the
        ' result is read from intSeriesStatue, not from SendData.
        Dim SettingThread As Thread
        Select Case x
            Case DPIHIGH
                SettingThread = New Thread(New ParameterizedThreadStart(AddressOf SendDPIInThread))
                SettingThread.Start("E04,1")
                SettingThread.Join()
            Case DPIMIDDLE
                SettingThread = New Thread(New ParameterizedThreadStart(AddressOf SendDPIInThread))
                SettingThread.Start("E04,0")
                SettingThread.Join()
            Case DPILOW
                SettingThread = New Thread(New ParameterizedThreadStart(AddressOf SendDPIInThread))
                SettingThread.Start("E04,2")
                SettingThread.Join()
        End Select
        While SettingThread.IsAlive
            '等待线程工作执行完毕
        End While
        ' After a failure SendData leaves status 1; resetting it to 0 is needed because the next
        ' SendData spins until the status is 0.
        If intSeriesStatue = 0 Then
            Return True
        Else
            FunctionCollection.SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sends a text command and waits for the reply. A 1-second timer turns status 1 into 2; either
    ''' that or a "fault" reply (status 6) triggers a resend, which is counted in intSendDataTime.
    ''' </summary>
    Private Function SendData(ByVal data As String) As Boolean
        ' Spins until any earlier exchange has left status 0; a status held at another value
        ' blocks here.
        Do While (intSeriesStatue <> 0)
        Loop
        If intSeriesStatue = 0 Then
            Call SendSeriesData(data)
            intSeriesStatue = 1
            Dim TimerCallBackMethod As New TimerCallback(AddressOf TimerMethod)
            Dim Timer1 As New Timer(TimerCallBackMethod, Nothing, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))
            '开始执行定时器
            Do While (intSeriesStatue <> 0)
                Try
                    ' More than 7 bytes must be buffered. The text is searched anywhere for "ok"
                    ' or "fault", without checking the frame or checksum.
                    If SerialPort1.BytesToRead > 7 Then
                        bytIncoming = New Byte(SerialPort1.BytesToRead) {}
                        SerialPort1.Read(bytIncoming, 0, SerialPort1.BytesToRead)
                        Dim tempstring As String = System.Text.Encoding.ASCII.GetString(bytIncoming)
                        SerialPort1.DiscardInBuffer()
                        If InStr(tempstring, "ok") <> 0 Then
                            intSeriesStatue = 0
                        ElseIf InStr(tempstring, "fault") <> 0 Then
                            intSeriesStatue = 6
                        End If
                    End If
                Catch ex As Exception

                End Try
                If intSeriesStatue = 6 Then
                    intSeriesStatue = 1
                    Call SendSeriesData(data)
                    intSendDataTime = intSendDataTime + 1
                End If
                If intSeriesStatue = 2 Then
                    intSeriesStatue = 1
                    Call SendSeriesData(data)                               '再发一遍命令
                    intSendDataTime = intSendDataTime + 1
                End If
                ' After three resends the command is abandoned with status 1 and False. With no
                ' reply at all, the resends follow ticks at about 1, 2 and 3 seconds. The counter
                ' is cleared only here, on success and on handshake timeout.
                If intSendDataTime >= 3 Then
                    Timer1.Dispose()
                    intSendDataTime = 0
                    intSeriesStatue = 1
                    Exit Do
                End If
            Loop
            If intSeriesStatue = 1 Then
                Timer1.Dispose()
                Return False
            ElseIf intSeriesStatue = 0 Then
                Timer1.Dispose()
                ' Clearing the counter lets the next command start with three retries again.
                intSendDataTime = 0
                Return True
            Else

            End If
        Else

        End If
    End Function
    ''' <summary>
    ''' Sets status 1 first; only a port whose device answers the handshake brings it to 0.
    ''' </summary>
    Private Sub ConnectSeries()
        If My.Computer.Ports.SerialPortNames.Count > 0 Then
            ' Not connected until some port answers the handshake, also when none of them opens.
            intSeriesStatue = 1
            Dim i As Integer
            For i = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                ' Ports left open are skipped, so if SerialPort1 is already open on entry no port
                ' is tried and the status stays 1.
                If SerialPort1.IsOpen Then
                    Continue For
                End If
                With SerialPort1
                    .PortName = My.Computer.Ports.SerialPortNames.Item(i)     '设定串口
                    .BaudRate = 115200                       '设定波特率
                    .Parity = Parity.None                   '设定校验位
                    .DataBits = 8                           '设定数据位
                    .StopBits = StopBits.One                '设定停止位
                    ' No ReceivedBytesThreshold: nothing handles DataReceived, and Mono's SerialPort throws on it.
                End With
                ' A port that fails to open throws and is skipped silently; one that opens but
                ' fails the handshake is closed before the next is tried.
                Try
                    SerialPort1.Open()
                    If SendShakeHandsSecret() Then
                        Exit For
                    Else
                        SerialPort1.Close()
                    End If
                Catch ex As Exception
                End Try
            Next
        Else
            intSeriesStatue = 1
        End If
        ' Any status other than 0 means no device answered.
        If intSeriesStatue <> 0 Then
            FunctionCollection.SendMassageBox(strShakeHandWrong)
        End If
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread on each tick of a System.Threading.Timer started by the send
    ''' loops. It only moves waiting states to timeout states, 5 to 7 for the handshake and 1 to 2
    ''' for a command, and leaves every other state alone.
    ''' </summary>
    Public Sub TimerMethod(ByVal state As Object)
        If intSeriesStatue = 5 Then
            intSeriesStatue = 7
        End If
        If intSeriesStatue = 1 Then
            intSeriesStatue = 2
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub timeSeries_Tick(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Applies a received buffer according to the current status; the parameter shadows the
    ''' bytIncoming field filled by the send loops.
    ''' </summary>
    Public Function DataReceive(ByVal bytIncoming() As Byte)
        Dim temp As String
        Select Case intSeriesStatue
            Case 5  '等候AVR反馈初始化成功
                ' Any "ok" in the text ends the handshake wait, with no frame check.
                temp = System.Text.Encoding.ASCII.GetString(bytIncoming)
                If InStr(temp, "ok") <> 0 Then
                    intSeriesStatue = 0
                Else

                End If
            Case 1  '等候接收完毕命令
                Dim tempstring As String
                tempstring = System.Text.Encoding.ASCII.GetString(bytIncoming)
                If InStr(tempstring, "ok") <> 0 Then
                    intSeriesStatue = 0
                ElseIf InStr(tempstring, "fault") <> 0 Then
                    intSeriesStatue = 6
                End If
            Case 8 '阅读命令接收
                ' The upper bound Length - 8 gives Length - 7 bytes, as in the handshake, so the
                ' passed array is expected to carry the same spare trailing byte.
                Dim DataStrig(bytIncoming.Length - 8) As Byte
                Dim tempstring As String
                tempstring = System.Text.Encoding.ASCII.GetString(bytIncoming)
                Dim i As Integer
                For i = 0 To bytIncoming.Length - 8
                    DataStrig(i) = bytIncoming(i + 2)
                Next
                Dim crcs As UShort = Get_CRC16(DataStrig, DataStrig.Length)
                Dim crcb() As Byte = BitConverter.GetBytes(crcs)
                If bytIncoming(0) = 13 And bytIncoming(1) = 10 And bytIncoming(bytIncoming.Length - 3) = 13 And bytIncoming(bytIncoming.Length - 2) = 10 And bytIncoming(bytIncoming.Length - 5) = crcb(0) And bytIncoming(bytIncoming.Length - 4) = crcb(1) Then
                    ' Fields are taken in fixed order after the opening CR LF, each up to the next comma. The reply must
                    ' list them in exactly this order, or every later field shifts.
                    Data.ReadData.strMachineModel = Mid(tempstring, 3, InStr(tempstring, ",") - 3)
                    ' Mid is 1-based and positions 1 and 2 hold CR LF, so the model starts at 3.
                    ' Example: for CR LF "AB,V2,..." the first comma is at 5, the model is Mid(t,
                    ' 3, 2) = "AB", and the rest becomes Mid(t, 6, ...) = "V2,..."; the length
                    ' only needs to reach the end, since Mid stops there.
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strFirmwareVision = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strMachineTravelX = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strMachineTravelY = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strSystemStatus = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strEngravingStatus = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strMachineCoordinatesX = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strMachineCoordinatesY = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strMachineCoordinatesZ = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strXLimitAlarm = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strYLimitAlarm = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strZLimitAlarm = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strEmergencyStopAlarm = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strEngravingSchedule = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strFreeSpeed = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    Data.ReadData.strLaserLowPower = Mid(tempstring, 1, InStr(tempstring, ",") - 1)
                    tempstring = Mid(tempstring, InStr(tempstring, ",") + 1, tempstring.Length - InStr(tempstring, ",") + 1)
                    ' The last field is the single character after the sixteenth comma; the
                    ' checksum and CR LF that follow are ignored.
                    Data.ReadData.strAxisDirectionMask = Mid(tempstring, 1, 1)

                    intSeriesStatue = 0
                Else
                    ' A frame that fails the checks counts as a fault only if it contains "fault";
                    ' otherwise the status stays 8.
                    If (InStr(tempstring, "fault")) <> 0 Then
                        intSeriesStatue = 6
                    End If
                End If
            ' No action is taken in these states.
            Case 0
            Case 7
            Case 3
            Case 4
        End Select
        mythread.Abort()
    End Function
    ''' <summary>
    ''' Frames text the same way as SendSeriesDataByte, taking the payload from Asc of each
    ''' character. For example, "E30" becomes a 9-byte frame: CR LF, E 3 0, two checksum bytes, CR
    ''' LF. Returns False instead of throwing when building or writing fails.
    ''' </summary>
    Function SendSeriesData(ByVal Data As String) As Boolean
        Dim seriesCRCData(), ss() As Byte
        Dim dd As UShort
        Dim LastZiduanyi, j As Integer
        Try
            LastZiduanyi = 5
            ReDim seriesCRCData(Data.Length + LastZiduanyi)
            ReDim ss(Data.Length - 1)
            seriesCRCData(0) = 13
            seriesCRCData(1) = 10
            For j = 0 To Data.Length - 1
                seriesCRCData(j + 2) = Asc(Data(j))
                ss(j) = seriesCRCData(j + 2)
            Next
            dd = Get_CRC16(ss, ss.Length)
            Dim dataCRC() As Byte = BitConverter.GetBytes(dd)
            seriesCRCData(seriesCRCData.Length - 4) = dataCRC(0)
            seriesCRCData(seriesCRCData.Length - 3) = dataCRC(1)
            seriesCRCData(seriesCRCData.Length - 2) = 13
            seriesCRCData(seriesCRCData.Length - 1) = 10
            SerialPort1.Write(seriesCRCData, 0, seriesCRCData.Length)
            SendSeriesData = True
        Catch ex As Exception
            SendSeriesData = False
        End Try
    End Function
    ''' <summary>
    ''' Sends E30 framed without waiting for any reply; the Object result is never set, so it
    ''' returns Nothing.
    ''' </summary>
    Public Function SendShakeHand() As Object
        SendSeriesData("E30")
    End Function
    Private Function ConnectCard(ByVal data As String) As Boolean
        Return SendData(data)
    End Function
    ''' <summary>
    ''' Entry point for SendDPI's thread. It takes Object because ParameterizedThreadStart requires
    ''' it, and it discards SendData's result because SendDPI reads intSeriesStatue instead.
    ''' </summary>
    Private Sub SendDPIInThread(ByVal data As Object)
        SendData(data)
    End Sub
End Class
