''' <summary>
''' Lets the user edit the size, position, line width and rotation of the first selected shape: on
''' load it fills the boxes from the shared arrays at index intSelectedPictureCount(0), and on OK it
''' writes them back.
''' </summary>
Public Class RecPropertyForm
    Private Sub RecPropertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初始化窗体数值
        tboxRecHeight.Text = sigDrawPictureSizeHeight(intSelectedPictureCount(0))
        tboxRecWidth.Text = sigDrawPictureSizeWidth(intSelectedPictureCount(0))
        tboxRecLineWidth.Text = sigLineWidth(intSelectedPictureCount(0))
        tboxRecLocationLeft.Text = sigPictureDrawStartPositionX(intSelectedPictureCount(0))
        tboxRecLocationTop.Text = sigPictureDrawStartPositiony(intSelectedPictureCount(0))
        ' Rotation always starts at the first choice rather than at the stored intTurn value.
        cboxRecTurn.SelectedIndex = 0

        '设置确认与取消按钮的返回结果
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        '应用窗体数值；旋转由 RefreshActive 执行一次后清零
        RefreshPictureSize(Val(tboxRecWidth.Text), Val(tboxRecHeight.Text), intSelectedPictureCount(0))
        RefreshPictureLocation(Val(tboxRecLocationLeft.Text), Val(tboxRecLocationTop.Text), intSelectedPictureCount(0))
        sigLineWidth(intSelectedPictureCount(0)) = Val(tboxRecLineWidth.Text)
        ' The combo's index is stored as the rotation code.
        intTurn(intSelectedPictureCount(0)) = cboxRecTurn.SelectedIndex
    End Sub
End Class
