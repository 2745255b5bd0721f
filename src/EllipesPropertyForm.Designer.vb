<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EllipesPropertyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EllipesPropertyForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelEllipes0 = New System.Windows.Forms.Label()
        Me.tboxEllipesWidth = New System.Windows.Forms.TextBox()
        Me.LabelEllipes1 = New System.Windows.Forms.Label()
        Me.LabelEllipes2 = New System.Windows.Forms.Label()
        Me.tboxEllipesHeight = New System.Windows.Forms.TextBox()
        Me.LabelEllipes3 = New System.Windows.Forms.Label()
        Me.LabelEllipes4 = New System.Windows.Forms.Label()
        Me.tboxEllipesLineWidth = New System.Windows.Forms.TextBox()
        Me.LabelEllipes5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelEllipes6 = New System.Windows.Forms.Label()
        Me.tboxEllipesLocationLeft = New System.Windows.Forms.TextBox()
        Me.LabelEllipes7 = New System.Windows.Forms.Label()
        Me.LabelEllipes8 = New System.Windows.Forms.Label()
        Me.tboxEllipesLocationTop = New System.Windows.Forms.TextBox()
        Me.LabelEllipes9 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelEllipes10 = New System.Windows.Forms.Label()
        Me.cboxEllipesTurn = New System.Windows.Forms.ComboBox()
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
        Me.GroupBox1.Controls.Add(Me.LabelEllipes0)
        Me.GroupBox1.Controls.Add(Me.tboxEllipesWidth)
        Me.GroupBox1.Controls.Add(Me.LabelEllipes1)
        Me.GroupBox1.Controls.Add(Me.LabelEllipes2)
        Me.GroupBox1.Controls.Add(Me.tboxEllipesHeight)
        Me.GroupBox1.Controls.Add(Me.LabelEllipes3)
        Me.GroupBox1.Controls.Add(Me.LabelEllipes4)
        Me.GroupBox1.Controls.Add(Me.tboxEllipesLineWidth)
        Me.GroupBox1.Controls.Add(Me.LabelEllipes5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LabelEllipes0
        '
        resources.ApplyResources(Me.LabelEllipes0, "LabelEllipes0")
        Me.LabelEllipes0.Name = "LabelEllipes0"
        '
        'tboxEllipesWidth
        '
        resources.ApplyResources(Me.tboxEllipesWidth, "tboxEllipesWidth")
        Me.tboxEllipesWidth.Name = "tboxEllipesWidth"
        '
        'LabelEllipes1
        '
        resources.ApplyResources(Me.LabelEllipes1, "LabelEllipes1")
        Me.LabelEllipes1.Name = "LabelEllipes1"
        '
        'LabelEllipes2
        '
        resources.ApplyResources(Me.LabelEllipes2, "LabelEllipes2")
        Me.LabelEllipes2.Name = "LabelEllipes2"
        '
        'tboxEllipesHeight
        '
        resources.ApplyResources(Me.tboxEllipesHeight, "tboxEllipesHeight")
        Me.tboxEllipesHeight.Name = "tboxEllipesHeight"
        '
        'LabelEllipes3
        '
        resources.ApplyResources(Me.LabelEllipes3, "LabelEllipes3")
        Me.LabelEllipes3.Name = "LabelEllipes3"
        '
        'LabelEllipes4
        '
        resources.ApplyResources(Me.LabelEllipes4, "LabelEllipes4")
        Me.LabelEllipes4.Name = "LabelEllipes4"
        '
        'tboxEllipesLineWidth
        '
        resources.ApplyResources(Me.tboxEllipesLineWidth, "tboxEllipesLineWidth")
        Me.tboxEllipesLineWidth.Name = "tboxEllipesLineWidth"
        '
        'LabelEllipes5
        '
        resources.ApplyResources(Me.LabelEllipes5, "LabelEllipes5")
        Me.LabelEllipes5.Name = "LabelEllipes5"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.LabelEllipes6)
        Me.GroupBox2.Controls.Add(Me.tboxEllipesLocationLeft)
        Me.GroupBox2.Controls.Add(Me.LabelEllipes7)
        Me.GroupBox2.Controls.Add(Me.LabelEllipes8)
        Me.GroupBox2.Controls.Add(Me.tboxEllipesLocationTop)
        Me.GroupBox2.Controls.Add(Me.LabelEllipes9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LabelEllipes6
        '
        resources.ApplyResources(Me.LabelEllipes6, "LabelEllipes6")
        Me.LabelEllipes6.Name = "LabelEllipes6"
        '
        'tboxEllipesLocationLeft
        '
        resources.ApplyResources(Me.tboxEllipesLocationLeft, "tboxEllipesLocationLeft")
        Me.tboxEllipesLocationLeft.Name = "tboxEllipesLocationLeft"
        '
        'LabelEllipes7
        '
        resources.ApplyResources(Me.LabelEllipes7, "LabelEllipes7")
        Me.LabelEllipes7.Name = "LabelEllipes7"
        '
        'LabelEllipes8
        '
        resources.ApplyResources(Me.LabelEllipes8, "LabelEllipes8")
        Me.LabelEllipes8.Name = "LabelEllipes8"
        '
        'tboxEllipesLocationTop
        '
        resources.ApplyResources(Me.tboxEllipesLocationTop, "tboxEllipesLocationTop")
        Me.tboxEllipesLocationTop.Name = "tboxEllipesLocationTop"
        '
        'LabelEllipes9
        '
        resources.ApplyResources(Me.LabelEllipes9, "LabelEllipes9")
        Me.LabelEllipes9.Name = "LabelEllipes9"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.LabelEllipes10)
        Me.GroupBox3.Controls.Add(Me.cboxEllipesTurn)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelEllipes10
        '
        resources.ApplyResources(Me.LabelEllipes10, "LabelEllipes10")
        Me.LabelEllipes10.Name = "LabelEllipes10"
        '
        'cboxEllipesTurn
        '
        resources.ApplyResources(Me.cboxEllipesTurn, "cboxEllipesTurn")
        Me.cboxEllipesTurn.FormattingEnabled = True
        Me.cboxEllipesTurn.Items.AddRange(New Object() {resources.GetString("cboxEllipesTurn.Items"), resources.GetString("cboxEllipesTurn.Items1"), resources.GetString("cboxEllipesTurn.Items2"), resources.GetString("cboxEllipesTurn.Items3")})
        Me.cboxEllipesTurn.Name = "cboxEllipesTurn"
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
        'EllipesPropertyForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "EllipesPropertyForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelEllipes0 As System.Windows.Forms.Label
    Friend WithEvents tboxEllipesWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelEllipes1 As System.Windows.Forms.Label
    Friend WithEvents LabelEllipes2 As System.Windows.Forms.Label
    Friend WithEvents tboxEllipesHeight As System.Windows.Forms.TextBox
    Friend WithEvents LabelEllipes3 As System.Windows.Forms.Label
    Friend WithEvents LabelEllipes4 As System.Windows.Forms.Label
    Friend WithEvents tboxEllipesLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelEllipes5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelEllipes6 As System.Windows.Forms.Label
    Friend WithEvents tboxEllipesLocationLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelEllipes7 As System.Windows.Forms.Label
    Friend WithEvents LabelEllipes8 As System.Windows.Forms.Label
    Friend WithEvents tboxEllipesLocationTop As System.Windows.Forms.TextBox
    Friend WithEvents LabelEllipes9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelEllipes10 As System.Windows.Forms.Label
    Friend WithEvents cboxEllipesTurn As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
