''' <summary>
''' Dialog form whose OK button gets DialogResult.OK on load, so clicking it closes the form and
''' returns OK.
''' </summary>
Public Class MassageBoxForm
    Private Sub MassageBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
   
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    End Sub
End Class
