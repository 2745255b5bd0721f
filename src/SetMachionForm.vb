''' <summary>
''' Edits machine settings kept in Data (draw mode, laser low power, axis direction mask, rotation
''' step) and uploads a .bin program to the machine over SerialPort1. Load copies the stored values
''' into the controls, and btnOk_Click copies them back. For an upload, btnRefreshProgram_Click
''' sends the command "E31" through SendData on a worker thread, then sends the file in 256-byte
''' packets through SendProgramData and SendDataByte. The send loops talk to TimerMethod and to
''' other code only through the shared fields intSeriesStatue and intSendDataTime. Status 0 counts
''' as success, 1 as waiting, and 2 or 6 trigger a resend.
''' </summary>
Public Class SetMachionForm

    Private Sub SetMachionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Select Case Data.intDrawMode
            Case enumDrawMode.Gray
                rbtnGray.Checked = True
            Case enumDrawMode.Black
                rbtnBlack.Checked = True
            Case enumDrawMode.Grbl
                rbtnGRBL.Checked = True
        End Select
        ' Val turns a non-numeric string into 0, and the result must lie within the trackbar's
        ' Minimum..Maximum range, or setting Value throws.
        tbarLowLightLevel.Value = CInt(Val(Data.ReadData.strLaserLowPower))

        ' The mask holds bit 0 for X, bit 1 for Y and bit 2 for Z, matching the encoding in
        ' btnOk_Click. Any value other than "0" to "7" leaves the checkboxes unchanged.
        Select Case Data.ReadData.strAxisDirectionMask
            Case "0"
                cboxX.Checked = False
                cboxY.Checked = False
                cboxZ.Checked = False
            Case "1"
                cboxX.Checked = True
                cboxY.Checked = False
                cboxZ.Checked = False
            Case "2"
                cboxX.Checked = False
                cboxY.Checked = True
                cboxZ.Checked = False
            Case "3"
                cboxX.Checked = True
                cboxY.Checked = True
                cboxZ.Checked = False
            Case "4"
                cboxX.Checked = False
                cboxY.Checked = False
                cboxZ.Checked = True
            Case "5"
                cboxX.Checked = True
                cboxY.Checked = False
                cboxZ.Checked = True
            Case "6"
                cboxX.Checked = False
                cboxY.Checked = True
                cboxZ.Checked = True
            Case "7"
                cboxX.Checked = True
                cboxY.Checked = True
                cboxZ.Checked = True
        End Select
        Label6.Text = Data.ReadData.strLaserLowPower
        labMachineModel.Text = Data.ReadData.strMachineModel
        tboxRotationStep.Text = Data.ReadData.strRotationStep
        ' With DialogResult set on the buttons, clicking either one closes a modally shown form
        ' with that result, so the caller can check for OK.
        btnOk.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        labFirmwareVision.Text = Data.ReadData.strFirmwareVision
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If rbtnGray.Checked Then
            Data.intDrawMode = enumDrawMode.Gray
        ElseIf rbtnBlack.Checked Then
            Data.intDrawMode = enumDrawMode.Black
        ElseIf rbtnGRBL.Checked Then
            Data.intDrawMode = enumDrawMode.Grbl
        End If
        Dim intLowLightLevel As Integer
        intLowLightLevel = tbarLowLightLevel.Value
        Data.ReadData.strLaserLowPower = intLowLightLevel.ToString()

        ' Builds the mask Z first, shifting left once for each later axis. For example, with X and
        ' Z checked: Z gives 1, Y shifts it to 2, and X shifts it to 4 and adds 1, giving 5, which
        ' is the "5" case that Load decodes.
        Dim intDir As Integer = 0
        If cboxZ.Checked Then
            intDir = 1
        Else
            intDir = 0
        End If

        If cboxY.Checked Then
            intDir <<= 1
            intDir += 1
        Else
            intDir <<= 1
        End If

        If cboxX.Checked Then
            intDir <<= 1
            intDir += 1
        Else
            intDir <<= 1
        End If
        Data.ReadData.strAxisDirectionMask = intDir.ToString()
        Data.ReadData.strRotationStep = tboxRotationStep.Text
    End Sub

    Private Sub btnChooseProgram_Click(sender As Object, e As EventArgs)
        Dim OpenFileDialog As New OpenFileDialog

        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.CheckPathExists = True
        OpenFileDialog.RestoreDirectory = True
        OpenFileDialog.DefaultExt = "*.*"
        OpenFileDialog.Filter = " ( *.bin)|*.bin"
        OpenFileDialog.ShowDialog()

        ' FileName stays empty when the dialog is cancelled.
        If OpenFileDialog.FileName = "" Then Exit Sub

        If OpenFileDialog.FileName.EndsWith(".bin") Then

            ' The file size limit is 40 * 1024 = 40960 bytes. This keeps the upload at no more
            ' than 161 packets, so the packet index fits in the single byte SendBag(0).
            If FileLen(OpenFileDialog.FileName) > 40 * 1024 Then
                MsgBox("")
                Exit Sub
            End If

            Data.strProgramPath = OpenFileDialog.FileName

        End If
    End Sub

    Private Sub btnRefreshProgram_Click(sender As Object, e As EventArgs)
        ' The whole file is read into memory before anything is sent.
        Dim filestream As New System.IO.FileStream(Data.strProgramPath, IO.FileMode.Open, IO.FileAccess.Read)
        Dim br As New IO.BinaryReader(filestream)
        Dim index As Integer = 0
        Dim nBagSize As Integer = 256
        Cursor = Cursors.WaitCursor
        Dim SendDatadat As Byte() = br.ReadBytes(FileLen(Data.strProgramPath))
        br.Close()
        Dim nBagCount As Integer
        ' A file that is an exact multiple of 256 bytes still gets one extra packet. For example,
        ' 600 bytes gives 2 + 1 = 3 packets, and 512 bytes also gives 3 packets, with the last one
        ' all padding.
        nBagCount = SendDatadat.Length \ nBagSize + 1
        Dim Laser_send As System.Threading.Thread = New Threading.Thread(AddressOf SendData)
        ' SendData is passed as a parameterized thread start, so its Boolean result is discarded.
        ' The outcome is read from intSeriesStatue afterwards.
        Laser_send.Start("E31")

        Laser_send.Join()

        ' The array has nBagSize + 1 = 257 elements: index 0 holds the packet number, and 1..256
        ' hold the data.
        Dim SendBag(nBagSize) As Byte

        While Laser_send.IsAlive

        End While
        ' If the status is non-zero, it is reset to 0 after the error so that the wait loop at the
        ' start of SendData or SendDataByte does not block the next send.
        If intSeriesStatue = 0 Then

        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Cursor = Cursors.Default
            Exit Sub
        End If
        For i As Integer = 0 To (nBagCount - 1)
            SendBag(0) = i
            For j As Integer = 0 To (nBagSize - 1)
                If i * nBagSize + j < SendDatadat.Length Then
                    SendBag(j + 1) = SendDatadat(i * nBagSize + j)
                Else
                    ' Bytes past the end of the file pad the last packet with 255.
                    SendBag(j + 1) = 255
                End If

            Next
            If SendProgramData(SendBag) = True Then

            Else
                MsgBox(strUpDataWrong)
                Cursor = Cursors.Default
                Exit Sub
            End If

        Next
        Cursor = Cursors.Default
    End Sub

    Private Function SendData(ByVal data As String) As Boolean
        ' Waits until no earlier exchange is pending, which means status 0.
        While intSeriesStatue <> 0

        End While
        If intSeriesStatue = 0 Then
            SendSeriesData(data)

            intSeriesStatue = 1
            Dim TimerCallback As System.Threading.TimerCallback = New System.Threading.TimerCallback(AddressOf TimerMethod)
            ' Creates a timer that calls TimerMethod every second while this exchange is waiting.
            Dim TimerItem As System.Threading.Timer = New System.Threading.Timer(TimerCallback, Nothing, System.TimeSpan.FromSeconds(1), System.TimeSpan.FromSeconds(1))

            ' Each 6 or 2 status causes a resend and counts one retry. The third retry ends the
            ' loop in the same pass, so the command goes out at most four times. Giving up sets
            ' the status to 1, which makes the result False.
            While intSeriesStatue <> 0

                If intSeriesStatue = 6 Then

                    intSeriesStatue = 1
                    SendSeriesData(data)
                    intSendDataTime += 1
                End If

                If intSeriesStatue = 2 Then

                    intSeriesStatue = 1
                    SendSeriesData(data)
                    intSendDataTime += 1
                End If

                If intSendDataTime >= 3 Then

                    TimerItem.Dispose()
                    intSendDataTime = 0
                    intSeriesStatue = 1
                    Exit While
                End If
            End While

            If intSeriesStatue = 1 Then

                TimerItem.Dispose()
                Return False

            ElseIf intSeriesStatue = 0 Then

                TimerItem.Dispose()
                intSendDataTime = 0
                Return True
            Else

                Return False
            End If
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Frames an ASCII command as CR LF, the characters, a two-byte CRC16 of the characters only,
    ''' then CR LF. Buffer therefore has Data.Length + 6 elements; for example, "E31" becomes 9
    ''' bytes. Any exception returns False.
    ''' </summary>
    Public Function SendSeriesData(ByVal Data As String) As Boolean

        Try
            Dim start As Integer = 5
            Dim Buffer(Data.Length + start) As Byte
            Dim Countdat(Data.Length - 1) As Byte
            Buffer(0) = 13
            Buffer(1) = 10

            For i As Integer = 0 To Data.Length - 1

                Buffer(i + 2) = Asc(Data(i))
                Countdat(i) = Buffer(i + 2)
            Next
            Dim crc As UInt16 = Get_CRC16(Countdat, Countdat.Length)
            ' BitConverter uses the machine's byte order, so the low byte goes first on
            ' little-endian hosts.
            Dim CheckByte As Byte() = BitConverter.GetBytes(crc)

            Buffer(Buffer.Length - 4) = CheckByte(0)
            Buffer(Buffer.Length - 3) = CheckByte(1)
            Buffer(Buffer.Length - 2) = 13
            Buffer(Buffer.Length - 1) = 10

            SerialPort1.Write(Buffer, 0, Buffer.Length)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs SendDataByte on a worker thread, waits for it, and judges the result by
    ''' intSeriesStatue. It resets the status to 0 on failure, just as btnRefreshProgram_Click does.
    ''' </summary>
    Public Function SendProgramData(ByVal Data As Byte()) As Boolean

        Dim Laser_send As System.Threading.Thread = New Threading.Thread(AddressOf SendDataByte)
        Laser_send.Start(Data)

        Laser_send.Join()

        While Laser_send.IsAlive

        End While
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If


    End Function

    ''' <summary>
    ''' Follows the same retry protocol as SendData, but with a 5-second timer period for the larger
    ''' packets. It also returns False when the status ends at 4.
    ''' </summary>
    Private Function SendDataByte(ByVal data As Byte()) As Boolean
        While intSeriesStatue <> 0

        End While
        If intSeriesStatue = 0 Then
            SendSeriesDataByte(data)
            intSeriesStatue = 1
            Dim TimerCallback As System.Threading.TimerCallback = New System.Threading.TimerCallback(AddressOf TimerMethod)
            Dim TimerItem As System.Threading.Timer = New System.Threading.Timer(TimerCallback, Nothing, System.TimeSpan.FromSeconds(5), System.TimeSpan.FromSeconds(5))

            While intSeriesStatue <> 0

                If intSeriesStatue = 6 Then
                    intSeriesStatue = 1
                    SendSeriesDataByte(data)
                    intSendDataTime += 1
                End If
                If intSeriesStatue = 2 Then
                    intSeriesStatue = 1
                    SendSeriesDataByte(data)
                    intSendDataTime += 1
                End If
                If intSendDataTime >= 3 Then
                    TimerItem.Dispose()
                    intSendDataTime = 0
                    intSeriesStatue = 1
                    Exit While
                End If
            End While
            If intSeriesStatue = 4 Then
                TimerItem.Dispose()
                Return False
            ElseIf intSeriesStatue = 0 Then
                TimerItem.Dispose()
                intSendDataTime = 0
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Frames binary data as CR LF, the marker byte 85, the data, a CRC16 over the marker and data,
    ''' then CR LF. For a 257-byte packet this gives a 264-byte frame. Exceptions are not caught
    ''' here.
    ''' </summary>
    Public Function SendSeriesDataByte(ByVal Data As Byte()) As Boolean


        Dim start As Integer = 6
        Dim Buffer(Data.Length + start) As Byte
        Dim Countdat(Data.Length) As Byte
        Buffer(0) = 13
        Buffer(1) = 10
        Buffer(2) = 85
        Countdat(0) = 85
        For i As Integer = 0 To Data.Length - 1

            Buffer(i + 3) = Data(i)
            Countdat(i + 1) = Buffer(i + 3)
        Next
        Dim crc As UInt16 = Get_CRC16(Countdat, Countdat.Length)
        Dim CheckByte As Byte() = BitConverter.GetBytes(crc)

        Buffer(Buffer.Length - 4) = CheckByte(0)
        Buffer(Buffer.Length - 3) = CheckByte(1)
        Buffer(Buffer.Length - 2) = 13
        Buffer(Buffer.Length - 1) = 10

        SerialPort1.Write(Buffer, 0, Buffer.Length)

        Return True
    End Function

    Private Sub tbarLowLightLevel_Scroll(sender As Object, e As EventArgs) Handles tbarLowLightLevel.Scroll
        ' Keeps the value label in step with the trackbar while it is dragged.
        Label6.Text = tbarLowLightLevel.Value
    End Sub

    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click


    End Sub
End Class
