Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BeginDrawForm
    Inherits System.Windows.Forms.Form

    '涉及到外部调用的参数
    Dim bolSendSpeed As Boolean = False
    ''' <summary>
    ''' Like bolSendSpeed, this is Private because of Dim and starts False; nothing in
    ''' InitializeComponent reads or sets either flag.
    ''' </summary>
    Dim bolSendPower As Boolean = False
    ''' <summary>
    ''' It is Nothing until code assigns a Thread. Code that runs on that thread must not touch this
    ''' form's controls directly, because WinForms controls have to be updated through Invoke or
    ''' BeginInvoke on the UI thread.
    ''' </summary>
    Public SendPictureData As Thread
    ''' <summary>
    ''' These bitmaps are created with the form but are not added to components, so the Dispose
    ''' override does not release them.
    ''' </summary>
    Public bitmapWholeBlackPicture As New Bitmap(500, 500)
    ''' <summary>
    ''' A Bitmap created with only a width and height uses 32bppArgb, and every pixel starts fully
    ''' transparent.
    ''' </summary>
    Public bitmapWholeGrayPicture As New Bitmap(500, 500)

    ''' <summary>
    ''' Field initializers, including both 500 x 500 bitmaps, run before this body. Every WithEvents
    ''' control field stays Nothing until InitializeComponent returns, so no control may be used
    ''' before that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from the finalizer, so managed objects are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                ' Timer1 is the only object built with Me.components, so this call releases that
                ' timer and stops its ticks.
                components.Dispose()
            End If
        Finally
            ' The base Form disposes the child controls added to Controls.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BeginDrawForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tstboxSpeed = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSendSpeed = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tstboxPower = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSendPower = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRepeatDraw = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbRepeatTime = New System.Windows.Forms.ToolStripLabel()
        Me.tsbStartDraw = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPaulse = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSendOffLineData = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslTimer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslEngravingSchedule = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsbpEngravingSchedule = New System.Windows.Forms.ToolStripProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cboxCoolant = New System.Windows.Forms.CheckBox()
        Me.tbarBlack = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labBlack = New System.Windows.Forms.Label()
        Me.cboxRollingRotation = New System.Windows.Forms.CheckBox()
        Me.cboxApart = New System.Windows.Forms.CheckBox()
        Me.pboxPreview = New System.Windows.Forms.PictureBox()
        Me.pboxRotationHelp = New System.Windows.Forms.PictureBox()
        Me.pboxApartHelp = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.tbarBlack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxRotationHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxApartHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRefresh, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.tstboxSpeed, Me.tsbSendSpeed, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.tstboxPower, Me.tsbSendPower, Me.ToolStripSeparator3, Me.tsbRepeatDraw, Me.tsbRepeatTime, Me.tsbStartDraw, Me.ToolStripSeparator4, Me.tsbPaulse, Me.ToolStripSeparator5, Me.tsbSendOffLineData})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsbRefresh
        '
        resources.ApplyResources(Me.tsbRefresh, "tsbRefresh")
        Me.tsbRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRefresh.Name = "tsbRefresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'tstboxSpeed
        '
        resources.ApplyResources(Me.tstboxSpeed, "tstboxSpeed")
        Me.tstboxSpeed.Name = "tstboxSpeed"
        '
        'tsbSendSpeed
        '
        Me.tsbSendSpeed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbSendSpeed, "tsbSendSpeed")
        Me.tsbSendSpeed.Name = "tsbSendSpeed"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        '
        'tstboxPower
        '
        resources.ApplyResources(Me.tstboxPower, "tstboxPower")
        Me.tstboxPower.Name = "tstboxPower"
        '
        'tsbSendPower
        '
        Me.tsbSendPower.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbSendPower, "tsbSendPower")
        Me.tsbSendPower.Name = "tsbSendPower"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsbRepeatDraw
        '
        Me.tsbRepeatDraw.Items.AddRange(New Object() {resources.GetString("tsbRepeatDraw.Items"), resources.GetString("tsbRepeatDraw.Items1"), resources.GetString("tsbRepeatDraw.Items2")})
        Me.tsbRepeatDraw.Name = "tsbRepeatDraw"
        resources.ApplyResources(Me.tsbRepeatDraw, "tsbRepeatDraw")
        '
        'tsbRepeatTime
        '
        Me.tsbRepeatTime.ForeColor = System.Drawing.Color.Red
        Me.tsbRepeatTime.Name = "tsbRepeatTime"
        resources.ApplyResources(Me.tsbRepeatTime, "tsbRepeatTime")
        '
        'tsbStartDraw
        '
        resources.ApplyResources(Me.tsbStartDraw, "tsbStartDraw")
        Me.tsbStartDraw.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStartDraw.Name = "tsbStartDraw"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsbPaulse
        '
        Me.tsbPaulse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPaulse, "tsbPaulse")
        Me.tsbPaulse.Name = "tsbPaulse"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsbSendOffLineData
        '
        Me.tsbSendOffLineData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbSendOffLineData, "tsbSendOffLineData")
        Me.tsbSendOffLineData.Name = "tsbSendOffLineData"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslTimer, Me.tsslEngravingSchedule, Me.tsbpEngravingSchedule})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tsslTimer
        '
        resources.ApplyResources(Me.tsslTimer, "tsslTimer")
        Me.tsslTimer.Name = "tsslTimer"
        '
        'tsslEngravingSchedule
        '
        resources.ApplyResources(Me.tsslEngravingSchedule, "tsslEngravingSchedule")
        Me.tsslEngravingSchedule.Name = "tsslEngravingSchedule"
        '
        'tsbpEngravingSchedule
        '
        Me.tsbpEngravingSchedule.Name = "tsbpEngravingSchedule"
        resources.ApplyResources(Me.tsbpEngravingSchedule, "tsbpEngravingSchedule")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'cboxCoolant
        '
        resources.ApplyResources(Me.cboxCoolant, "cboxCoolant")
        Me.cboxCoolant.Name = "cboxCoolant"
        Me.cboxCoolant.UseVisualStyleBackColor = True
        '
        'tbarBlack
        '
        resources.ApplyResources(Me.tbarBlack, "tbarBlack")
        Me.tbarBlack.BackColor = System.Drawing.Color.White
        Me.tbarBlack.Maximum = 255
        Me.tbarBlack.Minimum = 1
        Me.tbarBlack.Name = "tbarBlack"
        Me.tbarBlack.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbarBlack.Value = 1
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'labBlack
        '
        resources.ApplyResources(Me.labBlack, "labBlack")
        Me.labBlack.Name = "labBlack"
        '
        'cboxRollingRotation
        '
        resources.ApplyResources(Me.cboxRollingRotation, "cboxRollingRotation")
        Me.cboxRollingRotation.Name = "cboxRollingRotation"
        Me.cboxRollingRotation.UseVisualStyleBackColor = True
        '
        'cboxApart
        '
        resources.ApplyResources(Me.cboxApart, "cboxApart")
        Me.cboxApart.Name = "cboxApart"
        Me.cboxApart.UseVisualStyleBackColor = True
        '
        'pboxPreview
        '
        Me.pboxPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pboxPreview, "pboxPreview")
        Me.pboxPreview.Name = "pboxPreview"
        Me.pboxPreview.TabStop = False
        '
        'pboxRotationHelp
        '
        resources.ApplyResources(Me.pboxRotationHelp, "pboxRotationHelp")
        Me.pboxRotationHelp.Name = "pboxRotationHelp"
        Me.pboxRotationHelp.TabStop = False
        '
        'pboxApartHelp
        '
        resources.ApplyResources(Me.pboxApartHelp, "pboxApartHelp")
        Me.pboxApartHelp.Name = "pboxApartHelp"
        Me.pboxApartHelp.TabStop = False
        '
        'BeginDrawForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pboxApartHelp)
        Me.Controls.Add(Me.pboxRotationHelp)
        Me.Controls.Add(Me.cboxApart)
        Me.Controls.Add(Me.cboxRollingRotation)
        Me.Controls.Add(Me.labBlack)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbarBlack)
        Me.Controls.Add(Me.cboxCoolant)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pboxPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "BeginDrawForm"
        Me.ShowIcon = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.tbarBlack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxRotationHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxApartHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning another control to a field
    ''' moves its handlers to that control.
    ''' </summary>
    Friend WithEvents pboxPreview As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The order passed to Items.AddRange sets the left-to-right order of the buttons, labels and
    ''' text boxes on the strip.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstboxSpeed As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbSendSpeed As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstboxPower As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbSendPower As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbStartDraw As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbPaulse As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsbpEngravingSchedule As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsslTimer As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The timer is enabled at design time and ticks every 1000 ms on the UI thread.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cboxCoolant As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The slider allows 1 to 255 and starts at 1.
    ''' </summary>
    Friend WithEvents tbarBlack As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' No line in InitializeComponent links this label's text to tbarBlack.Value; the text comes
    ''' from resources.
    ''' </summary>
    Friend WithEvents labBlack As System.Windows.Forms.Label
    Friend WithEvents tsslEngravingSchedule As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbSendOffLineData As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboxRollingRotation As System.Windows.Forms.CheckBox
    Friend WithEvents cboxApart As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This help image and pboxApartHelp set TabStop to False, so the Tab key skips them.
    ''' </summary>
    Friend WithEvents pboxRotationHelp As System.Windows.Forms.PictureBox
    Friend WithEvents pboxApartHelp As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The three items are resource strings, and no SelectedIndex is set, so the box starts with
    ''' nothing selected (index -1).
    ''' </summary>
    Friend WithEvents tsbRepeatDraw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' This label's red text is set here, while its text and size come from resources.
    ''' </summary>
    Friend WithEvents tsbRepeatTime As System.Windows.Forms.ToolStripLabel
End Class
