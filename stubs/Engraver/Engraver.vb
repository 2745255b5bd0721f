' Device stand-in: plays the laser engraver's side of the program's serial protocol, for runs and
' tests where no engraver is attached. stubs/engraver starts it on a pty pair that socat links as the
' serial port. Frames are CR LF, payload, CRC-16/MODBUS of the payload (low byte first), CR LF. It
' answers the handshake, acks each command, image packet and G-code line with a framed "ok", answers
' E32 from the machine's state, and keeps that state as the commands change it. It prints one line for
' each frame it gets. Operator lines on its input (for tests): "fault N" answers the next N frames
' with "fault", "mute N" leaves them unanswered, "garble N" sends their replies with a wrong CRC.
Imports System.IO
Imports System.Threading
Imports System.Globalization

Module Engraver
    ' The machine: its information, settings and head position (mm).
    Dim model As String = "StandIn-1", firmware As String = "V1.2.0_release"
    Dim travelX As Double = 400, travelY As Double = 300
    Dim x, y As Double
    Dim freeSpeed As String = "3000", lowPower As String = "10", axisMask As String = "0", rotationStep As String = "800"
    Dim dpi As Integer = 10
    Dim power As String = "100", speed As String = "7000"
    Dim laser, coolant, rotary As Boolean
    Dim moving, engraving As Integer
    ' The job being received.
    Dim regions, regX, regY, regW, regH, lastSer, gcodeLines As Integer
    Dim regData As New List(Of Byte)
    Dim jobBytes, jobBits, expected As Long
    Dim faults, mutes, garbles As Integer

    Dim port As FileStream
    ReadOnly inbuf As New List(Of Byte)
    Dim lastByte As Date

    Sub Main(ByVal args() As String)
        port = New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Dim t As New Thread(AddressOf ReadPort) With {.IsBackground = True}
        t.Start()
        t = New Thread(AddressOf ReadOperator) With {.IsBackground = True}
        t.Start()
        Console.WriteLine("engraver stand-in ready on " & args(args.Length - 1))
        Do
            Dim frame() As Byte, bad As Boolean = False
            SyncLock inbuf
                frame = TakeFrame(bad)
            End SyncLock
            If frame IsNot Nothing Then
                Handle(frame)
            ElseIf bad Then
                Say("(bad frame)", "CRC check failed -> fault")
                SendText("fault")
            Else
                Thread.Sleep(5)
            End If
        Loop
    End Sub

    Sub ReadPort()
        Dim b(4095) As Byte
        Do
            Dim n As Integer = 0
            Try
                n = port.Read(b, 0, b.Length)
            Catch
            End Try
            If n <= 0 Then Thread.Sleep(20) : Continue Do
            SyncLock inbuf
                inbuf.AddRange(b.Take(n))
                lastByte = Now
            End SyncLock
        Loop
    End Sub

    Sub ReadOperator()
        Do
            Dim l As String = Console.ReadLine()
            If l Is Nothing Then Return
            Dim w() As String = l.Trim().Split(" "c)
            Dim n As Integer = If(w.Length > 1, CInt(Val(w(1))), 1)
            Select Case w(0)
                Case "fault" : faults = n
                Case "mute" : mutes = n
                Case "garble" : garbles = n
            End Select
        Loop
    End Sub

    ' Payload bytes are not escaped, so a frame ends at the first CR LF whose two bytes before it are
    ' the CRC of what lies between. A quiet buffer ending in CR LF with no such end is a bad frame.
    Function TakeFrame(ByRef bad As Boolean) As Byte()
        While inbuf.Count >= 2 AndAlso Not (inbuf(0) = 13 AndAlso inbuf(1) = 10)
            inbuf.RemoveAt(0)
        End While
        For e As Integer = 7 To inbuf.Count
            If inbuf(e - 2) = 13 AndAlso inbuf(e - 1) = 10 Then
                Dim p() As Byte = inbuf.GetRange(2, e - 6).ToArray()
                Dim c As Integer = Crc(p)
                If inbuf(e - 4) = (c And 255) AndAlso inbuf(e - 3) = (c >> 8) Then
                    inbuf.RemoveRange(0, e)
                    Return p
                End If
            End If
        Next
        If inbuf.Count >= 7 AndAlso inbuf(inbuf.Count - 1) = 10 AndAlso (Now - lastByte).TotalMilliseconds > 200 Then
            inbuf.Clear()
            bad = True
        End If
        Return Nothing
    End Function

    Function Crc(ByVal p() As Byte) As Integer
        Dim c As Integer = &HFFFF
        For Each b As Byte In p
            c = c Xor b
            For i As Integer = 1 To 8
                c = If((c And 1) <> 0, (c >> 1) Xor &HA001, c >> 1)
            Next
        Next
        Return c
    End Function

    Sub Send(ByVal p() As Byte)
        Dim c As Integer = Crc(p)
        Dim f() As Byte = New Byte() {13, 10}.Concat(p).Concat(New Byte() {CByte(c And 255), CByte(c >> 8), 13, 10}).ToArray()
        If garbles > 0 Then
            garbles -= 1
            f(f.Length - 4) = f(f.Length - 4) Xor CByte(&HFF)
            Console.WriteLine("    (reply sent with a wrong CRC)")
        End If
        port.Write(f, 0, f.Length)
        port.Flush()
    End Sub

    Sub SendText(ByVal s As String)
        Send(Text.Encoding.ASCII.GetBytes(s))
    End Sub

    Sub Say(ByVal what As String, ByVal note As String)
        Console.WriteLine(what.PadRight(24) & " " & note)
    End Sub

    Function Num(ByVal d As Double) As String
        Return d.ToString("0.##", CultureInfo.InvariantCulture)
    End Function

    Function Head() As String
        Return "head at X " & Num(x) & " Y " & Num(y)
    End Function

    ' The five handshake variants: a weighted sum of ten bytes (some squared or cubed), and the
    ' factors K, M of the answer A = sum * K + Mix(own bytes) * M.
    Function Mix(ByVal ss As Integer, ByVal r() As Integer) As Integer
        Select Case ss
            Case 1 : Return 3 * r(0) + 4 * r(1) + 11 * r(2) + 14 * r(3) + 6 * r(4) + 8 * r(5) + 31 * r(6) + 22 * r(7) + 17 * r(8) + 34 * r(9) + 2001
            Case 2 : Return 3 * r(0) + 4 * r(1) * r(1) + 11 * r(2) + 14 * r(3) * r(3) * r(3) + 6 * r(4) + 8 * r(5) * r(5) + 31 * r(6) + 22 * r(7) + 17 * r(8) + 34 * r(9) + 2002
            Case 3 : Return 2 * r(0) + 3 * r(1) + 5 * r(2) + 4 * r(3) + 9 * r(4) + 24 * r(5) + 12 * r(6) + 11 * r(7) + 9 * r(8) + 10 * r(9) + 2003
            Case 4 : Return 2 * r(0) + 3 * r(1) + 5 * r(2) * r(2) * r(2) + 4 * r(3) + 9 * r(4) * r(4) + 24 * r(5) + 12 * r(6) * r(6) + 11 * r(7) + 9 * r(8) + 10 * r(9) + 2004
            Case Else : Return 2 * r(0) + 3 * r(1) + 4 * r(2) + 12 * r(3) + 13 * r(4) + 14 * r(5) + 15 * r(6) + 16 * r(7) + 20 * r(8) + r(9) + 2005
        End Select
    End Function
    ReadOnly K() As Integer = {0, 9, 2, 14, 3, 18}, M() As Integer = {0, 17, 3, 5, 2, 15}

    ' A challenge is 15 bytes: the variant in byte 14, and bytes 0, 13, 12, 1 (low to high) holding
    ' Mix of bytes 2..11. Returns the variant, or 0 when the payload is no challenge.
    Function Challenge(ByVal p() As Byte, ByRef sum As Integer) As Integer
        If p.Length <> 15 OrElse p(14) < 1 OrElse p(14) > 5 Then Return 0
        sum = BitConverter.ToInt32(New Byte() {p(0), p(13), p(12), p(1)}, 0)
        Return If(Mix(p(14), p.Skip(2).Take(10).Select(Function(b) CInt(b)).ToArray()) = sum, p(14), 0)
    End Function

    Sub Handle(ByVal p() As Byte)
        Dim sum As Integer, ss As Integer = Challenge(p, sum)
        Dim what As String = If(ss > 0, "(handshake variant " & ss & ")", If(p(0) = 66 AndAlso p.Length >= 6, "B #" & ((CInt(p(1)) << 24) Or (CInt(p(2)) << 16) Or (CInt(p(3)) << 8) Or p(4)), Text.Encoding.ASCII.GetString(p)))
        If mutes > 0 Then
            mutes -= 1
            Say(what, "(no answer)")
        ElseIf faults > 0 Then
            faults -= 1
            Say(what, "-> fault")
            SendText("fault")
        ElseIf ss > 0 Then
            Dim rnd As New Random(), mine(9) As Integer
            For i As Integer = 0 To 9
                mine(i) = rnd.Next(1, 256)
            Next
            Dim a() As Byte = BitConverter.GetBytes(CLng(sum) * K(ss) + CLng(Mix(ss, mine)) * M(ss))
            Send(New Byte() {a(0), a(3)}.Concat(mine.Select(Function(v) CByte(v))).Concat(New Byte() {a(2), a(1), CByte(ss)}).ToArray())
            Say(what, "answered")
        ElseIf p(0) = 66 AndAlso p.Length >= 6 Then
            Dim ser As Integer = (CInt(p(1)) << 24) Or (CInt(p(2)) << 16) Or (CInt(p(3)) << 8) Or p(4)
            Dim note As String = "(resent, already have it)"
            If ser <> lastSer Then
                lastSer = ser
                Dim data() As Byte = p.Skip(5).ToArray()
                regData.AddRange(data)
                Dim bits As Integer = data.Sum(Function(b) Convert.ToString(b, 2).Count(Function(ch) ch = "1"c))
                jobBytes += data.Length
                jobBits += bits
                note = data.Length & " bytes, " & bits & " bits set; region " & regions & ": " & regData.Count & "/" & RegionBytes() & " bytes"
            End If
            SendText("ok")
            Say(what, note)
        Else
            Dim reply As String = "ok"
            Dim note As String = Command(what, reply)
            SendText(reply)
            Say(what, note)
        End If
    End Sub

    Function RegionBytes() As Integer
        Return regH * ((regW + 7) \ 8)
    End Function

    Function Command(ByVal cmd As String, ByRef reply As String) As String
        Dim a() As String = cmd.Split(","c)
        Dim v(5) As Double
        For i As Integer = 1 To Math.Min(a.Length - 1, 5)
            v(i) = Val(a(i))
        Next
        Select Case a(0)
            Case "E04"
                dpi = If(a(1) = "1", 20, If(a(1) = "0", 16, 10))
                Return "precision " & dpi & " px/mm"
            Case "E32"
                If a(1) = "14" Then
                    reply = Schedule().ToString()
                    Return "engraving schedule " & reply & "%"
                End If
                reply = String.Join(",", model, firmware, Num(travelX), Num(travelY), moving, engraving, Num(x), Num(y), 0, 0, 0, 0, 0, Schedule(), freeSpeed, lowPower, axisMask)
                If firmware <> "V1.1.1.20180822_release" Then reply &= "," & rotationStep
                Return "machine information: " & reply
            Case "E33"
                freeSpeed = a(2) : lowPower = a(3) : axisMask = a(4)
                If a.Length > 5 Then rotationStep = a(5)
                Dim mask As Integer = CInt(Val(axisMask))
                Return "settings: free speed " & freeSpeed & ", laser low power " & lowPower & ", axis mask " & axisMask & " (X " & If((mask And 1) <> 0, "reversed", "normal") & ", Y " & If((mask And 2) <> 0, "reversed", "normal") & ", Z " & If((mask And 4) <> 0, "reversed", "normal") & "), rotation step " & rotationStep
            Case "E10" : Return MoveTo(x - v(1), y, "jog left " & Num(v(1)) & " mm")
            Case "E11" : Return MoveTo(x + v(1), y, "jog right " & Num(v(1)) & " mm")
            Case "E12" : Return MoveTo(x, y - v(1), "jog up " & Num(v(1)) & " mm")
            Case "E13" : Return MoveTo(x, y + v(1), "jog down " & Num(v(1)) & " mm")
            Case "E00"
                moving = 1
                Return MoveTo(v(1) / dpi, v(2) / dpi, "frame " & Num(v(3) / dpi) & " x " & Num(v(4) / dpi) & " mm from X " & Num(v(1) / dpi) & " Y " & Num(v(2) / dpi))
            Case "E01"
                moving = 1
                Return MoveTo((v(1) + v(3) / 2) / dpi, (v(2) + v(4) / 2) / dpi, "centre of " & Num(v(3) / dpi) & " x " & Num(v(4) / dpi) & " mm")
            Case "E02" : Return MoveTo(v(1) / dpi, v(2) / dpi, "go to location")
            Case "E03"
                moving = 0
                Return "stop; " & Head()
            Case "E05"
                moving = 0
                Return MoveTo(0, 0, "reset to home")
            Case "E06"
                rotary = a(1) = "1"
                Return "rotary " & If(rotary, "on", "off")
            Case "M03", "M05"
                laser = a(0) = "M03"
                Return "laser " & If(laser, "on", "off")
            Case "M08", "M09"
                coolant = a(0) = "M08"
                Return "coolant " & If(coolant, "on", "off")
            Case "E23"
                engraving = 1 : regions = 0 : regW = 0 : regH = 0 : lastSer = 0 : jobBytes = 0 : jobBits = 0 : expected = 0 : gcodeLines = 0
                regData.Clear()
                Return "job start"
            Case "E20"
                EndRegion()
                regData.Clear()
                regions += 1
                regX = CInt(v(1)) : regY = CInt(v(2)) : regW = CInt(v(3)) : regH = CInt(v(4))
                expected += RegionBytes()
                Return "region " & regions & ": " & regW & " x " & regH & " px at " & regX & "," & regY & " (" & RegionBytes() & " bytes)"
            Case "E21" : Return "G-code job start"
            Case "E22"
                EndRegion()
                Return "finish drawing: " & If(gcodeLines > 0, gcodeLines & " G-code lines", regions & " regions, " & jobBytes & " bytes, " & jobBits & " bits set")
            Case "E24"
                engraving = 0
                Return "finish sending"
            Case "P20" : Return "start draw"
        End Select
        If cmd.StartsWith("S") AndAlso IsNumeric(cmd.Substring(1)) Then power = cmd.Substring(1) : Return "power " & power
        If cmd.StartsWith("F") AndAlso IsNumeric(cmd.Substring(1)) Then speed = cmd.Substring(1) : Return "speed " & speed
        gcodeLines += 1
        Dim gx As Double = x, gy As Double = y
        For Each w As String In cmd.Split(" "c)
            If w.StartsWith("X") Then gx = Val(w.Substring(1))
            If w.StartsWith("Y") Then gy = Val(w.Substring(1))
        Next
        Return MoveTo(gx, gy, "G-code line " & gcodeLines)
    End Function

    Function MoveTo(ByVal nx As Double, ByVal ny As Double, ByVal what As String) As String
        x = Math.Max(0, Math.Min(travelX, nx))
        y = Math.Max(0, Math.Min(travelY, ny))
        Return what & "; " & Head()
    End Function

    Function Schedule() As Integer
        Return If(expected > 0, CInt(Math.Min(100, jobBytes * 100 \ expected)), 0)
    End Function

    ' Prints the finished region as the picture it carries: rows of # (burn) and . (not), odd rows
    ' turned back (they travel right to left).
    Sub EndRegion()
        If regions = 0 OrElse regW * regH > 12000 Then Return
        Dim bpr As Integer = (regW + 7) \ 8
        For r As Integer = 0 To regH - 1
            Dim row As New Text.StringBuilder()
            For c As Integer = 0 To regW - 1
                Dim i As Integer = r * bpr + c \ 8
                row.Append(If(i < regData.Count AndAlso ((regData(i) >> (7 - c Mod 8)) And 1) = 1, "#"c, "."c))
            Next
            Dim s As String = row.ToString()
            If r Mod 2 = 1 Then s = StrReverse(s)
            Console.WriteLine("    |" & s)
        Next
    End Sub
End Module
