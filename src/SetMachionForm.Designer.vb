<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetMachionForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetMachionForm))
        Me.tabcSetMachion = New System.Windows.Forms.TabControl()
        Me.tabpMode = New System.Windows.Forms.TabPage()
        Me.rbtnBlack = New System.Windows.Forms.RadioButton()
        Me.rbtnGRBL = New System.Windows.Forms.RadioButton()
        Me.rbtnGray = New System.Windows.Forms.RadioButton()
        Me.tabpPara = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.labFirmwareVision = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tboxRotationStep = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labMachineModel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbarLowLightLevel = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboxZ = New System.Windows.Forms.CheckBox()
        Me.cboxY = New System.Windows.Forms.CheckBox()
        Me.cboxX = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tabcSetMachion.SuspendLayout()
        Me.tabpMode.SuspendLayout()
        Me.tabpPara.SuspendLayout()
        CType(Me.tbarLowLightLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabcSetMachion
        '
        resources.ApplyResources(Me.tabcSetMachion, "tabcSetMachion")
        Me.tabcSetMachion.Controls.Add(Me.tabpMode)
        Me.tabcSetMachion.Controls.Add(Me.tabpPara)
        Me.tabcSetMachion.Name = "tabcSetMachion"
        Me.tabcSetMachion.SelectedIndex = 0
        '
        'tabpMode
        '
        resources.ApplyResources(Me.tabpMode, "tabpMode")
        Me.tabpMode.Controls.Add(Me.rbtnBlack)
        Me.tabpMode.Controls.Add(Me.rbtnGRBL)
        Me.tabpMode.Controls.Add(Me.rbtnGray)
        Me.tabpMode.Name = "tabpMode"
        Me.tabpMode.UseVisualStyleBackColor = True
        '
        'rbtnBlack
        '
        resources.ApplyResources(Me.rbtnBlack, "rbtnBlack")
        Me.rbtnBlack.Name = "rbtnBlack"
        Me.rbtnBlack.UseVisualStyleBackColor = True
        '
        'rbtnGRBL
        '
        resources.ApplyResources(Me.rbtnGRBL, "rbtnGRBL")
        Me.rbtnGRBL.Name = "rbtnGRBL"
        Me.rbtnGRBL.UseVisualStyleBackColor = True
        '
        'rbtnGray
        '
        resources.ApplyResources(Me.rbtnGray, "rbtnGray")
        Me.rbtnGray.Checked = True
        Me.rbtnGray.Name = "rbtnGray"
        Me.rbtnGray.TabStop = True
        Me.rbtnGray.UseVisualStyleBackColor = True
        '
        'tabpPara
        '
        resources.ApplyResources(Me.tabpPara, "tabpPara")
        Me.tabpPara.Controls.Add(Me.Label8)
        Me.tabpPara.Controls.Add(Me.labFirmwareVision)
        Me.tabpPara.Controls.Add(Me.Label7)
        Me.tabpPara.Controls.Add(Me.tboxRotationStep)
        Me.tabpPara.Controls.Add(Me.Label3)
        Me.tabpPara.Controls.Add(Me.Label6)
        Me.tabpPara.Controls.Add(Me.Label4)
        Me.tabpPara.Controls.Add(Me.Label2)
        Me.tabpPara.Controls.Add(Me.labMachineModel)
        Me.tabpPara.Controls.Add(Me.Label5)
        Me.tabpPara.Controls.Add(Me.tbarLowLightLevel)
        Me.tabpPara.Controls.Add(Me.Label1)
        Me.tabpPara.Name = "tabpPara"
        Me.tabpPara.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Name = "Label8"
        '
        'labFirmwareVision
        '
        resources.ApplyResources(Me.labFirmwareVision, "labFirmwareVision")
        Me.labFirmwareVision.Name = "labFirmwareVision"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tboxRotationStep
        '
        resources.ApplyResources(Me.tboxRotationStep, "tboxRotationStep")
        Me.tboxRotationStep.Name = "tboxRotationStep"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'labMachineModel
        '
        resources.ApplyResources(Me.labMachineModel, "labMachineModel")
        Me.labMachineModel.Name = "labMachineModel"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'tbarLowLightLevel
        '
        resources.ApplyResources(Me.tbarLowLightLevel, "tbarLowLightLevel")
        Me.tbarLowLightLevel.BackColor = System.Drawing.Color.White
        Me.tbarLowLightLevel.Maximum = 100
        Me.tbarLowLightLevel.Minimum = 1
        Me.tbarLowLightLevel.Name = "tbarLowLightLevel"
        Me.tbarLowLightLevel.Value = 1
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboxZ
        '
        resources.ApplyResources(Me.cboxZ, "cboxZ")
        Me.cboxZ.Name = "cboxZ"
        Me.cboxZ.UseVisualStyleBackColor = True
        '
        'cboxY
        '
        resources.ApplyResources(Me.cboxY, "cboxY")
        Me.cboxY.Name = "cboxY"
        Me.cboxY.UseVisualStyleBackColor = True
        '
        'cboxX
        '
        resources.ApplyResources(Me.cboxX, "cboxX")
        Me.cboxX.Name = "cboxX"
        Me.cboxX.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'SetMachionForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tabcSetMachion)
        Me.Controls.Add(Me.cboxX)
        Me.Controls.Add(Me.cboxY)
        Me.Controls.Add(Me.cboxZ)
        Me.Name = "SetMachionForm"
        Me.tabcSetMachion.ResumeLayout(False)
        Me.tabpMode.ResumeLayout(False)
        Me.tabpMode.PerformLayout()
        Me.tabpPara.ResumeLayout(False)
        Me.tabpPara.PerformLayout()
        CType(Me.tbarLowLightLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabcSetMachion As System.Windows.Forms.TabControl
    Friend WithEvents tabpMode As System.Windows.Forms.TabPage
    Friend WithEvents rbtnGRBL As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnGray As System.Windows.Forms.RadioButton
    Friend WithEvents tabpPara As System.Windows.Forms.TabPage
    Friend WithEvents rbtnBlack As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents labMachineModel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboxZ As System.Windows.Forms.CheckBox
    Friend WithEvents cboxY As System.Windows.Forms.CheckBox
    Friend WithEvents cboxX As System.Windows.Forms.CheckBox
    Friend WithEvents tbarLowLightLevel As System.Windows.Forms.TrackBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tboxRotationStep As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents labFirmwareVision As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
