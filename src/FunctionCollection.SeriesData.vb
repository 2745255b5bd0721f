' Builds the byte frames sent over a serial link and shows localized prompt messages.
' SendSeriesData wraps an ASCII command between CR LF pairs and puts a Get_CRC16 checksum of the
' command bytes just before the closing CR LF. SendDrawData does the same for drawing data,
' placing "B" and a four-byte count ahead of the data, with the checksum also covering the "B".
' SendMassageBox picks the English or Chinese text for a known message key from intLanguage and
' shows MassageBoxForm modally.
Partial Module FunctionCollection
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '函数名: SendSeriesData
    '功能 :将内存中的数据转化为通信协议指定的格式,并返回格式化的数据
    '参数 : data-从文件中直接读取到数组中的数据
    '返回值: SendString-完成变换后的返回数据
    '全局变量:无
    '逻辑描述:1、将数组中的数据逐个取出;
    '2、根据通信协议的规定,拼成指定的数组,其中包括在数组的开始和结尾加回车和换行,
    '并求出校验码和,变成通信协议规定的数据帧格式
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' 创建指令数据帧
    ''' </summary>
    ''' <param name="Data">指令</param>
    ''' <returns>数据帧</returns>
    ''' <remarks></remarks>
    Public Function SendSeriesData(ByVal Data As String) As Byte()
        Dim SendByte() As Byte
        Dim DataByte() As Byte
        Dim CheckByte() As Byte
        Dim CheckInt As UInt16
        Dim i As Int32
        Dim j As Int32
        '定义发送数据的长度
        '从指令第1个字符到倒数第四个字符组成发送数据
        '末尾4个字符分别是回车换行两个字符和校验码
        i = 3 + 2
        ' ReDim gives an upper bound, so the frame holds Data.Length + 6 bytes. For example, "AB"
        ' yields 8 bytes: CR, LF, "A", "B", two checksum bytes, CR, LF. An empty command still
        ' yields a 6-byte frame.
        ReDim SendByte(Data.Length + i)
        ' Keeps a separate copy of the command bytes so the checksum is computed without the
        ' leading CR LF.
        ReDim DataByte(Data.Length - 1)
        '开始的两个字符是回车换行两个字符
        SendByte(0) = &HD
        SendByte(1) = &HA
        '指令部分
        For j = 0 To Data.Length - 1
            ' Asc uses the current code page, and CByte throws an OverflowException for any
            ' character whose code falls outside 0 to 255.
            SendByte(j + 2) = CByte(Asc(Data.Chars(j)))
            DataByte(j) = SendByte(j + 2)
        Next

        CheckInt = Get_CRC16(DataByte, DataByte.Length)
        '校验部分
        CheckByte = BitConverter.GetBytes(CheckInt)
        SendByte(SendByte.Length - 4) = CheckByte(0)
        SendByte(SendByte.Length - 3) = CheckByte(1)
        '结尾的两个字符是回车换行两个字符
        SendByte(SendByte.Length - 2) = &HD
        SendByte(SendByte.Length - 1) = &HA
        Return SendByte

    End Function
    Public Function SendDrawData(ByVal Data() As Byte, ByVal intCount As Int32) As Byte()

        Dim DrawSendByte() As Byte
        Dim DrawSendData() As Byte
        Dim CheckByte() As Byte
        Dim wDoubleByte As UInt16
        Dim bytData(3) As Byte
        Dim bytCountAndData() As Byte

        '发送字节数
        bytData = BitConverter.GetBytes(intCount)

        '真正发送的数据，包括字节，文件大小，数据
        ReDim bytCountAndData(Data.Length + 3)

        ' Writes the count most significant byte first. For example, intCount 300 (&H12C) becomes
        ' 00 00 01 2C.
        bytCountAndData(0) = bytData(3)
        bytCountAndData(1) = bytData(2)
        bytCountAndData(2) = bytData(1)
        bytCountAndData(3) = bytData(0)

        For k = 0 To Data.Length - 1
            bytCountAndData(k + 4) = Data(k)
        Next

        Dim intLength As Integer = 6
        ' The frame has bytCountAndData.Length + 7 bytes: CR LF, "B", bytCountAndData, two CRC bytes, CR LF. For example, 61
        ' data bytes give bytCountAndData of 65 bytes and a 72-byte frame.
        ReDim DrawSendByte(bytCountAndData.Length + intLength)
        ' Holds "B" plus the count and data, which is exactly the span covered by the checksum. It
        ' has bytCountAndData.Length + 1 bytes.
        ReDim DrawSendData(bytCountAndData.Length)

        DrawSendByte(0) = &HD   '17的十六进制偏移量0
        DrawSendByte(1) = &HA   '18的十六进制偏移量1
        DrawSendByte(2) = &H42  '"B"
        DrawSendData(0) = &H42  '"B"

        ' Each payload byte goes into both arrays, offset by 3 in the frame (after CR LF "B") and
        ' by 1 in the checksum buffer (after "B").
        For i = 0 To bytCountAndData.Length - 1
            '数据帧中不同的数据
            DrawSendByte(i + 3) = bytCountAndData(i) 'Data数组中存放每行的数据，比如每行数据为61个字节，该数组一共存放了intLineCount行
            DrawSendData(i + 1) = DrawSendByte(i + 3)
        Next

        wDoubleByte = Get_CRC16(DrawSendData, DrawSendData.Length)

        CheckByte = BitConverter.GetBytes(wDoubleByte)

        ' The last four positions are fixed regardless of payload size, so the checksum always
        ' sits right before the closing CR LF.
        DrawSendByte(DrawSendByte.Length - 4) = CheckByte(0) '低8位数据
        DrawSendByte(DrawSendByte.Length - 3) = CheckByte(1) '高8位数据
        DrawSendByte(DrawSendByte.Length - 2) = &HD
        DrawSendByte(DrawSendByte.Length - 1) = &HA

        Return DrawSendByte

    End Function
    Public Sub SendMassageBox(ByVal str As String)
        ' The cases compare against the Chinese message constants. If str matches none of them,
        ' Label1 keeps whatever text it last showed, yet the dialog still opens.
        Select Case str
            Case strSendWrong

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strSendWrongEnglish
                Else
                    MassageBoxForm.Label1.Text = strSendWrong
                End If

            Case strlarge

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strlargeEnglish
                Else
                    MassageBoxForm.Label1.Text = strlarge
                End If

            Case strStopDraw

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strStopDrawEnglish
                Else
                    MassageBoxForm.Label1.Text = strStopDraw
                End If

            Case strFile

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strFileEnglish
                Else
                    MassageBoxForm.Label1.Text = strFile
                End If

            Case strSendOffLineData

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strSendOffLineDataEnglish
                Else
                    MassageBoxForm.Label1.Text = strSendOffLineData
                End If

            Case strShakeHandWrong

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strShakeHandWrongEnglish
                Else
                    MassageBoxForm.Label1.Text = strShakeHandWrong
                End If

            Case strUnconnect

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strUnconnectEnglish
                Else
                    MassageBoxForm.Label1.Text = strUnconnect
                End If

            Case strSendPower

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strSendPowerEnglish
                Else
                    MassageBoxForm.Label1.Text = strSendPower
                End If

            Case strResetHelp

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strResetHelpEnglish
                Else
                    MassageBoxForm.Label1.Text = strResetHelp
                End If

            Case strSaveFileSucceed

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strSaveFileSucceedEnglish
                Else
                    MassageBoxForm.Label1.Text = strSaveFileSucceed
                End If

            Case strApartHelp

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strApartHelpEnglish
                Else
                    MassageBoxForm.Label1.Text = strApartHelp
                End If

            Case strRotationHelp

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strRotationHelpEnglish
                Else
                    MassageBoxForm.Label1.Text = strRotationHelp
                End If

            Case strMniature

                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Label1.Text = strMniatureEnglish
                Else
                    MassageBoxForm.Label1.Text = strMniature
                End If


        End Select
        ' The title and button text are set on every call, even when no case matched.
        If intLanguage = enumLanguage.English Then
            MassageBoxForm.Text = "Note"
            MassageBoxForm.btnOK.Text = "OK"
        Else
            MassageBoxForm.Text = "提示"
            MassageBoxForm.btnOK.Text = "确定"
        End If
        ' ShowDialog is modal, so the caller is blocked until the user closes the form.
        MassageBoxForm.ShowDialog()
    End Sub
End Module
