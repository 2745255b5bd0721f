' Handles the edit and machine commands of the main form for a list of drawn items stored in
' shared arrays indexed from 0 to intPictureCount - 1, with the chosen indices held in
' intSelectedPictureCount. Copy and cut store items in strCutContainProperty, and paste appends
' those stored items to the end of the list. Move front and move behind swap chosen items with a
' neighbour through strMoveContainProperty. Each handler that changes the list also updates the
' counts, the selection indices and the array sizes, then refreshes the drawing form and the
' buttons. Machine settings are sent on a worker thread that the caller waits for.
Imports System.Threading
Imports System.Windows.Forms.Control
Imports System.Drawing.Drawing2D
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

   
    Private Sub tsbAddEllipse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddEllipse.Click
        ' While the AnyLocation mode is active, a click leaves the mode unchanged.
        If intButtonClickStatue <> enumButtonClickStatue.AnyLocation Then
            intButtonClickStatue = enumButtonClickStatue.AddEllipse
        End If
    
    End Sub

    Private Sub 关闭CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCloseFile.Click
        strActiveStatue.bolHaveActive = False
        strActiveStatue.bolHavePicture = False
        RefreshButton()
        RedimData(0)
        intPictureCount = 0
        intActiveContainObject = 0
        intSelectedPictureTotal = 0
        ' The null-conditional call closes the drawing form only when one is open.
        NewActiveForm?.Close()

    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCopy.Click
       
        If intSelectedPictureTotal > 0 Then
            ' VB ReDim takes an upper bound, so this makes intSelectedPictureTotal + 1 slots.
            ' Paste counts the stored items as Length - 1. For example, 3 chosen items give 4
            ' slots, and paste adds 3 items.
            ReDim strCutContainProperty(intSelectedPictureTotal)
            Dim i As Integer
            For i = 0 To intSelectedPictureTotal - 1
                PassDataDifArray(strCutContainProperty, i, intSelectedPictureCount(i))

            Next i
            ' The flag is set only when at least one item was chosen.
            bolHaveCopyData = True

        End If
        RefreshButton()

    End Sub

    Private Sub tsbCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCut.Click
        Dim i As Integer

        ' Only a single chosen item can be cut. This branch handles an item that is not the last
        ' one, so the items above it must close the gap.
        If intSelectedPictureTotal = 1 And intPictureCount > 1 And intPictureCount - 1 <> intSelectedPictureCount(0) Then


            ReDim strCutContainProperty(intSelectedPictureTotal)

            PassDataDifArray(strCutContainProperty, 0, intSelectedPictureCount(0))
            ' PassData(dest, src) moves each later item down one slot. With 5 items and index 1
            ' chosen, items 2, 3 and 4 move to 1, 2 and 3, and the count drops to 4.
            For i = intSelectedPictureCount(0) To intPictureCount - 2

                PassData(i, i + 1)

            Next i
            ' The selection index must stay at 0 or above, so removing item 0 keeps it at 0, on the
            ' item that moved down into the gap.
            If intSelectedPictureCount(0) - 1 >= 0 Then
                intSelectedPictureCount(0) = intSelectedPictureCount(0) - 1
            Else
                intSelectedPictureCount(0) = 0
            End If

            intPictureCount = intPictureCount - 1

            ' Resizes the item arrays to the smaller count, which drops the slot that is now a
            ' duplicate.
            RedimPreData(intPictureCount)



        ElseIf intSelectedPictureTotal = 1 And intPictureCount > 1 And intPictureCount - 1 = intSelectedPictureCount(0) Then

            ' When the last item is cut, no items need to shift. With 3 items and index 2 chosen,
            ' the selection becomes 1 and the count becomes 2.
            ReDim strCutContainProperty(intSelectedPictureTotal)

            PassDataDifArray(strCutContainProperty, 0, intSelectedPictureCount(0))
            intSelectedPictureCount(0) = intSelectedPictureCount(0) - 1

            intPictureCount = intPictureCount - 1

            RedimPreData(intPictureCount)


        ElseIf intSelectedPictureTotal = 1 And intPictureCount = 1 Then
            ' Cutting the only item empties the list and clears the selection and the picture
            ' flag.
            ReDim strCutContainProperty(intSelectedPictureTotal)
            PassDataDifArray(strCutContainProperty, 0, intSelectedPictureCount(0))
            intSelectedPictureTotal = 0
            intPictureCount = 0
            strActiveStatue.bolHavePicture = False

            RedimData(intPictureCount)

        Else
            RefreshButton()
            Exit Sub
        End If
        bolHavePasteData = True
        NewActiveForm.Refresh()

        RefreshButton()
    End Sub

    Private Sub tsbPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPaste.Click
        Dim i As Integer
        ' Length - 1 is the number of stored items, because of the extra ReDim slot.
        intPictureCount = intPictureCount + strCutContainProperty.Length - 1

 
        RedimPreData(intPictureCount)

        For i = 0 To strCutContainProperty.Length - 2
            ' Stored items fill the new tail slots. With 4 items and Length 3, the count becomes
            ' 6, and items go to 6 - 3 + 0 + 1 = 4 and then to 5.
            PassDataFromDifArray(strCutContainProperty, i, intPictureCount - strCutContainProperty.Length + i + 1)

        Next i
        ' Positions the item at the current selection index, using its draw start minus 1 on each
        ' axis. This needs intSelectedPictureCount(0) to be a valid index.
        RefreshPictureLocation(sigPictureDrawStartPositionX(intSelectedPictureCount(0)) - 1, sigPictureDrawStartPositiony(intSelectedPictureCount(0)) - 1, intSelectedPictureCount(0))

        NewActiveForm.Refresh()

    End Sub

   
    ''' <summary>
    ''' Each menu handler in this group calls the matching toolbar handler, so both controls run the
    ''' same code.
    ''' </summary>
    Private Sub tsmCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCut.Click
        tsbCut_Click(sender, e)
    End Sub

    Private Sub tsmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopy.Click
        ToolStripButton4_Click(sender, e)
    End Sub

    Private Sub tsmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelete.Click
        tsbDelete_Click(sender, e)
    End Sub

    Private Sub tsmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPaste.Click
        tsbPaste_Click(sender, e)
    End Sub
     
    Private Sub tsbTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTool.Click

    End Sub

    Private Sub tsmSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSelected.Click
        ToolStripButton10_Click(sender, e)
    End Sub

    Private Sub tsmAddText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAddText.Click
        tsbAddText_Click(sender, e)
    End Sub

    Private Sub tsmAddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAddLine.Click
        tsbAddLine_Click(sender, e)
    End Sub

    Private Sub tsmAddRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAddRec.Click
        tsbAddRec_Click(sender, e)
    End Sub

    Private Sub tsmAddEllipse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAddEllipse.Click
        tsbAddEllipse_Click(sender, e)
    End Sub

    Private Sub tsmAddPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAddPicture.Click
        tsbAddPicture_Click(sender, e)
    End Sub

    Private Sub tsmLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmLarge.Click
        tsbLarge_Click(sender, e)
    End Sub

    Private Sub tsmShrink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmShrink.Click
        tsbShrink_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Each selected item swaps with the item one index above it, one item at a time from the
    ''' highest index down. For each, the neighbour is saved, the selected item is copied onto it,
    ''' and the saved neighbour is written back. Doing these in another order would overwrite data
    ''' before it is saved.
    ''' </summary>
    Private Sub tsmMoveFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMoveFront.Click
        Dim i As Integer

        ' The chosen indices are copied and sorted so the swaps run in index order, and the
        ' selection list itself stays unsorted.
        Dim intOrder(intSelectedPictureTotal - 1) As Integer
        Array.Copy(intSelectedPictureCount, intOrder, intSelectedPictureTotal)
        Array.Sort(intOrder)
        ' Stops when the highest chosen item is already at the top. With no selection, the check
        ' is skipped and the loops do nothing.
        If intSelectedPictureTotal > 0 AndAlso intOrder(intSelectedPictureTotal - 1) >= intPictureCount - 1 Then Exit Sub

        ReDim strMoveContainProperty(intSelectedPictureTotal)
        ' Going from the highest index down lets adjacent chosen items move together. With A B C D
        ' E and B, C chosen, C swaps with D first and then B swaps with D, giving A D B C E.
        For i = intSelectedPictureTotal - 1 To 0 Step -1
            PassDataDifArray(strMoveContainProperty, i, intOrder(i) + 1)
            PassData(intOrder(i) + 1, intOrder(i))
            PassDataFromDifArray(strMoveContainProperty, i, intOrder(i))

        Next i
        ' Every chosen item moved up exactly one index, so each stored index is increased by one
        ' in any order.
        For i = 0 To intSelectedPictureTotal - 1
            intSelectedPictureCount(i) = intSelectedPictureCount(i) + 1

        Next i

        NewActiveForm.Refresh()
        RefreshButton()

    End Sub

    Private Sub tsmMoveBehind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMoveBehind.Click

        Dim i As Integer

        Dim intOrder(intSelectedPictureTotal - 1) As Integer
        Array.Copy(intSelectedPictureCount, intOrder, intSelectedPictureTotal)
        Array.Sort(intOrder)
        ' Stops when the lowest chosen item is already at index 0.
        If intSelectedPictureTotal > 0 AndAlso intOrder(0) <= 0 Then Exit Sub

        ReDim strMoveContainProperty(intSelectedPictureTotal)
        ' Going from the lowest index up keeps adjacent chosen items together. With A B C D E and
        ' C, D chosen, the result is A C D B E.
        For i = 0 To intSelectedPictureTotal - 1
            ' Saves the item below, copies the chosen item down into its slot, then writes the
            ' saved item into the chosen item's old slot.
            PassDataDifArray(strMoveContainProperty, i, intOrder(i) - 1)
            PassData(intOrder(i) - 1, intOrder(i))
            PassDataFromDifArray(strMoveContainProperty, i, intOrder(i))

        Next i
        For i = 0 To intSelectedPictureTotal - 1
            intSelectedPictureCount(i) = intSelectedPictureCount(i) - 1

        Next i

        NewActiveForm.Refresh()
        RefreshButton()


    End Sub
    Private Sub ToolStripStatusLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub ToolStripStatusLabel1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tsmSetMachine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSetMachine.Click
        If SetMachionForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' For the one release string compared here, only three values are sent. Every other
            ' firmware also gets the rotation step as a fourth value.
            If ReadData.strFirmwareVision <> "V1.1.1.20180822_release" Then
                SendMachineData("0", ReadData.strFreeSpeed + "," + ReadData.strLaserLowPower + "," + ReadData.strAxisDirectionMask + "," + ReadData.strRotationStep)
            Else
                SendMachineData("0", ReadData.strFreeSpeed + "," + ReadData.strLaserLowPower + "," + ReadData.strAxisDirectionMask)
            End If

        End If

        RefreshButton()

    End Sub
    ''' <summary>
    ''' Only command "0" does any work. It sends "E33,0," followed by the comma-joined values, so y
    ''' "a,b,c" becomes "E33,0,a,b,c".
    ''' </summary>
    Public Function SendMachineData(ByVal x As String, ByVal y As String) As Boolean
        Dim t As Thread = Nothing
        Select Case x
            Case "0"
                t = New Thread(AddressOf ConnectCard)
                t.Start("E33," + x + "," + y)
                ' Join blocks the calling UI thread until ConnectCard returns.
                t.Join()
            Case Else
        End Select

        While t.IsAlive

        End While
        ' The status is read after the worker ends, and zero counts as success. On failure, the
        ' status is reset to 0 so the next send starts clean.
        If intSeriesStatue = 0 Then
            Return True
        Else
            SendMassageBox(strSendWrong)
            intSeriesStatue = 0
            Return False
        End If
    End Function

    Private Sub tsmMachionControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMachionControl.Click
        ' Show opens the control window without blocking, unlike the settings dialog above.
        MachionControlForm.Show()
    End Sub
End Class
