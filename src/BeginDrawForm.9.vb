Imports System.IO.Ports
Imports System.Math
Partial Public Class BeginDrawForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every scroll tick stores the new threshold and reruns the full preview refresh, so refresh
    ''' cost is paid on each tick.
    ''' </summary>
    Private Sub tbarBlack_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarBlack.Scroll
        intThreshold = tbarBlack.Value
        labBlack.Text = intThreshold
        tsbRefresh_Click(sender, e) '调用刷新处理函数
    End Sub

    ''' <summary>
    ''' Clicks toggle modes: from OpenPicture it enters SendData; from SendData, after confirmation,
    ''' it starts sending and returns to OpenPicture. Paused or drawing states ignore the click.
    ''' </summary>
    Private Sub tsbSendOffLineData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case intDrawPictureStatue
            Case DrawPictureStatue.StopDraw
                ' Any language other than English gets the Chinese prompt.
                If intLanguage = enumLanguage.English Then
                    MassageBoxForm.Text = "Note"
                    MassageBoxForm.btnOK.Text = "OK"
                    MassageBoxForm.Label1.Text = strSendOffLineDataEnglish
                    If MassageBoxForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The machine control form is closed before streaming begins.
                        MachionControlForm.Close()
                        ' State is reset before the thread starts, so the next click re-enters
                        ' send mode instead of sending again.
                        intDrawPictureStatue = DrawPictureStatue.SendOffLineData
                        RefreshButton()
                        ' A mode outside these three starts no thread, yet the form has already
                        ' left send mode.
                        Select Case intDrawMode
                            Case enumDrawMode.Grbl
                                ' A new Thread is needed for each send because a started thread
                                ' cannot be restarted.
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgStartDrawHC As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgStartDrawHC
                                ' The draw mode reaches SendOffLinePictureData as the thread's
                                ' start argument.
                                SendPictureData.Start(enumDrawMode.Grbl)
                            Case enumDrawMode.Gray
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgStartDrawHC As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgStartDrawHC
                                SendPictureData.Start(enumDrawMode.Gray)
                            Case enumDrawMode.Black
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgStartDrawHC As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgStartDrawHC
                                SendPictureData.Start(enumDrawMode.Black)
                        End Select
                    End If
                Else
                    MassageBoxForm.Text = "提示"
                    MassageBoxForm.btnOK.Text = "确定"
                    MassageBoxForm.Label1.Text = strSendOffLineData
                    If MassageBoxForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        MachionControlForm.Close()
                        intDrawPictureStatue = DrawPictureStatue.SendOffLineData
                        RefreshButton()
                        Select Case intDrawMode
                            Case enumDrawMode.Grbl
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgStartDrawHC As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgStartDrawHC
                                SendPictureData.Start(enumDrawMode.Grbl)
                            Case enumDrawMode.Gray
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgStartDrawHC As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgStartDrawHC
                                SendPictureData.Start(enumDrawMode.Gray)
                            Case enumDrawMode.Black
                                SendPictureData = New Threading.Thread(AddressOf SendOffLinePictureData)
                                Dim imgStartDrawHC As New Bitmap(My.Resources.StopDraw)
                                tsbSendOffLineData.Image = imgStartDrawHC
                                SendPictureData.Start(enumDrawMode.Black)
                        End Select
                    End If
                End If
            Case DrawPictureStatue.SendOffLineData
                intDrawPictureStatue = DrawPictureStatue.StopDraw
                RefreshButton()
                ' The download icon marks send mode; starting a send swaps it for the stop icon.
                Dim imgStartDrawHC As New Bitmap(My.Resources.download)
                tsbSendOffLineData.Image = imgStartDrawHC
            Case DrawPictureStatue.Paulse
            Case DrawPictureStatue.StartDraw
        End Select
    End Sub

    Private Sub cboxRollingRotation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub pboxRotationHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendMassageBox(strRotationHelp)
    End Sub

    Private Sub pboxApartHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendMassageBox(strApartHelp)
    End Sub
End Class
