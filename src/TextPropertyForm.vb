''' <summary>
''' Copies one text item's settings from the shared per-item arrays into the form on load, and
''' writes them back to the same arrays on OK. Load and OK each read the index from
''' intSelectedPictureCount(0), so both act on one item only while that selection stays the same.
''' Line breaks and font size are converted on the way in and reversed on the way out, so an
''' unchanged dialog keeps the item's values.
''' </summary>
Public Class TextPropertyForm
    ''' <summary>
    ''' Edits the first selected text: straight text (alignment, gaps, stretch, inverse) or circle
    ''' text (radius, direction, centre angle, spacing), its font and position. RefreshActive
    ''' measures its size. Turn and mirror are kept and applied on every repaint.
    ''' </summary>
    Private Sub TextPropertyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer = intSelectedPictureCount(0)
        '初始化窗体数值；行只以 LF 分隔
        tboxTextString.Text = strTextString(i).Replace(vbLf, vbCrLf)
        cboxTextFontName.Items.Clear()
        ' The list holds every installed family, but the name is set as text afterwards, so a font
        ' missing from the list still shows.
        For Each family As FontFamily In FontFamily.Families
            cboxTextFontName.Items.Add(family.Name)
        Next
        cboxTextFontName.Text = fontTextFont(i).Name
        ' 字号随显示比例存储
        tboxTextFontSize.Text = Math.Round(fontTextFont(i).Size * 100 / intShowAccurance, 1)
        chkTextBold.Checked = fontTextFont(i).Bold
        chkTextItalic.Checked = fontTextFont(i).Italic
        cboxTextFontStyle.SelectedIndex = intFontStyle(i)
        tboxTextLocationLeft.Text = sigPictureDrawStartPositionX(i)
        tboxTextLocationTop.Text = sigPictureDrawStartPositiony(i)
        cboxTextTurn.SelectedIndex = intTurn(i)
        cboxTextMirror.SelectedIndex = intMirror(i)
        cboxTextType.SelectedIndex = intTextType(i)
        cboxTextAlign.SelectedIndex = intTextHorizentalType(i)
        tboxTextLineDis.Text = intTextDis(i)
        tboxTextWordDis.Text = intWordDis(i)
        tboxTextWidthPro.Text = sigTextWidthPro(i)
        tboxTextHeightPro.Text = sigTextHeightPro(i)
        chkTextOpposite.Checked = bolTextOpposite(i)
        ' A text never made round has radius 0 and spacing 0: offer 20 mm and normal spacing.
        tboxTextR.Text = If(sigTextR(i) > 0, sigTextR(i), 20)
        cboxTextTurnDir.SelectedIndex = intTextTurnDir(i)
        tboxTextStartAngel.Text = intTextStartAngel(i)
        tboxTextLetterSpace.Text = If(intTextAngel(i) > 0, intTextAngel(i), 100)
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim i As Integer = intSelectedPictureCount(0)
        ' Dropping CR reverses Load's LF to CR LF change, so stored lines stay separated by LF
        ' alone.
        strTextString(i) = tboxTextString.Text.Replace(vbCr, "")
        ' The size is scaled back, and typed sizes below 1 become 1. With intShowAccurance at 200,
        ' typing 12 stores 24, and Load shows 24 * 100 / 200 = 12 again.
        fontTextFont(i) = New Font(cboxTextFontName.Text, CSng(Math.Max(1, Val(tboxTextFontSize.Text)) * intShowAccurance / 100), If(chkTextBold.Checked, FontStyle.Bold, FontStyle.Regular) Or If(chkTextItalic.Checked, FontStyle.Italic, FontStyle.Regular))
        intFontStyle(i) = cboxTextFontStyle.SelectedIndex
        RefreshPictureLocation(Val(tboxTextLocationLeft.Text), Val(tboxTextLocationTop.Text), i)
        intTurn(i) = cboxTextTurn.SelectedIndex
        intMirror(i) = cboxTextMirror.SelectedIndex
        intTextType(i) = cboxTextType.SelectedIndex
        intTextHorizentalType(i) = cboxTextAlign.SelectedIndex
        ' Val gives 0 for blank or non-numeric text, so such fields store 0. A radius or spacing
        ' of 0 is shown as 20 or 100 on the next load.
        intTextDis(i) = Val(tboxTextLineDis.Text)
        intWordDis(i) = Val(tboxTextWordDis.Text)
        sigTextWidthPro(i) = Val(tboxTextWidthPro.Text)
        sigTextHeightPro(i) = Val(tboxTextHeightPro.Text)
        bolTextOpposite(i) = chkTextOpposite.Checked
        sigTextR(i) = Val(tboxTextR.Text)
        intTextTurnDir(i) = cboxTextTurnDir.SelectedIndex
        intTextStartAngel(i) = Val(tboxTextStartAngel.Text)
        intTextAngel(i) = Val(tboxTextLetterSpace.Text)
    End Sub
End Class
