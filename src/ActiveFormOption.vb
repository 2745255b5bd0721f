''' <summary>
''' Collects a name, height, width and accuracy level for a new active form and writes them into the
''' shared Data settings. Load fills the controls from Data or from defaults. The preset and unit
''' handlers keep the sizes and unit choices consistent while editing. Only the OK click stores
''' values back; Cancel just closes the dialog, through the DialogResult set in Load.
''' </summary>
Public Class ActiveFormOption

    Private Sub ActiveFormOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case Data.intLanguage
            Case enumLanguage.Chinese
                tboxAFBN.Text = "未标题-1"
            Case enumLanguage.English
                tboxAFBN.Text = "Unname"
        End Select
        ' Selecting preset 0 raises cboxAFOP_SelectedIndexChanged, which fills 38 by 38 and locks
        ' the unit boxes; the size lines below run later, so an existing form's saved size
        ' replaces those values.
        cboxAFOP.SelectedItem = cboxAFOP.Items(0)
        cboxAFOH.SelectedItem = cboxAFOH.Items(0)
        cboxAFOW.SelectedItem = cboxAFOW.Items(0)
        If Data.strActiveStatue.bolHaveActive Then
            tboxAFOH.Text = Data.intActiveFormH
            tboxAFOW.Text = Data.intActiveFormW
        Else
            tboxAFOH.Text = 38
            tboxAFOW.Text = 38
        End If
        btnAFOOK.DialogResult = DialogResult.OK
        btnAFOExit.DialogResult = DialogResult.Cancel
        ' Keeps the accuracy in effect before any change made on OK.
        Data.intLastAcc = Data.intAccurance
        ' A value matching none of the three levels leaves cboxDPI unselected, and OK then leaves
        ' intAccurance as it was.
        Select Case Data.intAccurance
            Case Data.DPIHIGH
                cboxDPI.SelectedItem = cboxDPI.Items(0)
            Case Data.DPIMIDDLE
                cboxDPI.SelectedItem = cboxDPI.Items(1)
            Case Data.DPILOW
                cboxDPI.SelectedItem = cboxDPI.Items(2)
        End Select

    End Sub


    Private Sub btnAFOOK_Click(sender As Object, e As EventArgs) Handles btnAFOOK.Click

        ' Val reads the leading number and gives 0 for non-numeric text; unit index 0 stores it as
        ' typed, while indices 1 and 2 both multiply by 10, so "20" becomes 200.
        If cboxAFOH.SelectedItem = cboxAFOH.Items(0) Then
            Data.intActiveFormH = Val(tboxAFOH.Text)
        ElseIf cboxAFOH.SelectedItem = cboxAFOH.Items(1) Then
            Data.intActiveFormH = Val(tboxAFOH.Text) * 10
        ElseIf cboxAFOH.SelectedItem = cboxAFOH.Items(2) Then
            Data.intActiveFormH = Val(tboxAFOH.Text) * 10
        End If
        If cboxAFOW.SelectedItem = cboxAFOW.Items(0) Then
            Data.intActiveFormW = Val(tboxAFOW.Text)
        ElseIf cboxAFOW.SelectedItem = cboxAFOW.Items(1) Then
            Data.intActiveFormW = Val(tboxAFOW.Text) * 10
        ElseIf cboxAFOW.SelectedItem = cboxAFOW.Items(2) Then
            Data.intActiveFormW = Val(tboxAFOW.Text) * 10
        End If
        Select Case cboxDPI.SelectedItem
            Case cboxDPI.Items(0)
                Data.intAccurance = Data.DPIHIGH
            Case cboxDPI.Items(1)
                Data.intAccurance = Data.DPIMIDDLE
            Case cboxDPI.Items(2)
                Data.intAccurance = Data.DPILOW
        End Select
        Data.strFileName = tboxAFBN.Text
        Data.intShowAccurance = Data.intShowAccurance * Data.intAccurance / Data.intAccurance

    End Sub

    ''' <summary>
    ''' Each unit box copies its index to the other; once the partner already holds that index no
    ''' further change event fires, so the pair does not loop.
    ''' </summary>
    Private Sub cboxAFOW_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxAFOW.SelectedIndexChanged
        '同步第二个
        cboxAFOH.SelectedItem = cboxAFOH.Items.Item(cboxAFOW.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Presets 1 and 2 use unit index 1, so on OK 20 by 16 is stored as 200 by 160. Any preset past
    ''' index 2 unlocks the unit boxes and keeps the typed sizes.
    ''' </summary>
    Private Sub cboxAFOP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxAFOP.SelectedIndexChanged
        '改变时，自动填上相应大小
        If cboxAFOP.SelectedItem = cboxAFOP.Items.Item(0) Then
            tboxAFOH.Text = 38
            tboxAFOW.Text = 38
            cboxAFOW.SelectedItem = cboxAFOW.Items.Item(0)
            cboxAFOH.SelectedItem = cboxAFOH.Items.Item(0)
            cboxAFOW.Enabled = False
            cboxAFOH.Enabled = False
        ElseIf cboxAFOP.SelectedItem = cboxAFOP.Items.Item(1) Then
            tboxAFOH.Text = 20
            tboxAFOW.Text = 16
            cboxAFOW.SelectedItem = cboxAFOW.Items.Item(1)
            cboxAFOH.SelectedItem = cboxAFOH.Items.Item(1)
            cboxAFOW.Enabled = False
            cboxAFOH.Enabled = False
        ElseIf cboxAFOP.SelectedItem = cboxAFOP.Items.Item(2) Then
            tboxAFOH.Text = 30
            tboxAFOW.Text = 21
            cboxAFOW.SelectedItem = cboxAFOW.Items.Item(1)
            cboxAFOH.SelectedItem = cboxAFOH.Items.Item(1)
            cboxAFOW.Enabled = False
            cboxAFOH.Enabled = False
        Else
            cboxAFOW.Enabled = True
            cboxAFOH.Enabled = True
        End If

    End Sub

    Private Sub cboxAFOH_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxAFOH.SelectedIndexChanged
        '同步第二个
        cboxAFOW.SelectedItem = cboxAFOW.Items.Item(cboxAFOH.SelectedIndex)
    End Sub

    Private Sub tboxAFBN_TextChanged(sender As Object, e As EventArgs) Handles tboxAFBN.TextChanged
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub
End Class
