Public Class EllipesPropertyForm
    ''' <summary>
    ''' Edits the first selected ellipse, as RecPropertyForm does a rectangle. The turn is a step
    ''' that RefreshActive applies once and clears, so it starts at 0°.
    ''' </summary>
    Private Sub EllipesPropertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初始化窗体数值
        tboxEllipesHeight.Text = sigDrawPictureSizeHeight(intSelectedPictureCount(0))
        tboxEllipesWidth.Text = sigDrawPictureSizeWidth(intSelectedPictureCount(0))
        tboxEllipesLineWidth.Text = sigLineWidth(intSelectedPictureCount(0))
        tboxEllipesLocationLeft.Text = sigPictureDrawStartPositionX(intSelectedPictureCount(0))
        tboxEllipesLocationTop.Text = sigPictureDrawStartPositiony(intSelectedPictureCount(0))
        cboxEllipesTurn.SelectedIndex = 0
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        RefreshPictureSize(Val(tboxEllipesWidth.Text), Val(tboxEllipesHeight.Text), intSelectedPictureCount(0))
        RefreshPictureLocation(Val(tboxEllipesLocationLeft.Text), Val(tboxEllipesLocationTop.Text), intSelectedPictureCount(0))
        sigLineWidth(intSelectedPictureCount(0)) = Val(tboxEllipesLineWidth.Text)
        intTurn(intSelectedPictureCount(0)) = cboxEllipesTurn.SelectedIndex
    End Sub
End Class
