<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LineProfertyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LineProfertyForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelLine0 = New System.Windows.Forms.Label()
        Me.tboxLineWidth = New System.Windows.Forms.TextBox()
        Me.LabelLine1 = New System.Windows.Forms.Label()
        Me.LabelLine2 = New System.Windows.Forms.Label()
        Me.tboxLineHeight = New System.Windows.Forms.TextBox()
        Me.LabelLine3 = New System.Windows.Forms.Label()
        Me.LabelLine4 = New System.Windows.Forms.Label()
        Me.tboxLineLineWidth = New System.Windows.Forms.TextBox()
        Me.LabelLine5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelLine6 = New System.Windows.Forms.Label()
        Me.tboxLineLocationLeft = New System.Windows.Forms.TextBox()
        Me.LabelLine7 = New System.Windows.Forms.Label()
        Me.LabelLine8 = New System.Windows.Forms.Label()
        Me.tboxLineLocationTop = New System.Windows.Forms.TextBox()
        Me.LabelLine9 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelLine10 = New System.Windows.Forms.Label()
        Me.cboxLineTurn = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.LabelLine0)
        Me.GroupBox1.Controls.Add(Me.tboxLineWidth)
        Me.GroupBox1.Controls.Add(Me.LabelLine1)
        Me.GroupBox1.Controls.Add(Me.LabelLine2)
        Me.GroupBox1.Controls.Add(Me.tboxLineHeight)
        Me.GroupBox1.Controls.Add(Me.LabelLine3)
        Me.GroupBox1.Controls.Add(Me.LabelLine4)
        Me.GroupBox1.Controls.Add(Me.tboxLineLineWidth)
        Me.GroupBox1.Controls.Add(Me.LabelLine5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LabelLine0
        '
        resources.ApplyResources(Me.LabelLine0, "LabelLine0")
        Me.LabelLine0.Name = "LabelLine0"
        '
        'tboxLineWidth
        '
        resources.ApplyResources(Me.tboxLineWidth, "tboxLineWidth")
        Me.tboxLineWidth.Name = "tboxLineWidth"
        '
        'LabelLine1
        '
        resources.ApplyResources(Me.LabelLine1, "LabelLine1")
        Me.LabelLine1.Name = "LabelLine1"
        '
        'LabelLine2
        '
        resources.ApplyResources(Me.LabelLine2, "LabelLine2")
        Me.LabelLine2.Name = "LabelLine2"
        '
        'tboxLineHeight
        '
        resources.ApplyResources(Me.tboxLineHeight, "tboxLineHeight")
        Me.tboxLineHeight.Name = "tboxLineHeight"
        '
        'LabelLine3
        '
        resources.ApplyResources(Me.LabelLine3, "LabelLine3")
        Me.LabelLine3.Name = "LabelLine3"
        '
        'LabelLine4
        '
        resources.ApplyResources(Me.LabelLine4, "LabelLine4")
        Me.LabelLine4.Name = "LabelLine4"
        '
        'tboxLineLineWidth
        '
        resources.ApplyResources(Me.tboxLineLineWidth, "tboxLineLineWidth")
        Me.tboxLineLineWidth.Name = "tboxLineLineWidth"
        '
        'LabelLine5
        '
        resources.ApplyResources(Me.LabelLine5, "LabelLine5")
        Me.LabelLine5.Name = "LabelLine5"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.LabelLine6)
        Me.GroupBox2.Controls.Add(Me.tboxLineLocationLeft)
        Me.GroupBox2.Controls.Add(Me.LabelLine7)
        Me.GroupBox2.Controls.Add(Me.LabelLine8)
        Me.GroupBox2.Controls.Add(Me.tboxLineLocationTop)
        Me.GroupBox2.Controls.Add(Me.LabelLine9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LabelLine6
        '
        resources.ApplyResources(Me.LabelLine6, "LabelLine6")
        Me.LabelLine6.Name = "LabelLine6"
        '
        'tboxLineLocationLeft
        '
        resources.ApplyResources(Me.tboxLineLocationLeft, "tboxLineLocationLeft")
        Me.tboxLineLocationLeft.Name = "tboxLineLocationLeft"
        '
        'LabelLine7
        '
        resources.ApplyResources(Me.LabelLine7, "LabelLine7")
        Me.LabelLine7.Name = "LabelLine7"
        '
        'LabelLine8
        '
        resources.ApplyResources(Me.LabelLine8, "LabelLine8")
        Me.LabelLine8.Name = "LabelLine8"
        '
        'tboxLineLocationTop
        '
        resources.ApplyResources(Me.tboxLineLocationTop, "tboxLineLocationTop")
        Me.tboxLineLocationTop.Name = "tboxLineLocationTop"
        '
        'LabelLine9
        '
        resources.ApplyResources(Me.LabelLine9, "LabelLine9")
        Me.LabelLine9.Name = "LabelLine9"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.LabelLine10)
        Me.GroupBox3.Controls.Add(Me.cboxLineTurn)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelLine10
        '
        resources.ApplyResources(Me.LabelLine10, "LabelLine10")
        Me.LabelLine10.Name = "LabelLine10"
        '
        'cboxLineTurn
        '
        resources.ApplyResources(Me.cboxLineTurn, "cboxLineTurn")
        Me.cboxLineTurn.FormattingEnabled = True
        Me.cboxLineTurn.Items.AddRange(New Object() {resources.GetString("cboxLineTurn.Items"), resources.GetString("cboxLineTurn.Items1"), resources.GetString("cboxLineTurn.Items2"), resources.GetString("cboxLineTurn.Items3")})
        Me.cboxLineTurn.Name = "cboxLineTurn"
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
        'LineProfertyForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "LineProfertyForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLine0 As System.Windows.Forms.Label
    Friend WithEvents tboxLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelLine1 As System.Windows.Forms.Label
    Friend WithEvents LabelLine2 As System.Windows.Forms.Label
    Friend WithEvents tboxLineHeight As System.Windows.Forms.TextBox
    Friend WithEvents LabelLine3 As System.Windows.Forms.Label
    Friend WithEvents LabelLine4 As System.Windows.Forms.Label
    Friend WithEvents tboxLineLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelLine5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLine6 As System.Windows.Forms.Label
    Friend WithEvents tboxLineLocationLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelLine7 As System.Windows.Forms.Label
    Friend WithEvents LabelLine8 As System.Windows.Forms.Label
    Friend WithEvents tboxLineLocationTop As System.Windows.Forms.TextBox
    Friend WithEvents LabelLine9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLine10 As System.Windows.Forms.Label
    Friend WithEvents cboxLineTurn As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
