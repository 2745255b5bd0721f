' Loads a G-code file chosen by the user into the form's command arrays, and runs a status query
' with the controller over the serial port. Loading makes three passes over the file. The first
' drops blank lines and N words. The second inserts M03 and M05 where the path switches between
' rapid moves and cutting moves. The third parses each line into strGRBLCommand at the same index
' as its text in strGRBL, and then DrawGRBLImage redraws the preview. The status query shares
' intSeriesStatue and intSendDataTime with other form code: it waits for the state to be 0, sends
' the request, and polls the port until a reply passes its CR LF and CRC checks or three resends
' have been made.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Threading.Timer
Imports System.Drawing.Drawing2D

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "加载NC代码"


    ''' <summary>
    ''' Rebuilds strGRBLName, strGRBL and strGRBLCommand from the chosen file; strGRBL and
    ''' strGRBLCommand end with the same length, so index k of one describes line k of the other.
    ''' </summary>
    Private Sub tsmOpenNCFile_Click(sender As System.Object, e As System.EventArgs) Handles tsmOpenNCFile.Click

        Dim strInput As String = ""
        Dim strSplit() As String
        Dim strLine() As String = New String() {""}
        Dim intSkip As Integer
        Dim intGRBLSum As Integer
        Dim intRound As Integer
        Dim sngX As Single
        Dim sngY As Single

        Dim W As IO.StreamReader

        Dim strSplitLine() As String
        Dim X As String
        Dim Y As String
        Dim I As String
        Dim J As String

        With OpenFileDialog1

            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
            .DefaultExt = "*.*"
            ' The filter offers .nc files first and .gcode files second, and CheckFileExists makes
            ' the dialog refuse names of files that do not exist.
            .Filter = "图像文件 ( *.nc)|*.nc|( *.gcode)|*.gcode"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                If Not OpenFileDialog1.FileName = "" Then

                    strGRBLName = OpenFileDialog1.FileName

                    intSkip = 0

                    intRound = 0

                    W = New StreamReader(OpenFileDialog1.FileName, True)

                    ' ReadToEnd consumes the whole stream on the first pass, so the body runs at
                    ' most once; an empty file leaves strInput empty and no line survives the
                    ' blank-line test below.
                    Do While W.Peek > 0

                        strInput = W.ReadToEnd

                    Loop

                    W.Close()

                    W.Dispose()

                    intRound = 0

                    ' Lines are split on CR LF or LF.
                    strSplitLine = Split(strInput.Replace(vbCrLf, vbLf), vbLf)

                    ' strSplit gets one slot more than there are raw lines; non-blank lines are
                    ' packed from index 0, so the trailing slots stay Nothing, which the later =
                    ' "" tests treat as empty.
                    ReDim strSplit(strSplitLine.Length)

                    For intSkip = 0 To strSplitLine.Length - 1

                        If Not strSplitLine(intSkip) = "" Then

                            If strSplitLine(intSkip)(0) = "N" Then

                                ' Strips the N word, the N and its digits, so "N10 G1 X5" becomes
                                ' " G1 X5" and "N10G1 X5" becomes "G1 X5"; the leading space goes
                                ' later when the text before G is cut off.
                                strSplit(intRound) = strSplitLine(intSkip).TrimStart("N0123456789".ToCharArray())

                            Else

                                strSplit(intRound) = strSplitLine(intSkip)

                            End If

                            intRound = intRound + 1

                        End If

                    Next

                    intRound = 0

                    ' strGRBL starts one slot longer than strSplit and grows as M words are
                    ' inserted; slots never written stay Nothing and are skipped by the parsing
                    ' pass.
                    ReDim strGRBL(strSplit.Length)

                    ' Stopping at Length - 2 keeps strSplit(intSkip + 1) a valid index for the
                    ' look-ahead; the last slot of strSplit is never filled, so no line is lost.
                    For intSkip = 0 To strSplit.Length - 2

                        If Not strSplit(intSkip) = "" Then

                            strGRBL(intRound) = strSplit(intSkip)

                            ' "G0 " with its trailing space matches a rapid move but not G02 or
                            ' G03, and "G1 " likewise needs the space; lines written as G00 or G01
                            ' match neither test.
                            If InStr(strSplit(intSkip), "G0 ") Then

                                ' A rapid move followed by a cutting move gets an M03 line after
                                ' it; e.g. "G0 X0 Y0" then "G1 X5 Y0" becomes "G0 X0 Y0", "M03",
                                ' "G1 X5 Y0".
                                If InStr(strSplit(intSkip + 1), "G1 ") Or InStr(strSplit(intSkip + 1), "G02") Or InStr(strSplit(intSkip + 1), "G03") Then

                                    ' Raising the upper bound to Length + 1 adds two slots while
                                    ' only one is used; the spare slot stays Nothing and is
                                    ' skipped later.
                                    ReDim Preserve strGRBL(strGRBL.Length + 1)

                                    intRound = intRound + 1

                                    strGRBL(intRound) = "M03"

                                End If

                            Else

                                ' The mirror case: a cutting move followed by a rapid move gets an
                                ' M05 line after it.
                                If InStr(strSplit(intSkip), "G1 ") Or InStr(strSplit(intSkip), "G02") Or InStr(strSplit(intSkip), "G03") Then

                                    If InStr(strSplit(intSkip + 1), "G0 ") Then

                                        ReDim Preserve strGRBL(strGRBL.Length + 1)

                                        intRound = intRound + 1

                                        strGRBL(intRound) = "M05"

                                    End If

                                End If

                            End If

                            intRound = intRound + 1

                        End If

                    Next

                    intSkip = 0

                    intGRBLSum = 0

                    X = ""

                    Y = ""

                    I = ""

                    J = ""

                    ' strGRBLCommand matches strGRBL in size, so empty or unparsed lines keep
                    ' default fields at their index.
                    ReDim strGRBLCommand(strGRBL.Length - 1)

                    ' sngX and sngY hold the last parsed position, starting at 0,0, and supply
                    ' whichever axis a line leaves out.
                    sngX = 0

                    sngY = 0

                    For intSkip = 0 To strGRBL.Length - 1

                        strInput = strGRBL(intSkip)

                        If Not strInput = "" Then

                            If InStr(strInput, "G") Then

                                ' Cuts off everything before the first G, so " G1 X5 Y2" left by N
                                ' stripping becomes "G1 X5 Y2".
                                strInput = Mid(strInput, InStr(strInput, "G"), (strInput.Length - InStr(strInput, "G") + 1))

                                ' Both X and Y must appear here; the X-only and Y-only cases below
                                ' take the missing axis from the previous line, and lines with
                                ' neither, such as "G90", get no fields.
                                If Not InStr(strInput, "X") = 0 And Not InStr(strInput, "Y") = 0 Then

                                    If Not InStr(strInput, "I") = 0 Or Not InStr(strInput, "J") = 0 Then

                                        ' Expects the words in the order X, Y, I, J; each value is
                                        ' the text between one letter and the next, read by Val,
                                        ' so "G02 X10 Y5 I2 J0" gives X 10, Y 5, I 2, J 0. A
                                        ' missing I or J is read as 0.
                                        If InStr(strInput, "I") = 0 Then strInput = strInput.Replace("J", "I0 J")

                                        If InStr(strInput, "J") = 0 Then strInput = strInput & " J0"

                                        ' strCommand is the text before X, including its trailing
                                        ' space, e.g. "G02 ".
                                        strGRBLCommand(intSkip).strCommand = Mid(strInput, 1, InStr(strInput, "X") - 1)

                                        strInput = Mid(strInput, InStr(strInput, "X"), (strInput.Length - InStr(strInput, "X") + 1))

                                        X = Mid(strInput, 2, InStr(strInput, "Y") - 2)

                                        strInput = Mid(strInput, InStr(strInput, "Y"), (strInput.Length - InStr(strInput, "Y") + 1))

                                        Y = Mid(strInput, 2, InStr(strInput, "I") - 2)

                                        strInput = Mid(strInput, InStr(strInput, "I"), (strInput.Length - InStr(strInput, "I") + 1))

                                        I = Mid(strInput, 2, InStr(strInput, "J") - 2)

                                        strInput = Mid(strInput, InStr(strInput, "J"), (strInput.Length - InStr(strInput, "J") + 1))

                                        J = Mid(strInput, 2, strInput.Length - 1)

                                        strGRBLCommand(intSkip).J = Val(J)

                                        strGRBLCommand(intSkip).I = Val(I)

                                        strGRBLCommand(intSkip).X = Val(X)

                                        strGRBLCommand(intSkip).Y = Val(Y)

                                        sngX = strGRBLCommand(intSkip).X

                                        sngY = strGRBLCommand(intSkip).Y

                                    Else

                                        strGRBLCommand(intSkip).strCommand = Mid(strInput, 1, InStr(strInput, "X") - 1)

                                        strInput = Mid(strInput, InStr(strInput, "X"), (strInput.Length - InStr(strInput, "X") + 1))

                                        X = Mid(strInput, 2, InStr(strInput, "Y") - 2)

                                        strInput = Mid(strInput, InStr(strInput, "Y"), (strInput.Length - InStr(strInput, "Y") + 1))

                                        Y = Mid(strInput, 2, strInput.Length - 1)

                                        strGRBLCommand(intSkip).X = Val(X)

                                        strGRBLCommand(intSkip).Y = Val(Y)

                                        sngX = strGRBLCommand(intSkip).X

                                        sngY = strGRBLCommand(intSkip).Y

                                    End If

                                ElseIf Not InStr(strInput, "X") = 0 And InStr(strInput, "Y") = 0 Then

                                    ' Only X is given: "G0 X7" after a line that ended at Y 3
                                    ' stores X 7 and Y 3.
                                    strGRBLCommand(intSkip).strCommand = Mid(strInput, 1, InStr(strInput, "X") - 1)

                                    strInput = Mid(strInput, InStr(strInput, "X"), (strInput.Length - InStr(strInput, "X") + 1))

                                    X = Mid(strInput, 2, strInput.Length - 1)

                                    strGRBLCommand(intSkip).X = Val(X)

                                    strGRBLCommand(intSkip).Y = sngY

                                    sngX = strGRBLCommand(intSkip).X

                                    sngY = strGRBLCommand(intSkip).Y

                                ElseIf InStr(strInput, "X") = 0 And Not InStr(strInput, "Y") = 0 Then

                                    ' Only Y is given, so X comes from sngX in the same way.
                                    strGRBLCommand(intSkip).strCommand = Mid(strInput, 1, InStr(strInput, "Y") - 1)

                                    strInput = Mid(strInput, InStr(strInput, "Y"), (strInput.Length - InStr(strInput, "Y") + 1))

                                    Y = Mid(strInput, 2, strInput.Length - 1)

                                    strGRBLCommand(intSkip).X = sngX

                                    strGRBLCommand(intSkip).Y = Val(Y)

                                    sngX = strGRBLCommand(intSkip).X

                                    sngY = strGRBLCommand(intSkip).Y

                                ElseIf InStr(strInput, "X") = 0 And InStr(strInput, "Y") = 0 Then

                                End If

                            Else

                                ' Lines without G keep three characters from their first M, so the
                                ' inserted M03 and M05 lines become those commands and any text
                                ' after them is dropped.
                                If Not InStr(strInput, "M") = 0 Then

                                    strGRBLCommand(intSkip).strCommand = Mid(strInput, InStr(strInput, "M"), 3)

                                End If

                            End If

                        End If

                    Next

                    ' The begin-draw form is closed before DrawGRBLImage renders the new command
                    ' list and is shown again afterwards.
                    BeginDrawForm.Close()
                    DrawGRBLImage()

                    BeginDrawForm.Show()

                End If

            End If

        End With

        ' Runs whether or not a file was loaded, including after a cancelled dialog.
        RefreshButton()


    End Sub

#End Region

#Region "主机复位指令处理"

    ''' <summary>
    ''' Sends an "E32," request with y and, only when y is "0", waits for the reply and parses it
    ''' into ReadData; returns True when intSeriesStatue ends at 0, and otherwise shows
    ''' strSendWrong, resets the state to 0 and returns False.
    ''' </summary>
    Public Function SendReadOnlyReadData(ByVal y As String) As Boolean

        Dim aTimer As Threading.Timer

        Dim StartTimeCallback As System.Threading.TimerCallback

        Dim bytCRC16_Temp() As Byte

        Dim bytCRCGet_Temp() As Byte

        Dim bytCRC_Temp As System.UInt16

        Dim strTemp As String

        Dim intNumber As Integer

        ' Blocks the calling thread until other code sets intSeriesStatue back to 0, so this
        ' request is not sent while another exchange is still pending.
        While intSeriesStatue <> 0

        End While

        If intSeriesStatue = 0 Then

            SendSeriesData("E32," & y)

            ' Any y other than "0" has no case, so the method returns True at once if the state is
            ' still 0 after sending.
            Select Case y

                Case "0"

                    ' State 8 marks an outstanding request; the loop runs until a good reply sets
                    ' 0 or the retry limit sets 1.
                    intSeriesStatue = 8

                    StartTimeCallback = New System.Threading.TimerCallback(AddressOf TimerMethod)

                    ' The timer calls TimerMethod every second, starting after one second, while
                    ' this loop polls; it is disposed once the loop ends.
                    aTimer = New System.Threading.Timer(StartTimeCallback, Nothing, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))

                    Do While intSeriesStatue <> 0

                        ' Any exception while reading or parsing is swallowed, and polling
                        ' continues with the state unchanged.
                        Try

                            If SerialPort1.BytesToRead > 10 Then

                                ' Waiting half a second after more than 10 bytes arrive lets the
                                ' rest of the reply reach the buffer before it is read in one go.
                                System.Threading.Thread.Sleep(500)

                                ' An upper bound of BytesToRead gives one more element than is
                                ' read, so the last element stays 0, and the frame offsets below
                                ' count back from that spare byte.
                                ReDim bytIncoming(SerialPort1.BytesToRead)

                                ' With 30 bytes received, bytIncoming has 31 elements: CR LF at 0
                                ' and 1, payload at 2 to 25, CRC at 26 and 27, CR LF at 28 and 29,
                                ' and the spare 0 at 30; bytCRC16_Temp gets the 24 payload bytes.
                                ReDim bytCRC16_Temp(SerialPort1.BytesToRead - 7)

                                SerialPort1.Read(bytIncoming, 0, SerialPort1.BytesToRead)

                                strTemp = System.Text.Encoding.ASCII.GetString(bytIncoming)

                                ' Bytes that arrived after the read are dropped, so they are not
                                ' taken as the start of the next reply.
                                SerialPort1.DiscardInBuffer()

                                For intNumber = 0 To bytIncoming.Length - 8

                                    bytCRC16_Temp(intNumber) = bytIncoming(intNumber + 2)

                                Next

                                ' The CRC covers the payload only; BitConverter.GetBytes gives the
                                ' low byte first on a little-endian machine, and that order must
                                ' match the two bytes before the closing CR LF.
                                bytCRC_Temp = Get_CRC16(bytCRC16_Temp, bytCRC16_Temp.Length)

                                bytCRCGet_Temp = BitConverter.GetBytes(bytCRC_Temp)

                                ' A reply is accepted only when it starts and ends with CR LF and
                                ' carries a matching CRC; strTemp still holds the leading CR LF,
                                ' which is why the first field starts at character 3.
                                If bytIncoming(0) = 13 And bytIncoming(1) = 10 And bytIncoming(bytIncoming.Length - 3) = 13 And _
                                    bytIncoming(bytIncoming.Length - 2) = 10 And bytIncoming(bytIncoming.Length - 5) = bytCRCGet_Temp(0) And bytIncoming(bytIncoming.Length - 4) = bytCRCGet_Temp(1) Then

                                    ' The payload after the opening CR LF is comma separated in a fixed order; each step
                                    ' takes the text before the next comma, then drops it together
                                    ' with the comma.
                                    ReadData.strMachineModel = Mid(strTemp, 3, InStr(strTemp, ",") - 3)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strFirmwareVision = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strMachineTravelX = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strMachineTravelY = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strSystemStatus = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strEngravingStatus = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strMachineCoordinatesX = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strMachineCoordinatesY = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strMachineCoordinatesZ = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strXLimitAlarm = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strYLimitAlarm = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strZLimitAlarm = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strEmergencyStopAlarm = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strEngravingSchedule = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strFreeSpeed = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                    strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                    ReadData.strLaserLowPower = Mid(strTemp, 1, InStr(strTemp, ",") - 1)


                                    ' Replies from this one firmware version end with the axis
                                    ' direction mask, while other versions add a rotation step
                                    ' field after it; the firmware field must already be parsed
                                    ' for this test.
                                    If Not ReadData.strFirmwareVision = "V1.1.1.20180822_release" Then

                                        strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - InStr(strTemp, ",") + 1)

                                        ReadData.strAxisDirectionMask = Mid(strTemp, 1, InStr(strTemp, ",") - 1)

                                        ' The last field has no comma after it; it is taken from
                                        ' after the previous comma with a length of strTemp.Length
                                        ' - 7.
                                        strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - 7)

                                        ReadData.strRotationStep = Mid(strTemp, 1, strTemp.Length)

                                    Else

                                        strTemp = Mid(strTemp, InStr(strTemp, ",") + 1, strTemp.Length - 7)

                                        ReadData.strAxisDirectionMask = Mid(strTemp, 1, strTemp.Length)

                                    End If

                                    ' Setting 0 ends the polling loop and marks success.
                                    intSeriesStatue = 0

                                Else

                                    ' A rejected reply that contains "fault" sets state 6, which
                                    ' triggers a resend below; other rejected data is discarded
                                    ' and polling goes on.
                                    If Not InStr(strTemp, "fault") = 0 Then

                                        intSeriesStatue = 6

                                    End If

                                End If

                            End If

                        Catch ex As Exception

                        End Try

                        ' A fault is answered by resending the same request, going back to state 8
                        ' and counting one more attempt in intSendDataTime.
                        If intSeriesStatue = 6 Then

                            intSeriesStatue = 8

                            SendSeriesData("E32," & y)

                            intSendDataTime = intSendDataTime + 1

                        End If

                        ' This method never sets state 2 itself; whenever it appears, the request
                        ' is resent just as for a fault.
                        If intSeriesStatue = 2 Then

                            intSeriesStatue = 8

                            SendSeriesData("E32," & y)


                            intSendDataTime = intSendDataTime + 1

                        End If

                        ' After the third resend the method gives up: the timer is stopped, the
                        ' counter is reset, and state 1 makes the result False.
                        If intSendDataTime >= 3 Then

                            aTimer.Dispose()

                            intSendDataTime = 0

                            intSeriesStatue = 1

                            Exit Do

                        End If

                    Loop

            End Select

            ' At state 1 the timer was already disposed inside the loop; at state 0 the counter is
            ' reset for the next request, and aTimer is still Nothing when y was not "0".
            If intSeriesStatue = 1 Then

                aTimer.Dispose()

            ElseIf intSeriesStatue = 0 Then

                If aTimer IsNot Nothing Then aTimer.Dispose()
                intSendDataTime = 0

            End If

        End If

        ' On failure the state is forced back to 0, so the wait loop of the next call can proceed.
        If intSeriesStatue = 0 Then

            Return True

        Else

            SendMassageBox(strSendWrong)

            intSeriesStatue = 0

            Return False

        End If


    End Function


#End Region

End Class
