' Keeps the main window's toolbar buttons and menu items, plus some controls on MachionControlForm
' and BeginDrawForm, enabled or disabled to match shared state held in Data. RefreshButton reads
' the active-document flag, picture count, selected-index list, clipboard flags, serial
' connection, draw mode and drawing status, and sets each control from them. Later blocks in
' RefreshButton can overwrite what earlier ones set, so the order of its blocks decides the final
' state. The AddPicture toolbar handler changes no controls; it only records a pending button
' state in Data.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "外观类函数"
    ''' <summary>
    ''' Recomputes the Enabled state of the controls it manages from Data on every call rather than
    ''' tracking changes, so it is meant to be called after any state change; being a Function with
    ''' no Return, it yields Nothing.
    ''' </summary>
    Public Function RefreshButton()
        If Data.strActiveStatue.bolHaveActive = True Then
            tsmReviseFile.Enabled = True
            tsbNewContainer.Enabled = True
            tsbAddPicture.Enabled = True : tsmAddPicture.Enabled = True
            tsbAddText.Enabled = True : tsmAddText.Enabled = True
            tsbLarge.Enabled = True : tsmLarge.Enabled = True
            tsbShrink.Enabled = True : tsmShrink.Enabled = True
            tsbAddLine.Enabled = True : tsmAddLine.Enabled = True
            tsbAddRec.Enabled = True : tsmAddRec.Enabled = True
            tsbAddEllipse.Enabled = True : tsmAddEllipse.Enabled = True
            MachionControlForm.rbtnAnyLocation.Enabled = True
            tsmNewFile.Enabled = False : tsbNewFile.Enabled = False
            tsmSaveFile.Enabled = True
            ' Centre and frame placement need at least one picture to refer to, so an empty
            ' document disables them.
            If Data.intPictureCount > 0 Then
                MachionControlForm.rbtnCenterLocation.Enabled = True
                MachionControlForm.rbtnFramLocation.Enabled = True
            Else
                MachionControlForm.rbtnCenterLocation.Enabled = False
                MachionControlForm.rbtnFramLocation.Enabled = False
            End If
            If Data.intSelectedPictureTotal > 0 Then
                tsbDelete.Enabled = True : tsmDelete.Enabled = True
                tsbCopy.Enabled = True : tsmCopy.Enabled = True
                tsbCut.Enabled = True : tsmCut.Enabled = True
                ' intSelectedPictureCount holds the selected pictures' indices; bring-to-front is
                ' disabled as soon as any selected index is already at or past the last position.
                ' With intPictureCount 3 and selection {0, 2}, index 0 enables it, then index 2 >=
                ' 2 disables it and the loop stops.
                For i = 0 To Data.intSelectedPictureTotal - 1 Step 1
                    If Data.intSelectedPictureCount(i) >= Data.intPictureCount - 1 Then
                        tsmMoveFront.Enabled = False
                        Exit For
                    Else
                        tsmMoveFront.Enabled = True
                    End If
                Next
                ' Send-behind follows the same pattern at the other end: any selected index of 0
                ' or less disables it. With selection {1, 0}, index 1 enables it, then index 0
                ' disables it.
                For i = 0 To Data.intSelectedPictureTotal - 1 Step 1
                    If Data.intSelectedPictureCount(i) <= 0 Then
                        tsmMoveBehind.Enabled = False
                        Exit For
                    Else
                        tsmMoveBehind.Enabled = True
                    End If
                Next
            Else
                tsbDelete.Enabled = False : tsmDelete.Enabled = False
                tsbCopy.Enabled = False : tsmCopy.Enabled = False
                tsbCut.Enabled = False : tsmCut.Enabled = False
                tsmMoveFront.Enabled = False : tsmMoveBehind.Enabled = False
            End If


            ' Paste is offered when either the copy flag or the paste flag is set.
            If Data.bolHaveCopyData = True Or Data.bolHavePasteData = True Then
                tsbPaste.Enabled = True : tsmPaste.Enabled = True
            Else
                tsbPaste.Enabled = False : tsmPaste.Enabled = False
            End If
        Else
            tsmReviseFile.Enabled = False
            MachionControlForm.rbtnAnyLocation.Enabled = False
            MachionControlForm.rbtnCenterLocation.Enabled = False
            MachionControlForm.rbtnFramLocation.Enabled = False

            tsbNewContainer.Enabled = False
            tsbAddPicture.Enabled = False : tsmAddPicture.Enabled = False
            tsbAddText.Enabled = False : tsmAddText.Enabled = False
            tsbLarge.Enabled = False : tsmLarge.Enabled = False
            tsbShrink.Enabled = False : tsmShrink.Enabled = False
            tsbAddLine.Enabled = False : tsmAddLine.Enabled = False
            tsbAddRec.Enabled = False : tsmAddRec.Enabled = False
            tsbAddEllipse.Enabled = False : tsmAddEllipse.Enabled = False

            tsmNewFile.Enabled = True : tsbNewFile.Enabled = True
            tsbDelete.Enabled = False : tsmDelete.Enabled = False
            tsbCopy.Enabled = False : tsmCopy.Enabled = False
            tsbCut.Enabled = False : tsmCut.Enabled = False
            tsmMoveFront.Enabled = False : tsmMoveBehind.Enabled = False
            tsbPaste.Enabled = False : tsmPaste.Enabled = False

            ' With no active document, Save stays available only in Grbl mode while BeginDrawForm
            ' is visible.
            If Data.intDrawMode = enumDrawMode.Grbl And BeginDrawForm.Visible = True Then
                tsmSaveFile.Enabled = True
            Else
                tsmSaveFile.Enabled = False
            End If
        End If

        ' The connect menu item toggles its caption between connect and disconnect in the current
        ' language; any language value other than the two cases leaves the caption unchanged.
        If Data.bolConnectSeriesSucess = True Then
            Select Case Data.intLanguage
                Case enumLanguage.Chinese : tsmConnectSeries.Text = "断开连接"
                Case enumLanguage.English : tsmConnectSeries.Text = "Disconnect"
            End Select
            tsmMachionControl.Enabled = True
            If Data.intPictureCount > 0 Then
                tsmBeginDraw.Enabled = True
            Else
                tsmBeginDraw.Enabled = False
            End If
            tsmSetMachine.Enabled = True
        Else
            Select Case Data.intLanguage
                Case enumLanguage.Chinese : tsmConnectSeries.Text = "连接设备"
                Case enumLanguage.English : tsmConnectSeries.Text = "Connect"
            End Select
            tsmMachionControl.Enabled = False : tsmBeginDraw.Enabled = False
            tsmSetMachine.Enabled = False
        End If
        ' Grbl mode overrides earlier results: BeginDraw is always disabled here even when
        ' connected. Frame placement is re-enabled whenever BeginDrawForm's handle exists and the
        ' firmware string matches neither listed version, even with no active document or no
        ' pictures.
        If Data.intDrawMode = enumDrawMode.Grbl Then
            If BeginDrawForm.IsHandleCreated = True And _
                Not Data.ReadData.strFirmwareVision = "V1.1.2.201812_release" And _
                Not Data.ReadData.strFirmwareVision = "V1.1.3.201812_release" Then
                MachionControlForm.rbtnFramLocation.Enabled = True
            End If
            tsmBeginDraw.Enabled = False
            tsmOpenNCFile.Enabled = True
            BeginDrawForm.tsbRefresh.Enabled = False
        Else
            ' Outside Grbl mode this repeats the connection block's condition, so BeginDraw ends
            ' up enabled exactly when connected with at least one picture.
            If Data.intPictureCount > 0 And Data.bolConnectSeriesSucess = True Then tsmBeginDraw.Enabled = True
            tsmOpenNCFile.Enabled = False
            BeginDrawForm.tsbRefresh.Enabled = True
        End If
        ' While drawing is in progress, the draw button and cboxApart are locked so the run's
        ' settings cannot change mid-draw.
        If Data.intDrawPictureStatue = DrawPictureStatue.StartDraw Then
            tsbDraw.Enabled = False
            BeginDrawForm.cboxApart.Enabled = False
        Else
            tsbDraw.Enabled = True
            BeginDrawForm.cboxApart.Enabled = True
        End If

        ' Array needs exactly one selected picture, alignment two or more, and spacing three or
        ' more; these checks run whether or not a document is active.
        If Data.intSelectedPictureTotal = 1 Then
            tsbArray.Enabled = True
        Else
            tsbArray.Enabled = False
        End If
        If Data.intSelectedPictureTotal > 1 Then
            tsmAlignment.Enabled = True
        Else
            tsmAlignment.Enabled = False
        End If
        If Data.intSelectedPictureTotal > 2 Then
            tsmSpace.Enabled = True
        Else
            tsmSpace.Enabled = False
        End If
    End Function
#End Region

#Region "控件函数"
    '画一幅图按钮
    Private Sub tsbAddPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                    Handles tsbAddPicture.Click
        ' A pending AnyLocation state is left in place; otherwise the click records AddPicture in
        ' Data for later handling.
        If Data.intButtonClickStatue <> enumButtonClickStatue.AnyLocation Then
            Data.intButtonClickStatue = enumButtonClickStatue.AddPicture
        End If
    End Sub

    Private Function OtherButtonStatueFalse(ByVal intButton As Integer)
    End Function
#End Region

End Class
