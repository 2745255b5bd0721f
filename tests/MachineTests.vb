Imports System.IO
Imports System.Threading

''' <summary>
''' The engraver stand-in (stubs/engraver) on a port of its own, what it printed, and the
''' connect / answer helpers the machine tests share.
''' </summary>
Public Module Engraver
    Private proc As Process
    Public ReadOnly Lines As New List(Of String)
    Public Port As String

    Public Sub Start()
        If proc IsNot Nothing Then Return
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(root, "stubs", "engraver"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        End While
        Port = "/dev/ttyUSB" & Process.GetCurrentProcess().Id
        proc = New Process With {.StartInfo = New ProcessStartInfo("bash", Path.Combine(root, "stubs", "engraver") & " " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True}}
        AddHandler proc.OutputDataReceived, Sub(s, e)
                                                If e.Data IsNot Nothing Then SyncLock Lines : Lines.Add(e.Data) : End SyncLock
                                            End Sub
        proc.Start()
        proc.BeginOutputReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() [Stop]()
        WaitFor(Function() Lines.Any(Function(l) l.Contains("ready")), 60)
    End Sub

    Public Sub [Stop]()
        If proc Is Nothing Then Return
        Process.Start("kill", "-TERM " & proc.Id).WaitForExit()
        proc.WaitForExit()
        proc = Nothing
        WaitFor(Function() Not File.Exists(Port), 5)
    End Sub

    ''' <summary>An operator line for the stand-in: "fault N", "mute N" or "garble N".</summary>
    Public Sub Tell(ByVal line As String)
        proc.StandardInput.WriteLine(line)
        proc.StandardInput.Flush()
        Thread.Sleep(200)
    End Sub

    Public Sub WaitFor(ByVal done As Func(Of Boolean), ByVal seconds As Integer)
        Dim t As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < t
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Runs the action on the UI thread; returns the lines the stand-in printed for it.</summary>
    Public Function Sent(ByVal action As Action, Optional ByVal count As Integer = 1) As String()
        Dim first As Integer = Lines.Count
        Ui.Run(action)
        WaitFor(Function() Lines.Count >= first + count, 3)
        Thread.Sleep(100)
        SyncLock Lines
            Return Lines.Skip(first).ToArray()
        End SyncLock
    End Function

    ''' <summary>
    ''' Closes the next message box, shown on whichever thread, as a user pressing OK; the task
    ''' gives its text. (The connect thread shows its own box while the UI thread waits for it.)
    ''' </summary>
    Public Function AnswerMessage() As Task(Of String)
        Return Task.Run(Function()
                            Dim box As MassageBoxForm = Nothing
                            WaitFor(Function()
                                        box = Application.OpenForms.OfType(Of MassageBoxForm)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                        Return box IsNot Nothing
                                    End Function, 20)
                            If box Is Nothing Then Return Nothing
                            Dim text As String = box.Label1.Text
                            box.Invoke(Sub() box.DialogResult = DialogResult.OK)
                            Return text
                        End Function)
    End Function

    ''' <summary>
    ''' Connects to this run's stand-in. Other stand-ins on the machine (other runs) are masked in
    ''' this run's mount namespace before each connect, so the program, which tries every port,
    ''' finds only its own.
    ''' </summary>
    Public Sub Connect()
        Start()
        MaskOthers()
        Ui.Run(Sub()
                   If Not Data.bolConnectSeriesSucess Then Ui.Main.tsmConnectSeries.PerformClick()
               End Sub)
        Assert.True(Data.bolConnectSeriesSucess)
        Data.intSendDataTime = 0
    End Sub

    ''' <summary>
    ''' Lifts the masks of earlier calls (a freed pty may now be this run's), then masks every
    ''' other USB port name, stale links to a pty of this run's included.
    ''' </summary>
    Public Sub MaskOthers()
        Mount("while grep -q ' /dev/pts/' /proc/self/mounts; do umount $(grep -o ' /dev/pts/[0-9]*' /proc/self/mounts | head -1) || break; done; " &
              "for p in /dev/ttyUSB*; do [ $(readlink -f $p) = $(readlink -f " & Port & ") ] || mount --bind /dev/null $p 2>/dev/null; done")
    End Sub

    ''' <summary>
    ''' Runs mount commands in this run's own mount namespace, known by its masked console
    ''' (tests/run); outside one, nothing.
    ''' </summary>
    Public Sub Mount(ByVal command As String)
        Process.Start("sh", "-c ""grep -q ' /dev/ttyS0 ' /proc/self/mounts || exit 0; " & command & """").WaitForExit()
    End Sub

    Public Sub Disconnect()
        Ui.Run(Sub()
                   If Data.bolConnectSeriesSucess Then Ui.Main.tsmConnectSeries.PerformClick()
               End Sub)
    End Sub
End Module

Public Class MachineTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Disconnect()
    End Sub

    <Fact>
    Public Sub ConnectHandshakesSetsPrecisionReadsTheMachineAndDisconnects()
        Connect()
        Disconnect()
        MaskOthers()
        Dim got = Sent(Sub() Ui.Main.tsmConnectSeries.PerformClick(), 3)
        Assert.Contains("answered", got(0))
        Assert.StartsWith("E04,", got(1))
        Assert.StartsWith("E32,0", got(2))
        Ui.Run(Sub() Assert.Equal("Machine is online:" & Port, Ui.Main.tsslCOM.Text))
        Assert.Equal("400", Data.ReadData.strMachineTravelX)
        Disconnect()
        Ui.Run(Sub() Assert.Equal("Machine is offline", Ui.Main.tsslCOM.Text))
        Assert.False(Data.bolConnectSeriesSucess)
    End Sub

    <Fact>
    Public Sub ConnectWithNoEngraverReportsFailureAndStaysOffline()
        Disconnect()
        [Stop]()
        MaskOthers()
        Dim message = AnswerMessage()
        Ui.Run(Sub() Ui.Main.tsmConnectSeries.PerformClick())
        Assert.Equal(Data.strShakeHandWrongEnglish, message.Result)
        Assert.False(Data.bolConnectSeriesSucess)
        Ui.Run(Sub() Assert.Equal("Machine is offline", Ui.Main.tsslCOM.Text))
    End Sub

    <Fact>
    Public Sub SettingsSendE33WithTheChosenValues()
        Connect()
        Ui.Run(Sub() Ui.AnswerDialog(Of SetMachionForm)(Sub(f)
                                                             f.tbarLowLightLevel.Value = 40
                                                             f.cboxX.Checked = True : f.cboxY.Checked = True : f.cboxZ.Checked = False
                                                             f.tboxRotationStep.Text = "900"
                                                             f.btnOk.PerformClick()
                                                         End Sub, DialogResult.OK))
        Dim got = Sent(Sub() Ui.Main.tsmSetMachine.PerformClick())
        Assert.StartsWith("E33,0,3000,40,3,900 ", got(0))
        Ui.Run(Sub()
            Data.ReadData.strLaserLowPower = ""
            Ui.Main.SendReadOnlyReadData("0")
        End Sub)
        Assert.Equal("40", Data.ReadData.strLaserLowPower)
        Assert.Equal("3", Data.ReadData.strAxisDirectionMask)
    End Sub

    <Fact>
    Public Sub FramesCarryTheCrcAFaultIsResentATimeoutGivenUpAfterThreeTries()
        Assert.Equal(&H4B37, CInt(Get_CRC16(Text.Encoding.ASCII.GetBytes("123456789"), 9)))
        Assert.Equal(New Byte() {13, 10, &H45, &H33, &H32, &H2C, &H30, &H5B, &H90, 13, 10}, FunctionCollection.SendSeriesData("E32,0"))
        Connect()
        Dim control = ControlTests.ControlForm()
        Tell("fault 1")
        Dim got = Sent(Sub() control.btnMoveDown.PerformClick(), 2)
        Assert.StartsWith("E13,", got(0))
        Assert.EndsWith("-> fault", got(0))
        Assert.StartsWith("E13,", got(1))
        Assert.Contains("jog down", got(1))
        Data.intSendDataTime = 0
        Tell("mute 4")
        Dim message = AnswerMessage()
        got = Sent(Sub() control.btnMoveRight.PerformClick(), 4)
        Assert.Equal(4, got.Count(Function(l) l.StartsWith("E11,") AndAlso l.EndsWith("(no answer)")))
        Assert.Equal(Data.strSendWrongEnglish, message.Result)
        Assert.Equal(0, Data.intSeriesStatue)
    End Sub
End Class
