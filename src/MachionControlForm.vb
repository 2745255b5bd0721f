' Drives a laser machine over a serial port from the controls on this form. Each button, checkbox
' or radio option builds a short text command (M03, E12 with a step, E00 with a box and so on) and
' hands it to SendData on a new worker thread, which the UI thread then joins. SendData frames the
' text through SendSeriesData, then polls the port until the reply holds "ok" or "fault",
' resending after a fault up to three times. The shared flag intSeriesStatue carries the outcome
' back: every command method treats 0 as success, and otherwise shows strSendWrong and puts the
' flag back to 0 for the next exchange. The outline and center commands first derive one covering
' box from the drawing arrays, check its far edge against the machine travel and scale it by
' intAccurance.
Imports System.Threading
Imports System.Text
''' <summary>
''' Command methods here all follow one pattern: start SendData on its own thread, Join it, then
''' read intSeriesStatue. Join blocks the UI thread for the whole exchange, including every resend,
''' so the form does not repaint or take input meanwhile. The outcome is read only from the shared
''' flag, never from SendData's Boolean return value, which the thread drops. SendData will not send
''' a new frame until the flag is 0, so each method has to leave the flag at 0 when it returns.
''' </summary>
Public Class MachionControlForm
    ''' <summary>
    ''' Jogs up by the step in cboxMoveLength. A failed move clears the laser checkbox. If that box
    ''' was ticked, clearing it raises checkboxOpenCloseLaser_CheckedChanged, which sends M05
    ''' through CloseLaser. If the box was already clear, no event follows and nothing more is sent.
    ''' </summary>
    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        ' The machine carmine Move Up
        If MoveUp() Then
        Else
            checkboxOpenCloseLaser.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Sends E12, a comma and the step from cboxMoveLength, unscaled. Val reads the leading number
    ''' of the text with a period as the decimal point, and the invariant ToString writes it back
    ''' the same way. So "2.5" is sent as "E12,2.5" under any system locale, while text with no
    ''' leading number, such as "abc", gives "E12,0". Returns True only when the exchange leaves
    ''' intSeriesStatue at 0.
    ''' </summary>
    Public Function MoveUp() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        ' SendData takes its command through Thread.Start's argument; the thread's return value is
        ' lost, so the shared flag is the only result channel.
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E12," & Val(cboxMoveLength.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
        ' Join returns only after SendData has finished, so by the next line the thread is already
        ' ended and the loop below exits at once.
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        ' 0 means a reply with "ok" arrived. Any other value, 1 after three resends or a status
        ' still set when the worker ended, counts as failure.
        If intSeriesStatue = 0 Then
            Return True

        Else
            SendMassageBox(strSendWrong)
            ' Clearing the flag here is required. SendData begins by spinning while
            ' intSeriesStatue is nonzero, so leaving it at 1 would stall the next command's
            ' worker, and with it the UI thread that joins that worker.
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Ticking sends M03 and clearing sends M05. If M03 fails, setting Checked to False raises this
    ''' handler again on the cleared box, so M05 is sent as well. If M05 fails, the box is already
    ''' clear, so the assignment raises no event and nothing further is sent.
    ''' </summary>
    Private Sub checkboxOpenCloseLaser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkboxOpenCloseLaser.CheckedChanged
        ' The machine carmine ON/OFF
        If checkboxOpenCloseLaser.Checked Then
            ' On success the box stays ticked, matching the state the machine has confirmed with
            ' "ok".
            If OpenLaser() Then
            Else
                checkboxOpenCloseLaser.Checked = False
            End If
        Else
            If CloseLaser() Then
            Else
                checkboxOpenCloseLaser.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the bare command M03. Returns True on an "ok" reply. On failure it shows strSendWrong
    ''' and resets the flag, so the caller only has to undo its control.
    ''' </summary>
    Public Function OpenLaser() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("M03")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the bare command M05 in the same way as OpenLaser. It is reached both when the user
    ''' clears the laser box and, indirectly, after any failed jog or reset, because those clear the
    ''' box.
    ''' </summary>
    Public Function CloseLaser() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("M05")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs on a worker thread and performs one request and reply exchange. The status values used
    ''' here are: 0 for idle or an "ok" reply, 1 while waiting or after giving up, 6 for a "fault"
    ''' reply, and 2, which is handled like 6. A Timer calls TimerMethod every second, starting one
    ''' second after the send, until the exchange ends. intSendDataTime counts the resends of this
    ''' exchange and is cleared on both exits. The method returns True after "ok" and False when it
    ''' gives up.
    ''' </summary>
    Private Function SendData(ByVal data As String) As Boolean
        ' Busy-waits until no other exchange holds the flag. After any completed command method
        ' the flag is already 0, so this ends at once unless another worker is mid-exchange.
        Do While intSeriesStatue <> 0
        Loop
        If intSeriesStatue = 0 Then
            ' The frame is written before the flag is raised to 1. The return value of
            ' SendSeriesData is not checked, so a failed write still waits for a reply.
            SendSeriesData(data)
            intSeriesStatue = 1
            Dim CallBack As New TimerCallback(AddressOf TimerMethod)
            ' Due time and period are both one second. The timer lives until one of the Dispose
            ' calls below.
            Dim ReportingTimer As New Timer(CallBack, Nothing, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))
            Do While intSeriesStatue <> 0
                ' Polls without any delay between checks. A reply is only taken once more than 7
                ' bytes are waiting, so a shorter reply stays in the buffer until more bytes
                ' arrive.
                Try
                    If (SerialPort1.BytesToRead > 7) Then
                        ' ReDim takes an upper bound, so the array has BytesToRead + 1 elements
                        ' and its last byte normally stays 0, which decodes as a NUL character
                        ' after the text.
                        ReDim bytIncoming(SerialPort1.BytesToRead)
                        SerialPort1.Read(bytIncoming, 0, SerialPort1.BytesToRead)
                        ' Decoded as ASCII, one character per byte. Bytes above 127 turn into "?",
                        ' which cannot match either keyword.
                        Dim incoming As String = System.Text.Encoding.ASCII.GetString(bytIncoming)
                        ' Anything that arrived after the Read is thrown away, so each poll judges
                        ' only what was read in one go.
                        SerialPort1.DiscardInBuffer()
                        ' InStr returns 0 when the word is absent, and vbFalse is 0, so these
                        ' tests mean "contains". "ok" is tested first, so a read holding both
                        ' words counts as success.
                        If InStr(incoming, "ok") <> vbFalse Then
                            intSeriesStatue = 0
                        ElseIf InStr(incoming, "fault") <> vbFalse Then
                            intSeriesStatue = 6
                        End If
                    End If
                Catch ex As Exception

                End Try
                ' A "fault" reply (6) and a status of 2 both put the flag back to 1, write the
                ' same frame again and count one resend. While the flag is 1, the loop simply
                ' keeps polling.
                If intSeriesStatue = 6 Then
                    intSeriesStatue = 1
                    SendSeriesData(data)
                    intSendDataTime = intSendDataTime + 1
                End If
                If intSeriesStatue = 2 Then
                    intSeriesStatue = 1
                    SendSeriesData(data)
                    intSendDataTime = intSendDataTime + 1
                End If
                ' After three resends the exchange is abandoned with status 1, which callers treat
                ' as failure. intSendDataTime is cleared here and on success.
                If intSendDataTime >= 3 Then
                    ' Example: three "fault" replies in a row raise the count to 1, 2 and then 3.
                    ' At 3 the loop ends right after the third resend without waiting for its
                    ' reply, so the command went out four times in all.
                    ReportingTimer.Dispose()
                    intSendDataTime = 0
                    intSeriesStatue = 1
                    Exit Do
                End If

            Loop
            ' The loop ends either through its condition with status 0 or through the exit above
            ' with status 1, so one of these two branches runs. Both dispose of the timer, and
            ' only success clears the counter here.
            If intSeriesStatue = 1 Then
                ReportingTimer.Dispose()
                Return False
            ElseIf intSeriesStatue = 0 Then
                ReportingTimer.Dispose()
                intSendDataTime = 0
                Return True
            End If
        Else

        End If
    End Function
    ''' <summary>
    ''' Frames one command and writes it to SerialPort1. The frame is CR LF, one byte per character,
    ''' a 16-bit CRC from Get_CRC16 over the payload bytes only, then CR LF, for Data.Length + 6
    ''' bytes in all. Example: "M03" becomes 9 bytes: 13, 10, 'M', '0', '3', two CRC bytes at
    ''' indexes 5 and 6, then 13 and 10 at indexes 7 and 8. Any exception, for instance from writing
    ''' to a closed port, makes it return False.
    ''' </summary>
    Public Function SendSeriesData(ByVal Data As String) As Boolean
        Try
            ' k sets the upper bound of the frame array to Data.Length + 5, which gives two
            ' leading bytes, the payload, two CRC bytes and two trailing bytes.
            Dim k As Integer = 5

            Dim originaldata(Data.Length + k) As Byte
            ' Holds the payload alone, without the CR LF around it, so the checksum covers only
            ' the command text.
            Dim senddata(Data.Length - 1) As Byte
            ' Each frame starts with CR (13) and LF (10).
            originaldata(0) = 13
            originaldata(1) = 10


            For index As Integer = 0 To Data.Length - 1

                ' Asc gives the character code. The commands built in this form use only digits,
                ' letters, commas, periods and minus signs, so each code fits in one byte.
                originaldata(index + 2) = Asc(Data(index))
                senddata(index) = originaldata(index + 2)
            Next

            Dim CRC As UInt16
            ' The length passed is the whole payload array. For "E00,100,50,600,400" the CRC
            ' covers those 18 characters.
            CRC = Get_CRC16(senddata, senddata.Length)
            Dim convertByte() As Byte
            ' BitConverter.GetBytes uses the machine's byte order. On a little-endian PC the low
            ' byte of the CRC lands at Length - 4 and the high byte at Length - 3.
            convertByte = BitConverter.GetBytes(CRC)
            originaldata(originaldata.Length - 4) = convertByte(0)
            originaldata(originaldata.Length - 3) = convertByte(1)

            ' The frame ends with the same CR LF pair that opens it.
            originaldata(originaldata.Length - 2) = 13
            originaldata(originaldata.Length - 1) = 10
            ' The whole frame is written in one call. Replies are handled by SendData, not here.
            SerialPort1.Write(originaldata, 0, originaldata.Length)
            Return True
        Catch ex As Exception
            ' Failures are reported only through this return value; nothing is shown to the user
            ' from here.
            Return False
        End Try
    End Function
    Private Sub MachionControlForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainForm.RefreshButton()
    End Sub

    ''' <summary>
    ''' Checking starts the outline. GRBL draw mode takes its box from the GRBL globals, and any
    ''' other mode derives it from the drawn objects. Unchecking, which also happens when another
    ''' radio button in the same container is picked, sends E03. A failed start clears the button,
    ''' which raises this handler again and so also sends E03. A failed stop leaves the button clear
    ''' with no further event.
    ''' </summary>
    Private Sub rbtnFramLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnFramLocation.CheckedChanged

        If rbtnFramLocation.Checked Then
            ' intDrawMode decides where the box comes from: StartGRBLFramLocation reads the GRBL
            ' globals, while StartFramLocation scans the drawing arrays.
            If (intDrawMode = enumDrawMode.Grbl) Then
                If StartGRBLFramLocation() Then
                Else
                    rbtnFramLocation.Checked = False
                End If
            Else
                If StartFramLocation() Then
                Else
                    rbtnFramLocation.Checked = False
                End If
            End If

        Else
            ' Reached when the button is cleared by the user, by another option in its group, or
            ' by a failed start above.
            If StopFramLocation() Then

            Else
                rbtnFramLocation.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one box covering every drawn object, checks its far corner against the machine
    ''' travel, then sends E00 with start X, start Y, width and height. Each of these is multiplied
    ''' by intAccurance and rounded by CInt, which sends halves to the even integer. Example with
    ''' intAccurance 10: a text at (10, 20) sized 30 x 10 and a picture at (50, 5) sized 20 x 40
    ''' give a box from (10, 5) to (70, 45), sent as "E00,100,50,600,400".
    ''' </summary>
    Public Function StartFramLocation() As Boolean
        ' Start corners begin at the far side of the form and end corners at 0, so any picture
        ' widens the box. With intPictureCount 0 there is no box, so nothing is sent and False is
        ' returned.
        If intPictureCount = 0 Then
            Return False
        End If
        ' The box is kept in shared fields, so after this call they hold the last computed box.
        ' StartCenterLocation resets and overwrites the same fields.
        intStartPointXFram = intActiveFormW
        intStartPointYFram = intActiveFormH
        intEndPointXFram = 0
        intEndPointYFram = 0
        ' For each object, s1 and s2 become its left and top and e1 and e2 its right and bottom,
        ' in the units of the drawing arrays. The box then only grows to include them.
        For index As Integer = 0 To intPictureCount - 1
            Dim e1 As Single
            Dim e2 As Single
            Dim s1 As Single
            Dim s2 As Single
            ' Each object type has its own edge rules. Text and pictures use position plus size,
            ' while ellipses, lines and rectangles also add the stroke width.
            Select Case intContainType(index)
                Case ContainType.Text
                    e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                    e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                    s1 = sigPictureDrawStartPositionX(index)
                    s2 = sigPictureDrawStartPositiony(index)
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    ' A negative width or height means the object extends back from its position,
                    ' so that axis is rebuilt as position + size to position, overriding the
                    ' clamps above. For example, X 40 with width -15 gives s1 25 and e1 40. With a
                    ' zero width or height none of the four cases match, and the clamped values
                    ' stand as computed.
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Pictures are bounded exactly as text is: position plus size, clamped to the
                ' form, with the same sign cases.
                Case ContainType.Picture
                    e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                    e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                    s1 = sigPictureDrawStartPositionX(index)
                    s2 = sigPictureDrawStartPositiony(index)
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Ellipses, lines and rectangles widen the span by sigLineWidth on every side, and
                ' here a zero size counts as positive. Example: X 10, width 20 and line width 2
                ' give s1 8 and e1 32. X 10 with width -20 gives s1 -12 and e1 12 at this stage.
                Case ContainType.Ellipse
                    If ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    End If
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    ' The clamp tests the object's position, not s1. A stroke at X 1 with line
                    ' width 2 therefore keeps s1 at -1, and the box can start below 0.
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    ' This repeats the sign check used for text. When exactly the width is
                    ' negative (with height > 0), X is rebuilt without padding, so the X 10, width
                    ' -20 example ends as -10 to 10. When both sizes are positive, the padded
                    ' values stand.
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Lines take the same stroke padding, clamps and sign checks as ellipses, step for
                ' step.
                Case ContainType.Line
                    If ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    End If
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Rectangles take the same stroke padding, clamps and sign checks as ellipses and
                ' lines.
                Case ContainType.Rectangle
                    If ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    End If

                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
            End Select

            ' Keep the smallest start and the largest end seen so far. Because the start begins at
            ' the form size and the end at 0, the first object replaces all four unless its start
            ' is past the form size or its end is below 0.
            If s1 < intStartPointXFram Then
                intStartPointXFram = s1
            End If
            If s2 < intStartPointYFram Then
                intStartPointYFram = s2
            End If
            If e1 > intEndPointXFram Then
                intEndPointXFram = e1
            End If
            If e2 > intEndPointYFram Then
                intEndPointYFram = e2
            End If

        Next
        ' Only the far edges are compared with machine travel. An oversized job shows strlarge and
        ' returns False, so the option is cleared and no outline command is sent.
        If intEndPointXFram > Val(ReadData.strMachineTravelX) Or intEndPointYFram > Val(ReadData.strMachineTravelY) Then
            ' Val of a travel setting that is not numeric gives 0. In that case any box whose far
            ' edge is above 0 is refused here.
            SendMassageBox(strlarge)
            Return False
        Else
            Dim thrSendLaserData As System.Threading.Thread
            thrSendLaserData = New Thread(AddressOf SendData)
            ' The fields are start X, start Y, end minus start X and end minus start Y, so the
            ' machine receives a position and a size rather than two corners.
            thrSendLaserData.Start("E00" & "," & CInt(intStartPointXFram * intAccurance).ToString & "," & CInt(intStartPointYFram * intAccurance).ToString & "," & CInt((intEndPointXFram - intStartPointXFram) * intAccurance).ToString & "," & CInt((intEndPointYFram - intStartPointYFram) * intAccurance).ToString)
            thrSendLaserData.Join()
            Do While (thrSendLaserData.IsAlive)
            Loop
            If intSeriesStatue = 0 Then
                Return True
            Else
                SendMassageBox(strSendWrong)
                intSeriesStatue = 0
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Sends E00 with a box taken from the globals GRBLX, GRBLY, GRBLWidth and GRBLHeight. Unlike
    ''' StartFramLocation, it has no empty-drawing guard and no machine-travel check before sending.
    ''' </summary>
    Public Function StartGRBLFramLocation() As Boolean
        Dim GRBLArrayX As Single = 0
        Dim GRBLArrayY As Single = 0
        Dim GRBLArrayXMin As Single = 0
        Dim GRBLArrayYMin As Single = 0
        For index As Integer = 0 To strGRBLCommand.Length - 1
            If strGRBLCommand(index).X > GRBLArrayX Then
                GRBLArrayX = strGRBLCommand(index).X
            End If
            If strGRBLCommand(index).Y > GRBLArrayY Then
                GRBLArrayY = strGRBLCommand(index).Y
            End If
        Next
        GRBLArrayXMin = GRBLArrayX
        GRBLArrayYMin = GRBLArrayY
        Dim addxyStatue As Integer = 0
        For index As Integer = 0 To strGRBLCommand.Length - 2
            Dim strGRBLCommandnow As String
            strGRBLCommandnow = LTrim(Trim(strGRBLCommand(index).strCommand))
            If strGRBLCommandnow = "G0" Or strGRBLCommandnow = "G1" Or strGRBLCommandnow = "G2" Or strGRBLCommandnow = "G3" Then
                If (strGRBLCommandnow = "G0") And strGRBLCommand(index).X = 0 And strGRBLCommand(index).Y = 0 Then
                    If addxyStatue = 0 Then
                        addxyStatue = 1
                    Else
                        GRBLArrayXMin = 0
                        GRBLArrayYMin = 0
                    End If

                Else
                    If strGRBLCommand(index).X < GRBLArrayXMin Then
                        GRBLArrayXMin = strGRBLCommand(index).X
                    End If
                    If strGRBLCommand(index).Y < GRBLArrayYMin Then
                        GRBLArrayYMin = strGRBLCommand(index).Y

                    End If
                End If

            End If
        Next

        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        ' The start X is moved back by 5 while the width is still GRBLWidth - GRBLX, so the right
        ' edge lands at GRBLWidth - 5. Example with intAccurance 10 and GRBLX 20, GRBLY 10,
        ' GRBLWidth 120, GRBLHeight 60: "E00,150,100,1000,500".
        thrSendLaserData.Start("E00" & "," & CInt((GRBLX - 5) * intAccurance).ToString & "," & CInt(GRBLY * intAccurance).ToString & "," & CInt((GRBLWidth - GRBLX) * intAccurance).ToString & "," & CInt((GRBLHeight - GRBLY) * intAccurance).ToString)
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' E03 ends the outline. StopCenterLocation and StopAnyLocation send the very same command, so
    ''' the machine is not told which mode is being left.
    ''' </summary>
    Public Function StopFramLocation() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E03")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Jogs down by the step in cboxMoveLength. A failure clears the laser checkbox, which sends
    ''' M05 if that box was ticked.
    ''' </summary>
    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        'The machine Move Down
        If MoveDown() Then
        Else
            checkboxOpenCloseLaser.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Sends E13 with the unscaled step from cboxMoveLength, formatted as in MoveUp. A step of "5"
    ''' gives "E13,5".
    ''' </summary>
    Public Function MoveDown() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E13," & Val(cboxMoveLength.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True

        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Jogs left. The same failure handling as the other jog buttons applies: the laser checkbox is
    ''' cleared.
    ''' </summary>
    Private Sub btnMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveLeft.Click
        ' The machine Move Left
        If MoveLeft() = True Then
        Else
            checkboxOpenCloseLaser.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Sends E10 with the unscaled step. A step of "0.5" gives "E10,0.5" on any locale, because of
    ''' the invariant formatting.
    ''' </summary>
    Public Function MoveLeft() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E10," & Val(cboxMoveLength.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True

        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If

    End Function

    ''' <summary>
    ''' Jogs right. A failure clears the laser checkbox like the other jog buttons.
    ''' </summary>
    Private Sub btnMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveRight.Click
        'The machine Move Right
        If MoveRight() = True Then
        Else
            checkboxOpenCloseLaser.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' Sends E11 with the unscaled step, read and formatted the same way as in the other jog
    ''' methods.
    ''' </summary>
    Public Function MoveRight() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E11," & Val(cboxMoveLength.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True

        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If

    End Function

    ''' <summary>
    ''' Works like the outline button, but with E01 and E03. A failed start clears the button, which
    ''' re-enters this handler and also sends E03.
    ''' </summary>
    Private Sub rbtnCenterLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCenterLocation.CheckedChanged
        If rbtnCenterLocation.Checked Then
            If StartCenterLocation() Then
            Else
                rbtnCenterLocation.Checked = False
            End If

        Else
            If StopCenterLocation() Then
            Else
                rbtnCenterLocation.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends E03 and, on failure, shows strSendWrong and resets the shared flag like every other
    ''' command method.
    ''' </summary>
    Public Function StopCenterLocation() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E03")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Derives the same covering box as StartFramLocation, case for case, but sends E01. There is
    ''' no empty-drawing guard: with intPictureCount 0 the loop does not run, the start stays at the
    ''' form size and the end at 0. The travel check then passes, and the command carries the
    ''' negated form size as width and height. Example with a 100 x 80 form and intAccurance 10:
    ''' "E01,1000,800,-1000,-800".
    ''' </summary>
    Public Function StartCenterLocation() As Boolean
        intStartPointXFram = intActiveFormW
        intStartPointYFram = intActiveFormH
        intEndPointXFram = 0
        intEndPointYFram = 0
        For index As Integer = 0 To intPictureCount - 1
            Dim e1 As Single
            Dim e2 As Single
            Dim s1 As Single
            Dim s2 As Single
            ' The cases below match those in StartFramLocation line for line, so any change to one
            ' box rule has to be made in both functions.
            Select Case intContainType(index)
                Case ContainType.Text
                    e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                    e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                    s1 = sigPictureDrawStartPositionX(index)
                    s2 = sigPictureDrawStartPositiony(index)
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                Case ContainType.Picture
                    e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                    e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                    s1 = sigPictureDrawStartPositionX(index)
                    s2 = sigPictureDrawStartPositiony(index)
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Ellipse edges are padded by sigLineWidth, then clamped and re-signed exactly as
                ' in the outline version.
                Case ContainType.Ellipse
                    If ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    End If
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    ' Just as for the outline, a negative size replaces that axis with the
                    ' unpadded span from position + size to position.
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Lines are padded, clamped and re-signed the same way as ellipses.
                Case ContainType.Line
                    If ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    End If
                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
                ' Rectangles are padded, clamped and re-signed the same way as ellipses and lines.
                Case ContainType.Rectangle
                    If ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) >= 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) >= 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) - sigLineWidth(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        e1 = sigPictureDrawStartPositionX(index) + sigLineWidth(index)
                        e2 = sigPictureDrawStartPositiony(index) + sigLineWidth(index)
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index) - sigLineWidth(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index) - sigLineWidth(index)
                    End If

                    If (e1 > intActiveFormW) Then
                        e1 = intActiveFormW
                    End If
                    If (e2 > intActiveFormH) Then
                        e2 = intActiveFormH
                    End If
                    If (sigPictureDrawStartPositionX(index) < 0) Then
                        s1 = 0
                    End If
                    If (sigPictureDrawStartPositiony(index)) < 0 Then
                        s2 = 0
                    End If
                    If ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) > 0)) Then

                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) > 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) > 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    ElseIf ((sigDrawPictureSizeWidth(index) < 0) And (sigDrawPictureSizeHeight(index) < 0)) Then
                        s1 = sigPictureDrawStartPositionX(index) + sigDrawPictureSizeWidth(index)
                        e1 = sigPictureDrawStartPositionX(index)
                        s2 = sigPictureDrawStartPositiony(index) + sigDrawPictureSizeHeight(index)
                        e2 = sigPictureDrawStartPositiony(index)
                    End If
            End Select

            ' The running minimum and maximum here fill the same shared fields that the outline
            ' uses.
            If s1 < intStartPointXFram Then
                intStartPointXFram = s1
            End If
            If s2 < intStartPointYFram Then
                intStartPointYFram = s2
            End If
            If e1 > intEndPointXFram Then
                intEndPointXFram = e1
            End If
            If e2 > intEndPointYFram Then
                intEndPointYFram = e2
            End If

        Next

        ' As for the outline, an oversized job shows strlarge, returns False and sends no E01.
        If intEndPointXFram > Val(ReadData.strMachineTravelX) Or intEndPointYFram > Val(ReadData.strMachineTravelY) Then
            SendMassageBox(strlarge)
            Return False
        Else
            Dim thrSendLaserData As System.Threading.Thread
            thrSendLaserData = New Thread(AddressOf SendData)
            ' E01 uses the same field order as E00: start X, start Y, width and height, all scaled
            ' by intAccurance and rounded by CInt.
            thrSendLaserData.Start("E01" & "," & CInt(intStartPointXFram * intAccurance).ToString & "," & CInt(intStartPointYFram * intAccurance).ToString & "," & CInt((intEndPointXFram - intStartPointXFram) * intAccurance).ToString & "," & CInt((intEndPointYFram - intStartPointYFram) * intAccurance).ToString)
            thrSendLaserData.Join()
            Do While (thrSendLaserData.IsAlive)
            Loop
            If intSeriesStatue = 0 Then
                Return True
            Else
                SendMassageBox(strSendWrong)
                intSeriesStatue = 0
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Nothing is sent from this handler; the move happens in btnAnyLocation_Click. Checking
    ''' enables the coordinate boxes and their button, and unchecking disables them.
    ''' </summary>
    Private Sub rbtnAnyLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnAnyLocation.CheckedChanged
        If rbtnAnyLocation.Checked Then
            btnAnyLocation.Enabled = True
            tboxAnyLocationX.Enabled = True
            tboxAnyLocationY.Enabled = True
            ' intButtonClickStatue becomes AnyLocation only when strActiveStatue.bolHaveActive is
            ' set; otherwise it stays Selected even with this option checked.
            If strActiveStatue.bolHaveActive Then
                intButtonClickStatue = enumButtonClickStatue.AnyLocation
            Else
                intButtonClickStatue = enumButtonClickStatue.Selected
            End If
        Else
            ' Leaving this option always returns intButtonClickStatue to Selected.
            btnAnyLocation.Enabled = False
            tboxAnyLocationX.Enabled = False
            tboxAnyLocationY.Enabled = False
            intButtonClickStatue = enumButtonClickStatue.Selected
        End If
    End Sub

    ''' <summary>
    ''' Runs when Cancel is both checked and unchecked. It sends E03 unless intButtonClickStatue is
    ''' AnyLocation.
    ''' </summary>
    Private Sub rbtCancel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtCancel.CheckedChanged
        If intButtonClickStatue = enumButtonClickStatue.AnyLocation Then
        Else
            ' The Boolean result is dropped, so a failure shows only strSendWrong from
            ' StopAnyLocation and the radio button keeps its new state.
            StopAnyLocation()
        End If
    End Sub

    ''' <summary>
    ''' Sends E03 and reports success as intSeriesStatue 0. On failure it shows strSendWrong and
    ''' resets the flag.
    ''' </summary>
    Public Function StopAnyLocation() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E03")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function
    ''' <summary>
    ''' Ticking sends M08 and clearing sends M09. A failed M08 clears the box, which re-enters this
    ''' handler and sends M09. A failed M09 leaves the box clear with no further event.
    ''' </summary>
    Private Sub cboxCoolant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxCoolant.CheckedChanged
        If cboxCoolant.Checked Then
            If OpenCoolant() Then
            Else
                cboxCoolant.Checked = False
            End If
        Else
            If CloseCoolant() Then
            Else
                cboxCoolant.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the bare command M08, with the same result handling as the laser commands.
    ''' </summary>
    Public Function OpenCoolant() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("M08")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the bare command M09. It is reached when the user clears the coolant box or after a
    ''' failed M08.
    ''' </summary>
    Public Function CloseCoolant() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("M09")
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Moves to the coordinates typed in the two boxes. Val turns text with no leading number into
    ''' 0.
    ''' </summary>
    Private Sub btnAnyLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnyLocation.Click

        ' Only the upper bounds are checked against the machine travel, so negative coordinates go
        ' through.
        If Val(tboxAnyLocationX.Text) > Val(ReadData.strMachineTravelX) Or Val(tboxAnyLocationY.Text) > Val(ReadData.strMachineTravelY) Then
            SendMassageBox(strlarge)
            Return
        End If
        ' Unlike jog steps, which are sent as typed, these coordinates are multiplied by
        ' intAccurance first. Example with intAccurance 10: X "12.5" and Y "3" send "E02,125,30".
        ' The Boolean result is not used.
        SendAnyLocationData(Val(tboxAnyLocationX.Text) * intAccurance, Val(tboxAnyLocationY.Text) * intAccurance)
        Return
    End Sub

    ''' <summary>
    ''' Expects coordinates that are already scaled by intAccurance.
    ''' </summary>
    Public Function SendAnyLocationData(ByVal x As Single, ByVal y As Single) As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        ' CInt rounds halves to even, so a scaled 12.5 is sent as 12 and 13.5 as 14.
        thrSendLaserData.Start("E02," & CInt(x).ToString & "," & CInt(y).ToString)
        thrSendLaserData.Join()
        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function
    Private Sub cboxMoveLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxMoveLength.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Sends E05. As with the jog buttons, a failure clears the laser checkbox and so may also send
    ''' M05.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        If ResetLocalization() Then
        Else
            checkboxOpenCloseLaser.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Sends the bare command E05, with the same result handling as every other command method.
    ''' </summary>
    Public Function ResetLocalization() As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E05")
        thrSendLaserData.Join()

        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clicking the picture only shows strResetHelp; nothing is sent to the machine.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        SendMassageBox(strResetHelp)
    End Sub

    ''' <summary>
    ''' Sends E06, a comma and x as given, with no check on x. This form passes only "1" or "0".
    ''' </summary>
    Public Function SendRollingRotation(ByVal x As String) As Boolean
        Dim thrSendLaserData As System.Threading.Thread
        thrSendLaserData = New Thread(AddressOf SendData)
        thrSendLaserData.Start("E06," & x)
        thrSendLaserData.Join()

        Do While (thrSendLaserData.IsAlive)
        Loop
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Ticking sends E06,1 and clearing sends E06,0. Unlike the other checkboxes, a failure leaves
    ''' the box as the user set it, after the strSendWrong message from SendRollingRotation.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxRollingRotation.CheckedChanged
        ' The command is sent only when ReadData.strFirmwareVision differs from this one release
        ' string. For that release, toggling the box sends nothing at all.
        If ReadData.strFirmwareVision <> "V1.1.1.20180822_release" Then
            If cboxRollingRotation.Checked Then
                If SendRollingRotation("1") Then
                Else
                    Exit Sub
                End If
            Else
                If SendRollingRotation("0") Then
                Else
                    Exit Sub
                End If
            End If
        End If
    End Sub


End Class
