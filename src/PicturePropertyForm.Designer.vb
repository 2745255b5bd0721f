<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PicturePropertyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PicturePropertyForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tboxPictureFile = New System.Windows.Forms.TextBox()
        Me.btnPictureBrowse = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelPicture0 = New System.Windows.Forms.Label()
        Me.tboxPictureWidth = New System.Windows.Forms.TextBox()
        Me.LabelPicture1 = New System.Windows.Forms.Label()
        Me.LabelPicture2 = New System.Windows.Forms.Label()
        Me.tboxPictureHeight = New System.Windows.Forms.TextBox()
        Me.LabelPicture3 = New System.Windows.Forms.Label()
        Me.chkPictureKeepScale = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelPicture4 = New System.Windows.Forms.Label()
        Me.tboxPictureLocationLeft = New System.Windows.Forms.TextBox()
        Me.LabelPicture5 = New System.Windows.Forms.Label()
        Me.LabelPicture6 = New System.Windows.Forms.Label()
        Me.tboxPictureLocationTop = New System.Windows.Forms.TextBox()
        Me.LabelPicture7 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LabelPicture8 = New System.Windows.Forms.Label()
        Me.cboxPictureTurn = New System.Windows.Forms.ComboBox()
        Me.LabelPicture9 = New System.Windows.Forms.Label()
        Me.cboxPictureMirror = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.tboxPictureFile)
        Me.GroupBox1.Controls.Add(Me.btnPictureBrowse)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'tboxPictureFile
        '
        resources.ApplyResources(Me.tboxPictureFile, "tboxPictureFile")
        Me.tboxPictureFile.Name = "tboxPictureFile"
        '
        'btnPictureBrowse
        '
        resources.ApplyResources(Me.btnPictureBrowse, "btnPictureBrowse")
        Me.btnPictureBrowse.Name = "btnPictureBrowse"
        Me.btnPictureBrowse.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.LabelPicture0)
        Me.GroupBox2.Controls.Add(Me.tboxPictureWidth)
        Me.GroupBox2.Controls.Add(Me.LabelPicture1)
        Me.GroupBox2.Controls.Add(Me.LabelPicture2)
        Me.GroupBox2.Controls.Add(Me.tboxPictureHeight)
        Me.GroupBox2.Controls.Add(Me.LabelPicture3)
        Me.GroupBox2.Controls.Add(Me.chkPictureKeepScale)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LabelPicture0
        '
        resources.ApplyResources(Me.LabelPicture0, "LabelPicture0")
        Me.LabelPicture0.Name = "LabelPicture0"
        '
        'tboxPictureWidth
        '
        resources.ApplyResources(Me.tboxPictureWidth, "tboxPictureWidth")
        Me.tboxPictureWidth.Name = "tboxPictureWidth"
        '
        'LabelPicture1
        '
        resources.ApplyResources(Me.LabelPicture1, "LabelPicture1")
        Me.LabelPicture1.Name = "LabelPicture1"
        '
        'LabelPicture2
        '
        resources.ApplyResources(Me.LabelPicture2, "LabelPicture2")
        Me.LabelPicture2.Name = "LabelPicture2"
        '
        'tboxPictureHeight
        '
        resources.ApplyResources(Me.tboxPictureHeight, "tboxPictureHeight")
        Me.tboxPictureHeight.Name = "tboxPictureHeight"
        '
        'LabelPicture3
        '
        resources.ApplyResources(Me.LabelPicture3, "LabelPicture3")
        Me.LabelPicture3.Name = "LabelPicture3"
        '
        'chkPictureKeepScale
        '
        resources.ApplyResources(Me.chkPictureKeepScale, "chkPictureKeepScale")
        Me.chkPictureKeepScale.Name = "chkPictureKeepScale"
        Me.chkPictureKeepScale.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.LabelPicture4)
        Me.GroupBox3.Controls.Add(Me.tboxPictureLocationLeft)
        Me.GroupBox3.Controls.Add(Me.LabelPicture5)
        Me.GroupBox3.Controls.Add(Me.LabelPicture6)
        Me.GroupBox3.Controls.Add(Me.tboxPictureLocationTop)
        Me.GroupBox3.Controls.Add(Me.LabelPicture7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelPicture4
        '
        resources.ApplyResources(Me.LabelPicture4, "LabelPicture4")
        Me.LabelPicture4.Name = "LabelPicture4"
        '
        'tboxPictureLocationLeft
        '
        resources.ApplyResources(Me.tboxPictureLocationLeft, "tboxPictureLocationLeft")
        Me.tboxPictureLocationLeft.Name = "tboxPictureLocationLeft"
        '
        'LabelPicture5
        '
        resources.ApplyResources(Me.LabelPicture5, "LabelPicture5")
        Me.LabelPicture5.Name = "LabelPicture5"
        '
        'LabelPicture6
        '
        resources.ApplyResources(Me.LabelPicture6, "LabelPicture6")
        Me.LabelPicture6.Name = "LabelPicture6"
        '
        'tboxPictureLocationTop
        '
        resources.ApplyResources(Me.tboxPictureLocationTop, "tboxPictureLocationTop")
        Me.tboxPictureLocationTop.Name = "tboxPictureLocationTop"
        '
        'LabelPicture7
        '
        resources.ApplyResources(Me.LabelPicture7, "LabelPicture7")
        Me.LabelPicture7.Name = "LabelPicture7"
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.LabelPicture8)
        Me.GroupBox4.Controls.Add(Me.cboxPictureTurn)
        Me.GroupBox4.Controls.Add(Me.LabelPicture9)
        Me.GroupBox4.Controls.Add(Me.cboxPictureMirror)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'LabelPicture8
        '
        resources.ApplyResources(Me.LabelPicture8, "LabelPicture8")
        Me.LabelPicture8.Name = "LabelPicture8"
        '
        'cboxPictureTurn
        '
        resources.ApplyResources(Me.cboxPictureTurn, "cboxPictureTurn")
        Me.cboxPictureTurn.FormattingEnabled = True
        Me.cboxPictureTurn.Items.AddRange(New Object() {resources.GetString("cboxPictureTurn.Items"), resources.GetString("cboxPictureTurn.Items1"), resources.GetString("cboxPictureTurn.Items2"), resources.GetString("cboxPictureTurn.Items3")})
        Me.cboxPictureTurn.Name = "cboxPictureTurn"
        '
        'LabelPicture9
        '
        resources.ApplyResources(Me.LabelPicture9, "LabelPicture9")
        Me.LabelPicture9.Name = "LabelPicture9"
        '
        'cboxPictureMirror
        '
        resources.ApplyResources(Me.cboxPictureMirror, "cboxPictureMirror")
        Me.cboxPictureMirror.FormattingEnabled = True
        Me.cboxPictureMirror.Items.AddRange(New Object() {resources.GetString("cboxPictureMirror.Items"), resources.GetString("cboxPictureMirror.Items1"), resources.GetString("cboxPictureMirror.Items2")})
        Me.cboxPictureMirror.Name = "cboxPictureMirror"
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
        'PicturePropertyForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "PicturePropertyForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tboxPictureFile As System.Windows.Forms.TextBox
    Friend WithEvents btnPictureBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPicture0 As System.Windows.Forms.Label
    Friend WithEvents tboxPictureWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelPicture1 As System.Windows.Forms.Label
    Friend WithEvents LabelPicture2 As System.Windows.Forms.Label
    Friend WithEvents tboxPictureHeight As System.Windows.Forms.TextBox
    Friend WithEvents LabelPicture3 As System.Windows.Forms.Label
    Friend WithEvents chkPictureKeepScale As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPicture4 As System.Windows.Forms.Label
    Friend WithEvents tboxPictureLocationLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelPicture5 As System.Windows.Forms.Label
    Friend WithEvents LabelPicture6 As System.Windows.Forms.Label
    Friend WithEvents tboxPictureLocationTop As System.Windows.Forms.TextBox
    Friend WithEvents LabelPicture7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPicture8 As System.Windows.Forms.Label
    Friend WithEvents cboxPictureTurn As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPicture9 As System.Windows.Forms.Label
    Friend WithEvents cboxPictureMirror As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
