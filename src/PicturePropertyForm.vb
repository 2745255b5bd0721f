Public Class PicturePropertyForm
    ''' <summary>
    ''' Edits the first selected picture. A file chosen here replaces its bitmap: this is the only
    ''' way a real image enters a picture item. Turn and mirror are steps that RefreshActive
    ''' applies once and clears, so they start at none.
    ''' </summary>
    Private Sub PicturePropertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初始化窗体数值
        tboxPictureFile.Text = ""
        tboxPictureWidth.Text = sigDrawPictureSizeWidth(intSelectedPictureCount(0))
        tboxPictureHeight.Text = sigDrawPictureSizeHeight(intSelectedPictureCount(0))
        chkPictureKeepScale.Checked = bolKeepScale(intSelectedPictureCount(0))
        tboxPictureHeight.Enabled = Not chkPictureKeepScale.Checked
        tboxPictureLocationLeft.Text = sigPictureDrawStartPositionX(intSelectedPictureCount(0))
        tboxPictureLocationTop.Text = sigPictureDrawStartPositiony(intSelectedPictureCount(0))
        cboxPictureTurn.SelectedIndex = 0
        cboxPictureMirror.SelectedIndex = 0
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnPictureBrowse_Click(sender As Object, e As EventArgs) Handles btnPictureBrowse.Click
        Dim dlgOpen As New OpenFileDialog With {.Filter = "(*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.tif;*.tiff)|*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.tif;*.tiff|(*.*)|*.*"}
        If dlgOpen.ShowDialog() = DialogResult.OK Then tboxPictureFile.Text = dlgOpen.FileName
    End Sub

    ' 等比时高度随宽度
    Private Sub chkPictureKeepScale_CheckedChanged(sender As Object, e As EventArgs) Handles chkPictureKeepScale.CheckedChanged
        tboxPictureHeight.Enabled = Not chkPictureKeepScale.Checked
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim i As Integer = intSelectedPictureCount(0)
        Dim sigScale As Single = sigDrawPictureSizeHeight(i) / sigDrawPictureSizeWidth(i)
        ' A new image keeps its own proportions, at the width given.
        If tboxPictureFile.Text <> "" Then
            bitmapActivePicture(i) = New Bitmap(tboxPictureFile.Text)
            sigScale = bitmapActivePicture(i).Height / bitmapActivePicture(i).Width
        End If
        If chkPictureKeepScale.Checked Or tboxPictureFile.Text <> "" Then tboxPictureHeight.Text = Val(tboxPictureWidth.Text) * sigScale
        RefreshPictureSize(Val(tboxPictureWidth.Text), Val(tboxPictureHeight.Text), i)
        RefreshPictureLocation(Val(tboxPictureLocationLeft.Text), Val(tboxPictureLocationTop.Text), i)
        bolKeepScale(i) = chkPictureKeepScale.Checked
        intTurn(i) = cboxPictureTurn.SelectedIndex
        intMirror(i) = cboxPictureMirror.SelectedIndex
    End Sub
End Class
