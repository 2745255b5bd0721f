<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MachionControlForm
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MachionControlForm))
        Me.cboxMoveLength = New System.Windows.Forms.ComboBox()
        Me.checkboxOpenCloseLaser = New System.Windows.Forms.CheckBox()
        Me.rbtnFramLocation = New System.Windows.Forms.RadioButton()
        Me.rbtnCenterLocation = New System.Windows.Forms.RadioButton()
        Me.rbtnAnyLocation = New System.Windows.Forms.RadioButton()
        Me.rbtCancel = New System.Windows.Forms.RadioButton()
        Me.cboxCoolant = New System.Windows.Forms.CheckBox()
        Me.tboxAnyLocationX = New System.Windows.Forms.TextBox()
        Me.tboxAnyLocationY = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAnyLocation = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveRight = New System.Windows.Forms.Button()
        Me.btnMoveLeft = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cboxRollingRotation = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboxMoveLength
        '
        Me.cboxMoveLength.FormattingEnabled = True
        Me.cboxMoveLength.Items.AddRange(New Object() {resources.GetString("cboxMoveLength.Items"), resources.GetString("cboxMoveLength.Items1"), resources.GetString("cboxMoveLength.Items2")})
        resources.ApplyResources(Me.cboxMoveLength, "cboxMoveLength")
        Me.cboxMoveLength.Name = "cboxMoveLength"
        '
        'checkboxOpenCloseLaser
        '
        resources.ApplyResources(Me.checkboxOpenCloseLaser, "checkboxOpenCloseLaser")
        Me.checkboxOpenCloseLaser.Name = "checkboxOpenCloseLaser"
        Me.checkboxOpenCloseLaser.UseVisualStyleBackColor = True
        '
        'rbtnFramLocation
        '
        resources.ApplyResources(Me.rbtnFramLocation, "rbtnFramLocation")
        Me.rbtnFramLocation.Name = "rbtnFramLocation"
        Me.rbtnFramLocation.TabStop = True
        Me.rbtnFramLocation.UseVisualStyleBackColor = True
        '
        'rbtnCenterLocation
        '
        resources.ApplyResources(Me.rbtnCenterLocation, "rbtnCenterLocation")
        Me.rbtnCenterLocation.Name = "rbtnCenterLocation"
        Me.rbtnCenterLocation.TabStop = True
        Me.rbtnCenterLocation.UseVisualStyleBackColor = True
        '
        'rbtnAnyLocation
        '
        resources.ApplyResources(Me.rbtnAnyLocation, "rbtnAnyLocation")
        Me.rbtnAnyLocation.Name = "rbtnAnyLocation"
        Me.rbtnAnyLocation.TabStop = True
        Me.rbtnAnyLocation.UseVisualStyleBackColor = True
        '
        'rbtCancel
        '
        resources.ApplyResources(Me.rbtCancel, "rbtCancel")
        Me.rbtCancel.Name = "rbtCancel"
        Me.rbtCancel.TabStop = True
        Me.rbtCancel.UseVisualStyleBackColor = True
        '
        'cboxCoolant
        '
        resources.ApplyResources(Me.cboxCoolant, "cboxCoolant")
        Me.cboxCoolant.Name = "cboxCoolant"
        Me.cboxCoolant.UseVisualStyleBackColor = True
        '
        'tboxAnyLocationX
        '
        resources.ApplyResources(Me.tboxAnyLocationX, "tboxAnyLocationX")
        Me.tboxAnyLocationX.Name = "tboxAnyLocationX"
        '
        'tboxAnyLocationY
        '
        resources.ApplyResources(Me.tboxAnyLocationY, "tboxAnyLocationY")
        Me.tboxAnyLocationY.Name = "tboxAnyLocationY"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnAnyLocation
        '
        Me.btnAnyLocation.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnAnyLocation, "btnAnyLocation")
        Me.btnAnyLocation.Name = "btnAnyLocation"
        Me.btnAnyLocation.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnMoveUp
        '
        resources.ApplyResources(Me.btnMoveUp, "btnMoveUp")
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'btnMoveDown
        '
        resources.ApplyResources(Me.btnMoveDown, "btnMoveDown")
        Me.btnMoveDown.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'btnMoveRight
        '
        resources.ApplyResources(Me.btnMoveRight, "btnMoveRight")
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.UseVisualStyleBackColor = True
        '
        'btnMoveLeft
        '
        resources.ApplyResources(Me.btnMoveLeft, "btnMoveLeft")
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'cboxRollingRotation
        '
        resources.ApplyResources(Me.cboxRollingRotation, "cboxRollingRotation")
        Me.cboxRollingRotation.Name = "cboxRollingRotation"
        Me.cboxRollingRotation.UseVisualStyleBackColor = True
        '
        'MachionControlForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboxRollingRotation)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnAnyLocation)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tboxAnyLocationY)
        Me.Controls.Add(Me.tboxAnyLocationX)
        Me.Controls.Add(Me.cboxCoolant)
        Me.Controls.Add(Me.rbtCancel)
        Me.Controls.Add(Me.rbtnAnyLocation)
        Me.Controls.Add(Me.rbtnCenterLocation)
        Me.Controls.Add(Me.rbtnFramLocation)
        Me.Controls.Add(Me.checkboxOpenCloseLaser)
        Me.Controls.Add(Me.cboxMoveLength)
        Me.Controls.Add(Me.btnMoveLeft)
        Me.Controls.Add(Me.btnMoveRight)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.btnMoveUp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "MachionControlForm"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveRight As System.Windows.Forms.Button
    Friend WithEvents btnMoveLeft As System.Windows.Forms.Button
    Friend WithEvents cboxMoveLength As System.Windows.Forms.ComboBox
    Friend WithEvents checkboxOpenCloseLaser As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnFramLocation As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCenterLocation As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAnyLocation As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCancel As System.Windows.Forms.RadioButton
    Friend WithEvents cboxCoolant As System.Windows.Forms.CheckBox
    Friend WithEvents tboxAnyLocationX As System.Windows.Forms.TextBox
    Friend WithEvents tboxAnyLocationY As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAnyLocation As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cboxRollingRotation As System.Windows.Forms.CheckBox
End Class
