''' <summary>
''' Dialog that lays one selected picture out as a grid of copies. Load fills in one row, one column
''' and spacings of 1. On OK, with exactly one picture selected, the picture's properties are saved,
''' the shared picture count and arrays are grown, and each new slot gets a copy at its grid
''' position.
''' </summary>
Public Class ArrayPropertyForm
    Private Sub ArrayPropertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With DialogResult set, a modal dialog closes on either button and returns that result.
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        tboxArrayLineNum.Text = "1"
        tboxArrayColumnNum.Text = "1"
        tboxArrayColumnApart.Text = "1"
        tboxArrayLineApart.Text = "1"

    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim intPictureCountInArray As Integer
        Dim intPictureCountTemporaray As Integer
        Dim intXDirectionNum As Double
        Dim intYDirectionNum As Double
        If intSelectedPictureTotal = 1 Then
            ReDim strCutContainProperty(1)
            Call PassDataDifArray(strCutContainProperty, 0, intSelectedPictureCount(0))
            ' Val yields 0 for non-numeric text, so the cell total can be 0.
            intPictureCountInArray = CInt(Val(tboxArrayLineNum.Text) * Val(tboxArrayColumnNum.Text))
            intPictureCountTemporaray = intPictureCount
            ' With 2 rows by 3 columns, 6 cells add 5 pictures, because the original fills one
            ' cell; Math.Max stops a 0 total from lowering the count.
            intPictureCount = intPictureCount + Math.Max(intPictureCountInArray - 1, 0)
            Call RedimPreData(intPictureCount)

            For intXDirectionNum = 1 To Val(tboxArrayLineNum.Text)
                For intYDirectionNum = 1 To Val(tboxArrayColumnNum.Text)
                    ' Cell (1,1) is the original picture, so nothing is copied there.
                    If (intXDirectionNum - 1) * Val(tboxArrayColumnNum.Text) + (intYDirectionNum - 1) = 0 Then

                    Else
                        ' The slot is the row-major cell offset plus the old count minus 1; with
                        ' an old count of 4, row 1 column 2 gives slot 4.
                        Call PassDataFromDifArray(strCutContainProperty, 0, CInt((intXDirectionNum - 1) * Val(tboxArrayColumnNum.Text) + (intYDirectionNum - 1) + intPictureCountTemporaray - 1))
                        ' The row number steps X by spacing plus width, and the column number
                        ' steps Y by spacing plus height.
                        Call RefreshPictureLocation(CSng(sigPictureDrawStartPositionX(intSelectedPictureCount(0)) + (intXDirectionNum - 1) * Val(tboxArrayColumnApart.Text) + (intXDirectionNum - 1) * sigDrawPictureSizeWidth(intSelectedPictureCount(0))), CSng(sigPictureDrawStartPositiony(intSelectedPictureCount(0)) + (intYDirectionNum - 1) * Val(tboxArrayLineApart.Text) + (intYDirectionNum - 1) * sigDrawPictureSizeHeight(intSelectedPictureCount(0))), CInt((intXDirectionNum - 1) * Val(tboxArrayColumnNum.Text) + (intYDirectionNum - 1) + intPictureCountTemporaray - 1))
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

    End Sub
End Class
