<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActiveFormOption
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActiveFormOption))
        Me.labAFON = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboxDPI = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tboxAFOH = New System.Windows.Forms.TextBox()
        Me.cboxAFOW = New System.Windows.Forms.ComboBox()
        Me.cboxAFOP = New System.Windows.Forms.ComboBox()
        Me.cboxAFOH = New System.Windows.Forms.ComboBox()
        Me.tboxAFOW = New System.Windows.Forms.TextBox()
        Me.labAFOP = New System.Windows.Forms.Label()
        Me.labAFOH = New System.Windows.Forms.Label()
        Me.labAFOW = New System.Windows.Forms.Label()
        Me.tboxAFBN = New System.Windows.Forms.TextBox()
        Me.btnAFOOK = New System.Windows.Forms.Button()
        Me.btnAFOExit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'labAFON
        '
        resources.ApplyResources(Me.labAFON, "labAFON")
        Me.labAFON.Name = "labAFON"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.cboxDPI)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.tboxAFOH)
        Me.GroupBox1.Controls.Add(Me.cboxAFOW)
        Me.GroupBox1.Controls.Add(Me.cboxAFOP)
        Me.GroupBox1.Controls.Add(Me.cboxAFOH)
        Me.GroupBox1.Controls.Add(Me.tboxAFOW)
        Me.GroupBox1.Controls.Add(Me.labAFOP)
        Me.GroupBox1.Controls.Add(Me.labAFOH)
        Me.GroupBox1.Controls.Add(Me.labAFOW)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cboxDPI
        '
        resources.ApplyResources(Me.cboxDPI, "cboxDPI")
        Me.cboxDPI.FormattingEnabled = True
        Me.cboxDPI.Items.AddRange(New Object() {resources.GetString("cboxDPI.Items"), resources.GetString("cboxDPI.Items1"), resources.GetString("cboxDPI.Items2")})
        Me.cboxDPI.Name = "cboxDPI"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tboxAFOH
        '
        resources.ApplyResources(Me.tboxAFOH, "tboxAFOH")
        Me.tboxAFOH.Name = "tboxAFOH"
        '
        'cboxAFOW
        '
        resources.ApplyResources(Me.cboxAFOW, "cboxAFOW")
        Me.cboxAFOW.FormattingEnabled = True
        Me.cboxAFOW.Items.AddRange(New Object() {resources.GetString("cboxAFOW.Items"), resources.GetString("cboxAFOW.Items1")})
        Me.cboxAFOW.Name = "cboxAFOW"
        '
        'cboxAFOP
        '
        resources.ApplyResources(Me.cboxAFOP, "cboxAFOP")
        Me.cboxAFOP.FormattingEnabled = True
        Me.cboxAFOP.Items.AddRange(New Object() {resources.GetString("cboxAFOP.Items"), resources.GetString("cboxAFOP.Items1"), resources.GetString("cboxAFOP.Items2"), resources.GetString("cboxAFOP.Items3")})
        Me.cboxAFOP.Name = "cboxAFOP"
        '
        'cboxAFOH
        '
        resources.ApplyResources(Me.cboxAFOH, "cboxAFOH")
        Me.cboxAFOH.FormattingEnabled = True
        Me.cboxAFOH.Items.AddRange(New Object() {resources.GetString("cboxAFOH.Items"), resources.GetString("cboxAFOH.Items1")})
        Me.cboxAFOH.Name = "cboxAFOH"
        '
        'tboxAFOW
        '
        resources.ApplyResources(Me.tboxAFOW, "tboxAFOW")
        Me.tboxAFOW.Name = "tboxAFOW"
        '
        'labAFOP
        '
        resources.ApplyResources(Me.labAFOP, "labAFOP")
        Me.labAFOP.Name = "labAFOP"
        '
        'labAFOH
        '
        resources.ApplyResources(Me.labAFOH, "labAFOH")
        Me.labAFOH.Name = "labAFOH"
        '
        'labAFOW
        '
        resources.ApplyResources(Me.labAFOW, "labAFOW")
        Me.labAFOW.Name = "labAFOW"
        '
        'tboxAFBN
        '
        resources.ApplyResources(Me.tboxAFBN, "tboxAFBN")
        Me.tboxAFBN.Name = "tboxAFBN"
        '
        'btnAFOOK
        '
        resources.ApplyResources(Me.btnAFOOK, "btnAFOOK")
        Me.btnAFOOK.Name = "btnAFOOK"
        Me.btnAFOOK.UseVisualStyleBackColor = True
        '
        'btnAFOExit
        '
        resources.ApplyResources(Me.btnAFOExit, "btnAFOExit")
        Me.btnAFOExit.Name = "btnAFOExit"
        Me.btnAFOExit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Name = "Label4"
        '
        'ActiveFormOption
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAFOExit)
        Me.Controls.Add(Me.btnAFOOK)
        Me.Controls.Add(Me.tboxAFBN)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.labAFON)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActiveFormOption"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labAFON As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents labAFOP As System.Windows.Forms.Label
    Friend WithEvents labAFOH As System.Windows.Forms.Label
    Friend WithEvents labAFOW As System.Windows.Forms.Label
    Friend WithEvents tboxAFBN As System.Windows.Forms.TextBox
    Friend WithEvents tboxAFOH As System.Windows.Forms.TextBox
    Friend WithEvents cboxAFOW As System.Windows.Forms.ComboBox
    Friend WithEvents cboxAFOP As System.Windows.Forms.ComboBox
    Friend WithEvents cboxAFOH As System.Windows.Forms.ComboBox
    Friend WithEvents tboxAFOW As System.Windows.Forms.TextBox
    Friend WithEvents btnAFOOK As System.Windows.Forms.Button
    Friend WithEvents btnAFOExit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboxDPI As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
