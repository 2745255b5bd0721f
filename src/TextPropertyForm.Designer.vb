<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextPropertyForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextPropertyForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tboxTextString = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelText90 = New System.Windows.Forms.Label()
        Me.cboxTextFontName = New System.Windows.Forms.ComboBox()
        Me.LabelText0 = New System.Windows.Forms.Label()
        Me.tboxTextFontSize = New System.Windows.Forms.TextBox()
        Me.LabelText1 = New System.Windows.Forms.Label()
        Me.chkTextBold = New System.Windows.Forms.CheckBox()
        Me.chkTextItalic = New System.Windows.Forms.CheckBox()
        Me.LabelText2 = New System.Windows.Forms.Label()
        Me.cboxTextFontStyle = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelText3 = New System.Windows.Forms.Label()
        Me.tboxTextLocationLeft = New System.Windows.Forms.TextBox()
        Me.LabelText4 = New System.Windows.Forms.Label()
        Me.LabelText5 = New System.Windows.Forms.Label()
        Me.tboxTextLocationTop = New System.Windows.Forms.TextBox()
        Me.LabelText6 = New System.Windows.Forms.Label()
        Me.LabelText7 = New System.Windows.Forms.Label()
        Me.cboxTextTurn = New System.Windows.Forms.ComboBox()
        Me.LabelText8 = New System.Windows.Forms.Label()
        Me.cboxTextMirror = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LabelText9 = New System.Windows.Forms.Label()
        Me.cboxTextType = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LabelText10 = New System.Windows.Forms.Label()
        Me.cboxTextAlign = New System.Windows.Forms.ComboBox()
        Me.LabelText11 = New System.Windows.Forms.Label()
        Me.tboxTextLineDis = New System.Windows.Forms.TextBox()
        Me.LabelText12 = New System.Windows.Forms.Label()
        Me.LabelText13 = New System.Windows.Forms.Label()
        Me.tboxTextWordDis = New System.Windows.Forms.TextBox()
        Me.LabelText14 = New System.Windows.Forms.Label()
        Me.LabelText91 = New System.Windows.Forms.Label()
        Me.tboxTextWidthPro = New System.Windows.Forms.TextBox()
        Me.tboxTextHeightPro = New System.Windows.Forms.TextBox()
        Me.chkTextOpposite = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LabelText15 = New System.Windows.Forms.Label()
        Me.tboxTextR = New System.Windows.Forms.TextBox()
        Me.LabelText16 = New System.Windows.Forms.Label()
        Me.LabelText17 = New System.Windows.Forms.Label()
        Me.cboxTextTurnDir = New System.Windows.Forms.ComboBox()
        Me.LabelText18 = New System.Windows.Forms.Label()
        Me.tboxTextStartAngel = New System.Windows.Forms.TextBox()
        Me.LabelText19 = New System.Windows.Forms.Label()
        Me.LabelText20 = New System.Windows.Forms.Label()
        Me.tboxTextLetterSpace = New System.Windows.Forms.TextBox()
        Me.LabelText21 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.tboxTextString)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'tboxTextString
        '
        resources.ApplyResources(Me.tboxTextString, "tboxTextString")
        Me.tboxTextString.Name = "tboxTextString"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.LabelText90)
        Me.GroupBox2.Controls.Add(Me.cboxTextFontName)
        Me.GroupBox2.Controls.Add(Me.LabelText0)
        Me.GroupBox2.Controls.Add(Me.tboxTextFontSize)
        Me.GroupBox2.Controls.Add(Me.LabelText1)
        Me.GroupBox2.Controls.Add(Me.chkTextBold)
        Me.GroupBox2.Controls.Add(Me.chkTextItalic)
        Me.GroupBox2.Controls.Add(Me.LabelText2)
        Me.GroupBox2.Controls.Add(Me.cboxTextFontStyle)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LabelText90
        '
        resources.ApplyResources(Me.LabelText90, "LabelText90")
        Me.LabelText90.Name = "LabelText90"
        '
        'cboxTextFontName
        '
        resources.ApplyResources(Me.cboxTextFontName, "cboxTextFontName")
        Me.cboxTextFontName.FormattingEnabled = True
        Me.cboxTextFontName.Name = "cboxTextFontName"
        '
        'LabelText0
        '
        resources.ApplyResources(Me.LabelText0, "LabelText0")
        Me.LabelText0.Name = "LabelText0"
        '
        'tboxTextFontSize
        '
        resources.ApplyResources(Me.tboxTextFontSize, "tboxTextFontSize")
        Me.tboxTextFontSize.Name = "tboxTextFontSize"
        '
        'LabelText1
        '
        resources.ApplyResources(Me.LabelText1, "LabelText1")
        Me.LabelText1.Name = "LabelText1"
        '
        'chkTextBold
        '
        resources.ApplyResources(Me.chkTextBold, "chkTextBold")
        Me.chkTextBold.Name = "chkTextBold"
        Me.chkTextBold.UseVisualStyleBackColor = True
        '
        'chkTextItalic
        '
        resources.ApplyResources(Me.chkTextItalic, "chkTextItalic")
        Me.chkTextItalic.Name = "chkTextItalic"
        Me.chkTextItalic.UseVisualStyleBackColor = True
        '
        'LabelText2
        '
        resources.ApplyResources(Me.LabelText2, "LabelText2")
        Me.LabelText2.Name = "LabelText2"
        '
        'cboxTextFontStyle
        '
        resources.ApplyResources(Me.cboxTextFontStyle, "cboxTextFontStyle")
        Me.cboxTextFontStyle.FormattingEnabled = True
        Me.cboxTextFontStyle.Items.AddRange(New Object() {resources.GetString("cboxTextFontStyle.Items"), resources.GetString("cboxTextFontStyle.Items1"), resources.GetString("cboxTextFontStyle.Items2"), resources.GetString("cboxTextFontStyle.Items3")})
        Me.cboxTextFontStyle.Name = "cboxTextFontStyle"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.LabelText3)
        Me.GroupBox3.Controls.Add(Me.tboxTextLocationLeft)
        Me.GroupBox3.Controls.Add(Me.LabelText4)
        Me.GroupBox3.Controls.Add(Me.LabelText5)
        Me.GroupBox3.Controls.Add(Me.tboxTextLocationTop)
        Me.GroupBox3.Controls.Add(Me.LabelText6)
        Me.GroupBox3.Controls.Add(Me.LabelText7)
        Me.GroupBox3.Controls.Add(Me.cboxTextTurn)
        Me.GroupBox3.Controls.Add(Me.LabelText8)
        Me.GroupBox3.Controls.Add(Me.cboxTextMirror)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelText3
        '
        resources.ApplyResources(Me.LabelText3, "LabelText3")
        Me.LabelText3.Name = "LabelText3"
        '
        'tboxTextLocationLeft
        '
        resources.ApplyResources(Me.tboxTextLocationLeft, "tboxTextLocationLeft")
        Me.tboxTextLocationLeft.Name = "tboxTextLocationLeft"
        '
        'LabelText4
        '
        resources.ApplyResources(Me.LabelText4, "LabelText4")
        Me.LabelText4.Name = "LabelText4"
        '
        'LabelText5
        '
        resources.ApplyResources(Me.LabelText5, "LabelText5")
        Me.LabelText5.Name = "LabelText5"
        '
        'tboxTextLocationTop
        '
        resources.ApplyResources(Me.tboxTextLocationTop, "tboxTextLocationTop")
        Me.tboxTextLocationTop.Name = "tboxTextLocationTop"
        '
        'LabelText6
        '
        resources.ApplyResources(Me.LabelText6, "LabelText6")
        Me.LabelText6.Name = "LabelText6"
        '
        'LabelText7
        '
        resources.ApplyResources(Me.LabelText7, "LabelText7")
        Me.LabelText7.Name = "LabelText7"
        '
        'cboxTextTurn
        '
        resources.ApplyResources(Me.cboxTextTurn, "cboxTextTurn")
        Me.cboxTextTurn.FormattingEnabled = True
        Me.cboxTextTurn.Items.AddRange(New Object() {resources.GetString("cboxTextTurn.Items"), resources.GetString("cboxTextTurn.Items1"), resources.GetString("cboxTextTurn.Items2"), resources.GetString("cboxTextTurn.Items3")})
        Me.cboxTextTurn.Name = "cboxTextTurn"
        '
        'LabelText8
        '
        resources.ApplyResources(Me.LabelText8, "LabelText8")
        Me.LabelText8.Name = "LabelText8"
        '
        'cboxTextMirror
        '
        resources.ApplyResources(Me.cboxTextMirror, "cboxTextMirror")
        Me.cboxTextMirror.FormattingEnabled = True
        Me.cboxTextMirror.Items.AddRange(New Object() {resources.GetString("cboxTextMirror.Items"), resources.GetString("cboxTextMirror.Items1"), resources.GetString("cboxTextMirror.Items2")})
        Me.cboxTextMirror.Name = "cboxTextMirror"
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.LabelText9)
        Me.GroupBox4.Controls.Add(Me.cboxTextType)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'LabelText9
        '
        resources.ApplyResources(Me.LabelText9, "LabelText9")
        Me.LabelText9.Name = "LabelText9"
        '
        'cboxTextType
        '
        resources.ApplyResources(Me.cboxTextType, "cboxTextType")
        Me.cboxTextType.FormattingEnabled = True
        Me.cboxTextType.Items.AddRange(New Object() {resources.GetString("cboxTextType.Items"), resources.GetString("cboxTextType.Items1")})
        Me.cboxTextType.Name = "cboxTextType"
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.LabelText10)
        Me.GroupBox5.Controls.Add(Me.cboxTextAlign)
        Me.GroupBox5.Controls.Add(Me.LabelText11)
        Me.GroupBox5.Controls.Add(Me.tboxTextLineDis)
        Me.GroupBox5.Controls.Add(Me.LabelText12)
        Me.GroupBox5.Controls.Add(Me.LabelText13)
        Me.GroupBox5.Controls.Add(Me.tboxTextWordDis)
        Me.GroupBox5.Controls.Add(Me.LabelText14)
        Me.GroupBox5.Controls.Add(Me.LabelText91)
        Me.GroupBox5.Controls.Add(Me.tboxTextWidthPro)
        Me.GroupBox5.Controls.Add(Me.tboxTextHeightPro)
        Me.GroupBox5.Controls.Add(Me.chkTextOpposite)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'LabelText10
        '
        resources.ApplyResources(Me.LabelText10, "LabelText10")
        Me.LabelText10.Name = "LabelText10"
        '
        'cboxTextAlign
        '
        resources.ApplyResources(Me.cboxTextAlign, "cboxTextAlign")
        Me.cboxTextAlign.FormattingEnabled = True
        Me.cboxTextAlign.Items.AddRange(New Object() {resources.GetString("cboxTextAlign.Items"), resources.GetString("cboxTextAlign.Items1"), resources.GetString("cboxTextAlign.Items2")})
        Me.cboxTextAlign.Name = "cboxTextAlign"
        '
        'LabelText11
        '
        resources.ApplyResources(Me.LabelText11, "LabelText11")
        Me.LabelText11.Name = "LabelText11"
        '
        'tboxTextLineDis
        '
        resources.ApplyResources(Me.tboxTextLineDis, "tboxTextLineDis")
        Me.tboxTextLineDis.Name = "tboxTextLineDis"
        '
        'LabelText12
        '
        resources.ApplyResources(Me.LabelText12, "LabelText12")
        Me.LabelText12.Name = "LabelText12"
        '
        'LabelText13
        '
        resources.ApplyResources(Me.LabelText13, "LabelText13")
        Me.LabelText13.Name = "LabelText13"
        '
        'tboxTextWordDis
        '
        resources.ApplyResources(Me.tboxTextWordDis, "tboxTextWordDis")
        Me.tboxTextWordDis.Name = "tboxTextWordDis"
        '
        'LabelText14
        '
        resources.ApplyResources(Me.LabelText14, "LabelText14")
        Me.LabelText14.Name = "LabelText14"
        '
        'LabelText91
        '
        resources.ApplyResources(Me.LabelText91, "LabelText91")
        Me.LabelText91.Name = "LabelText91"
        '
        'tboxTextWidthPro
        '
        resources.ApplyResources(Me.tboxTextWidthPro, "tboxTextWidthPro")
        Me.tboxTextWidthPro.Name = "tboxTextWidthPro"
        '
        'tboxTextHeightPro
        '
        resources.ApplyResources(Me.tboxTextHeightPro, "tboxTextHeightPro")
        Me.tboxTextHeightPro.Name = "tboxTextHeightPro"
        '
        'chkTextOpposite
        '
        resources.ApplyResources(Me.chkTextOpposite, "chkTextOpposite")
        Me.chkTextOpposite.Name = "chkTextOpposite"
        Me.chkTextOpposite.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Controls.Add(Me.LabelText15)
        Me.GroupBox6.Controls.Add(Me.tboxTextR)
        Me.GroupBox6.Controls.Add(Me.LabelText16)
        Me.GroupBox6.Controls.Add(Me.LabelText17)
        Me.GroupBox6.Controls.Add(Me.cboxTextTurnDir)
        Me.GroupBox6.Controls.Add(Me.LabelText18)
        Me.GroupBox6.Controls.Add(Me.tboxTextStartAngel)
        Me.GroupBox6.Controls.Add(Me.LabelText19)
        Me.GroupBox6.Controls.Add(Me.LabelText20)
        Me.GroupBox6.Controls.Add(Me.tboxTextLetterSpace)
        Me.GroupBox6.Controls.Add(Me.LabelText21)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'LabelText15
        '
        resources.ApplyResources(Me.LabelText15, "LabelText15")
        Me.LabelText15.Name = "LabelText15"
        '
        'tboxTextR
        '
        resources.ApplyResources(Me.tboxTextR, "tboxTextR")
        Me.tboxTextR.Name = "tboxTextR"
        '
        'LabelText16
        '
        resources.ApplyResources(Me.LabelText16, "LabelText16")
        Me.LabelText16.Name = "LabelText16"
        '
        'LabelText17
        '
        resources.ApplyResources(Me.LabelText17, "LabelText17")
        Me.LabelText17.Name = "LabelText17"
        '
        'cboxTextTurnDir
        '
        resources.ApplyResources(Me.cboxTextTurnDir, "cboxTextTurnDir")
        Me.cboxTextTurnDir.FormattingEnabled = True
        Me.cboxTextTurnDir.Items.AddRange(New Object() {resources.GetString("cboxTextTurnDir.Items"), resources.GetString("cboxTextTurnDir.Items1")})
        Me.cboxTextTurnDir.Name = "cboxTextTurnDir"
        '
        'LabelText18
        '
        resources.ApplyResources(Me.LabelText18, "LabelText18")
        Me.LabelText18.Name = "LabelText18"
        '
        'tboxTextStartAngel
        '
        resources.ApplyResources(Me.tboxTextStartAngel, "tboxTextStartAngel")
        Me.tboxTextStartAngel.Name = "tboxTextStartAngel"
        '
        'LabelText19
        '
        resources.ApplyResources(Me.LabelText19, "LabelText19")
        Me.LabelText19.Name = "LabelText19"
        '
        'LabelText20
        '
        resources.ApplyResources(Me.LabelText20, "LabelText20")
        Me.LabelText20.Name = "LabelText20"
        '
        'tboxTextLetterSpace
        '
        resources.ApplyResources(Me.tboxTextLetterSpace, "tboxTextLetterSpace")
        Me.tboxTextLetterSpace.Name = "tboxTextLetterSpace"
        '
        'LabelText21
        '
        resources.ApplyResources(Me.LabelText21, "LabelText21")
        Me.LabelText21.Name = "LabelText21"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TextPropertyForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "TextPropertyForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tboxTextString As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText90 As System.Windows.Forms.Label
    Friend WithEvents cboxTextFontName As System.Windows.Forms.ComboBox
    Friend WithEvents LabelText0 As System.Windows.Forms.Label
    Friend WithEvents tboxTextFontSize As System.Windows.Forms.TextBox
    Friend WithEvents LabelText1 As System.Windows.Forms.Label
    Friend WithEvents chkTextBold As System.Windows.Forms.CheckBox
    Friend WithEvents chkTextItalic As System.Windows.Forms.CheckBox
    Friend WithEvents LabelText2 As System.Windows.Forms.Label
    Friend WithEvents cboxTextFontStyle As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText3 As System.Windows.Forms.Label
    Friend WithEvents tboxTextLocationLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelText4 As System.Windows.Forms.Label
    Friend WithEvents LabelText5 As System.Windows.Forms.Label
    Friend WithEvents tboxTextLocationTop As System.Windows.Forms.TextBox
    Friend WithEvents LabelText6 As System.Windows.Forms.Label
    Friend WithEvents LabelText7 As System.Windows.Forms.Label
    Friend WithEvents cboxTextTurn As System.Windows.Forms.ComboBox
    Friend WithEvents LabelText8 As System.Windows.Forms.Label
    Friend WithEvents cboxTextMirror As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText9 As System.Windows.Forms.Label
    Friend WithEvents cboxTextType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText10 As System.Windows.Forms.Label
    Friend WithEvents cboxTextAlign As System.Windows.Forms.ComboBox
    Friend WithEvents LabelText11 As System.Windows.Forms.Label
    Friend WithEvents tboxTextLineDis As System.Windows.Forms.TextBox
    Friend WithEvents LabelText12 As System.Windows.Forms.Label
    Friend WithEvents LabelText13 As System.Windows.Forms.Label
    Friend WithEvents tboxTextWordDis As System.Windows.Forms.TextBox
    Friend WithEvents LabelText14 As System.Windows.Forms.Label
    Friend WithEvents LabelText91 As System.Windows.Forms.Label
    Friend WithEvents tboxTextWidthPro As System.Windows.Forms.TextBox
    Friend WithEvents tboxTextHeightPro As System.Windows.Forms.TextBox
    Friend WithEvents chkTextOpposite As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText15 As System.Windows.Forms.Label
    Friend WithEvents tboxTextR As System.Windows.Forms.TextBox
    Friend WithEvents LabelText16 As System.Windows.Forms.Label
    Friend WithEvents LabelText17 As System.Windows.Forms.Label
    Friend WithEvents cboxTextTurnDir As System.Windows.Forms.ComboBox
    Friend WithEvents LabelText18 As System.Windows.Forms.Label
    Friend WithEvents tboxTextStartAngel As System.Windows.Forms.TextBox
    Friend WithEvents LabelText19 As System.Windows.Forms.Label
    Friend WithEvents LabelText20 As System.Windows.Forms.Label
    Friend WithEvents tboxTextLetterSpace As System.Windows.Forms.TextBox
    Friend WithEvents LabelText21 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
