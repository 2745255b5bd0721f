Public Class LineProfertyForm
    ''' <summary>
    ''' Edits the first selected line: its start, the signed offset of its end and its width. The
    ''' turn is a step that RefreshActive applies once and clears (90° and 270° turn the line about
    ''' its middle, 180° leaves it), so it starts at 0°.
    ''' </summary>
    Private Sub LineProfertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初始化窗体数值
        tboxLineHeight.Text = sigDrawPictureSizeHeight(intSelectedPictureCount(0))
        tboxLineWidth.Text = sigDrawPictureSizeWidth(intSelectedPictureCount(0))
        tboxLineLineWidth.Text = sigLineWidth(intSelectedPictureCount(0))
        tboxLineLocationLeft.Text = sigPictureDrawStartPositionX(intSelectedPictureCount(0))
        tboxLineLocationTop.Text = sigPictureDrawStartPositiony(intSelectedPictureCount(0))
        cboxLineTurn.SelectedIndex = 0
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        RefreshPictureSize(Val(tboxLineWidth.Text), Val(tboxLineHeight.Text), intSelectedPictureCount(0))
        RefreshPictureLocation(Val(tboxLineLocationLeft.Text), Val(tboxLineLocationTop.Text), intSelectedPictureCount(0))
        sigLineWidth(intSelectedPictureCount(0)) = Val(tboxLineLineWidth.Text)
        intTurn(intSelectedPictureCount(0)) = cboxLineTurn.SelectedIndex
    End Sub
End Class
