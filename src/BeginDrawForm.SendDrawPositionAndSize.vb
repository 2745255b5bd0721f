' Sends engraving commands through SendData: one method pulls line i's end point inside the
' current mode's bitmaps and sends its start point and size as an "E20" command, the other sends
' "E23" to start the whole-bitmap transfer. Each runs SendData on a new thread, waits for it, then
' reads intSeriesStatue, where 0 means success and anything else shows strSendWrong and returns
' False.
Imports System.Threading
Partial Public Class BeginDrawForm
    Inherits Form


#Region "工程雕刻程序（暂时定为7或8个）"
    '发送雕刻线数和单条线的起点及终点
    Public Function SendDrawPositionAndSize(ByVal i As Integer) As Boolean
        Dim BeginSend As Thread
        '保证计算的得到的终点Y坐标小于图片的实际宽度
        Select Case intDrawMode
            Case enumDrawMode.Black
                ' Only an end point whose scaled value equals the bitmap Height or Width exactly
                ' is pulled back by one pixel; larger values are left unchanged.
                If CInt(intEndPointY(i) * intAccurance) = bitmapWholeBlackActivePicture.Height Then intEndPointY(i) = (bitmapWholeBlackActivePicture.Height - 1) / intAccurance
                If CInt(intEndPointX(i) * intAccurance) = bitmapWholeBlackActivePicture.Width Then intEndPointX(i) = (bitmapWholeBlackActivePicture.Width - 1) / intAccurance
                ' These checks run after the active-picture checks, so they test the possibly
                ' already adjusted value.
                If CInt(intEndPointY(i) * intAccurance) = bitmapWholeBlackPicture.Height Then intEndPointY(i) = (bitmapWholeBlackPicture.Height - 1) / intAccurance
                If CInt(intEndPointX(i) * intAccurance) = bitmapWholeBlackPicture.Width Then intEndPointX(i) = (bitmapWholeBlackPicture.Width - 1) / intAccurance
            Case enumDrawMode.Gray
                If CInt(intEndPointY(i) * intAccurance) = bitmapWholeGrayActivePicture.Height Then intEndPointY(i) = (bitmapWholeGrayActivePicture.Height - 1) / intAccurance
                If CInt(intEndPointX(i) * intAccurance) = bitmapWholeGrayActivePicture.Width Then intEndPointX(i) = (bitmapWholeGrayActivePicture.Width - 1) / intAccurance
                If CInt(intEndPointY(i) * intAccurance) = bitmapWholeGrayPicture.Height Then intEndPointY(i) = (bitmapWholeGrayPicture.Height - 1) / intAccurance
                If CInt(intEndPointX(i) * intAccurance) = bitmapWholeGrayPicture.Width Then intEndPointX(i) = (bitmapWholeGrayPicture.Width - 1) / intAccurance
        End Select
        BeginSend = New Thread(AddressOf SendData)
        ' Sends "E20,x,y,w,h" with inclusive sizes, e.g. scaled start X 10 and end X 19 give width
        ' 10.
        BeginSend.Start("E20," & CInt(intStartPointX(i) * intAccurance).ToString & "," & CInt(intStartPointY(i) * intAccurance).ToString & "," & (CInt(intEndPointX(i) * intAccurance) - CInt(intStartPointX(i) * intAccurance) + 1).ToString & "," & (CInt(intEndPointY(i) * intAccurance) - CInt(intStartPointY(i) * intAccurance) + 1).ToString)
        ' Join blocks until SendData finishes, so intSeriesStatue is read only after the send.
        BeginSend.Join()
        While BeginSend.IsAlive
        End While
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            ' Resetting to 0 keeps a failure from carrying into the next send's check.
            intSeriesStatue = 0
            Return False
        End If
    End Function

    '开始发送整幅位图数据
    Public Function SendStartSendData() As Boolean
        Dim WholeSend As Thread
        WholeSend = New Thread(AddressOf SendData)
        ' "E23" carries no parameters.
        WholeSend.Start("E23")
        WholeSend.Join()
        While WholeSend.IsAlive
        End While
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
