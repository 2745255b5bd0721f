Imports System.Threading
Partial Public Class BeginDrawForm
    Inherits System.Windows.Forms.Form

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

    Private Function SendData(ByVal data As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Private Function _SendDateE20(ByVal data As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Private Function SendFinishDrawInThread(ByVal data As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Private Function SendFinishSendDataInThread(ByVal data As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Private Function GetEngravingScheduleInThread(ByVal data As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Private Function SendGRBLDataByte(ByVal data As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function SendSpeed() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function SendPower() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function SendRollingRotation(ByVal x As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function SendDPI(ByVal x As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function StopDraw() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function PaulseDraw() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Sub RefreshPreview()
        Throw New NotImplementedException()
    End Sub
    Public Sub RefreshButton()
        Throw New NotImplementedException()
    End Sub
End Class
