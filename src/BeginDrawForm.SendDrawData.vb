' Sends commands and drawing data to a device over the shared serial port and waits for it to
' answer. The text-command methods run SendGRBLDataByte on a worker thread, join it, and then read
' the shared status Data.intSeriesStatue. SendDrawData puts a four-byte count in front of its
' payload and hands it to SendDataByte. SendDataByte frames and writes the bytes with
' SendSeriesDataByte, then polls the port for "ok" or "fault" and resends up to three times. A
' send starts only when the shared status is 0, so each caller that sees a failure resets the
' status to 0.
Imports System.Threading
Imports System.IO.Ports
Imports System.Text
Partial Public Class BeginDrawForm
    Inherits Form
    ''' <summary>
    ''' 发送GRBL启动
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendStartDrawGRBL() As Boolean
        Dim SendStartDrawGRBLThread As New Thread(AddressOf SendGRBLDataByte)
        SendStartDrawGRBLThread.Start("E21,0,0")
        ' Join blocks the caller until the worker thread finishes, so the status read below
        ' reflects this send.
        SendStartDrawGRBLThread.Join()
        While SendStartDrawGRBLThread.IsAlive
        End While
        If Data.intSeriesStatue = 0 Then
            Return True
        Else
            ' The status is reset to 0 after the message box so the next send, which waits for 0,
            ' can start.
            FunctionCollection.SendMassageBox(Data.strSendWrong)
            Data.intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' 通过GCODE发送EEROM数据
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendGRBLData(ByVal data As String) As Boolean
        Dim SendGRBLDataThread As New Thread(AddressOf SendGRBLDataByte)
        SendGRBLDataThread.Start(data)
        SendGRBLDataThread.Join()
        While SendGRBLDataThread.IsAlive
        End While
        ' Also waits while Data.bolThread is true; that flag is set outside this file.
        While VELBEVEX.Data.bolThread
        End While
        If VELBEVEX.Data.intSeriesStatue = 0 Then
            Return True
        Else
            FunctionCollection.SendMassageBox(VELBEVEX.Data.strSendWrong)
            VELBEVEX.Data.intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' 发送开始画图
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendStartDraw() As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '             功能:复位相对位移值，并且收缩相对位移时长
        '               说明：发送要复位的位移
        '			标志：P20,x,y,u,v
        '				x：最小位移值
        '				y：最小位移值
        '				u:总成行位移
        '				v:总成列位移
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim MovementLX As Single = Data.intActiveFormW
        ' The minimums start at the form size and the maximums at 0, so the loop shrinks them to
        ' the bounding box of all pictures. For example, pictures at (10,20) sized 30x40 and at
        ' (50,5) sized 10x10 give LX=10, LY=5, RX=60, RY=60. If intPictureCount is 0, the widths
        ' sent come out negative.
        Dim MovementLY As Single = Data.intActiveFormH
        Dim MovementRX As Single = 0.0
        Dim MovementRY As Single = 0.0
        For i = 0 To Data.intPictureCount - 1
            If Data.sigPictureDrawStartPositionX(i) < MovementLX Then
                MovementLX = Data.sigPictureDrawStartPositionX(i)
            End If
            If Data.sigPictureDrawStartPositiony(i) < MovementLY Then
                MovementLY = Data.sigPictureDrawStartPositiony(i)
            End If
            If Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i) > MovementRX Then
                MovementRX = Data.sigPictureDrawStartPositionX(i) + Data.sigDrawPictureSizeWidth(i)
            End If
            If Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i) > MovementRY Then
                MovementRY = Data.sigPictureDrawStartPositiony(i) + Data.sigDrawPictureSizeHeight(i)
            End If
        Next
        Dim SendDataMov As New Thread(AddressOf SendGRBLDataByte)
        ' Continuing that example with intAccurance 10, this sends "P20,100,50,500,550". CInt
        ' rounds halves to the nearest even integer.
        SendDataMov.Start("P20," + (CInt(MovementLX * Data.intAccurance)).ToString + "," + (CInt(MovementLY * Data.intAccurance)).ToString + "," + (CInt((MovementRX - MovementLX) * Data.intAccurance)).ToString + "," + (CInt((MovementRY - MovementLY) * Data.intAccurance)).ToString)
        SendDataMov.Join()
        While SendDataMov.IsAlive
        End While
        If Data.intSeriesStatue = 0 Then
            Return True
        Else
            FunctionCollection.SendMassageBox(Data.strSendWrong)
            Data.intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' 向串口发数据,参数是要发送的数据，此函数和串口事件中的代码要配合使用
    ''' </summary>
    ''' <param name="Data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendDrawData(ByVal Data() As Byte, ByVal intCount As Integer) As Boolean
        Dim bytCount(3) As Byte
        ' BitConverter gives bytes in platform order, which is low byte first on little-endian
        ' machines. The next lines reverse them so the count goes out high byte first, e.g. 300
        ' becomes 00 00 01 2C.
        bytCount = BitConverter.GetBytes(intCount)
        ' The upper bound is Data.Length+3, so the array holds Data.Length+4 bytes: four count
        ' bytes followed by the payload.
        Dim bytSend(Data.Length + 3) As Byte
        bytSend(0) = bytCount(3)
        bytSend(1) = bytCount(2)
        bytSend(2) = bytCount(1)
        bytSend(3) = bytCount(0)
        For i As Integer = 0 To Data.Length - 1
            bytSend(i + 4) = Data(i)
        Next
        SendDataByte(bytSend)
        Try
            ' After SendDataByte returns, a leftover reply is checked once. Any exception here is
            ' swallowed, leaving the status as SendDataByte set it.
            If VELBEVEX.Data.SerialPort1.BytesToRead > 0 Then
                VELBEVEX.Data.bytIncoming = New [Byte](VELBEVEX.Data.SerialPort1.BytesToRead) {}
                VELBEVEX.Data.SerialPort1.Read(VELBEVEX.Data.bytIncoming, 0, VELBEVEX.Data.SerialPort1.BytesToRead)
                Dim strReceive As String = System.Text.Encoding.ASCII.GetString(VELBEVEX.Data.bytIncoming)
                VELBEVEX.Data.SerialPort1.DiscardInBuffer()
                If InStr(strReceive, "ok") <> 0 Then
                    VELBEVEX.Data.intSeriesStatue = 0
                ElseIf InStr(strReceive, "fault") <> 0 Then
                    VELBEVEX.Data.intSeriesStatue = 6
                End If
            End If
        Catch ex As Exception
        End Try
        If VELBEVEX.Data.intSeriesStatue = 0 Then
            Return True
        Else
            FunctionCollection.SendMassageBox(VELBEVEX.Data.strSendWrong)
            VELBEVEX.Data.intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' 向串口发数据
    ''' </summary>
    ''' <param name="bytData">发送的数据数组</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SendDataByte(ByVal bytData() As Byte) As Boolean
        ' Spins until the shared status is 0, meaning no other send is still waiting for its
        ' reply.
        While Not (Data.intSeriesStatue = 0)
        End While
        If Data.intSeriesStatue = 0 Then
            '发送串口数据
            SendSeriesDataByte(bytData)
            ' Status 1 marks that a reply is awaited; the loop below runs until something sets it
            ' back to 0.
            Data.intSeriesStatue = 1
            '声明定时器延迟函数
            Dim hTimerCallBack As New TimerCallback(AddressOf FunctionCollection.TimerMethod)
            '定义定时器
            Dim hTimer As New System.Threading.Timer(hTimerCallBack, Nothing, TimeSpan.FromSeconds(480), TimeSpan.FromSeconds(480))
            Try
            While Not (Data.intSeriesStatue = 0)
                Try
                    ' Reads only once more than seven bytes are buffered, then takes the whole
                    ' buffer and discards whatever arrives during the read.
                    If Data.SerialPort1.BytesToRead > 7 Then
                        Data.bytIncoming = New [Byte](Data.SerialPort1.BytesToRead) {}
                        Data.SerialPort1.Read(Data.bytIncoming, 0, Data.SerialPort1.BytesToRead)
                        Dim strReceive As String = System.Text.Encoding.ASCII.GetString(Data.bytIncoming)
                        Data.SerialPort1.DiscardInBuffer()
                        ' "ok" is tested before "fault", so a reply containing both counts as
                        ' acknowledged.
                        If InStr(strReceive, "ok") <> 0 Then
                            Data.intSeriesStatue = 0
                        ElseIf InStr(strReceive, "fault") <> 0 Then
                            Data.intSeriesStatue = 6
                        End If
                    End If
                Catch ex As Exception
                    ' A read error sets status 4 and leaves the loop, so the method returns False.
                    Data.intSeriesStatue = 4
                    Exit While
                End Try
                ' On "fault", the same frame is rewritten and the resend counter grows.
                If Data.intSeriesStatue = 6 Then
                    Data.intSeriesStatue = 1
                    '发送串口数据
                    SendSeriesDataByte(bytData)
                    Data.intSendDataTime += 1
                End If
                ' Status 2, which is set outside this method, also triggers a resend.
                If Data.intSeriesStatue = 2 Then
                    Data.intSeriesStatue = 1
                    '发送串口数据
                    SendSeriesDataByte(bytData)
                    Data.intSendDataTime += 1
                End If
                ' After three resends the loop gives up with the counter reset and the status left
                ' at 1. Neither return below then runs, so the function yields the Boolean
                ' default, False.
                If Data.intSendDataTime >= 3 Then
                    Data.intSendDataTime = 0
                    Data.intSeriesStatue = 1
                    Exit While
                End If
            End While
            If Data.intSeriesStatue = 4 Then
                Return False
            ElseIf Data.intSeriesStatue = 0 Then
                Data.intSendDataTime = 0
                Return True
            End If
            Finally
                hTimer.Dispose()
            End Try
        End If
    End Function
    ''' <summary>
    ''' 串口数据处理
    ''' </summary>
    ''' <param name="Data">要发送的数据数组</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendSeriesDataByte(ByVal Data() As Byte) As Boolean
        '生成要发送的包头，包身，包尾
        Dim intBeginPackageSize As Integer = 6
        ' The upper bound Data.Length+6 gives Data.Length+7 bytes: CR, LF and 'B', then the
        ' payload, two CRC bytes, and CR LF. A 5-byte payload makes a 12-byte frame.
        Dim sendData(Data.Length + intBeginPackageSize) As Byte
        ' The CRC covers 'B' plus the payload, which is Data.Length+1 bytes, and excludes the
        ' leading CR LF.
        Dim CheckData(Data.Length) As Byte
        sendData(0) = &HD
        sendData(1) = &HA
        sendData(2) = &H42 'B表示开始画图
        CheckData(0) = &H42 'B表示开始画图
        '写入包身
        For i As Integer = 0 To Data.Length - 1
            sendData(i + 3) = Data(i)
            CheckData(i + 1) = sendData(i + 3)
        Next
        'CRC检验
        Dim Crc As UInt16 = FunctionCollection.Get_CRC16(CheckData, CheckData.Length)
        ' The CRC bytes are stored in platform byte order, low byte first on little-endian
        ' machines.
        Dim arr As Byte() = BitConverter.GetBytes(Crc)
        sendData(sendData.Length - 4) = arr(0)
        sendData(sendData.Length - 3) = arr(1)
        sendData(sendData.Length - 2) = &HD
        sendData(sendData.Length - 1) = &HA
        VELBEVEX.Data.SerialPort1.Write(sendData, 0, sendData.Length)
        Return True
    End Function
End Class
