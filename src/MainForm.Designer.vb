Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNewFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCloseFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenNCFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReviseFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddText = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddEllipse = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLarge = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmShrink = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbArrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveBehind = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAlignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLeftAlig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRightAlig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTopAlig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBottomAlig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVerticalMiddle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHorizontalMiddle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSpace = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbHorizontalSpace = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVerticalSpace = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChinese = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbDraw = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmConnectSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSetMachine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMachionControl = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBeginDraw = New System.Windows.Forms.ToolStripMenuItem()
        Me.帮助FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开图像ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.选项OToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbNewFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddPicture = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddText = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddLine = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddRec = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddEllipse = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShrink = New System.Windows.Forms.ToolStripButton()
        Me.stbSelected = New System.Windows.Forms.ToolStripButton()
        Me.tsbLarge = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.tsbSaveFile = New System.Windows.Forms.ToolStripButton()
        Me.tsbCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbArray = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbNewContainer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.CaidanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslCOM = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslActiveSize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslDPI = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslMouseNowPosition = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslSelectSize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslVision = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.timeSeries = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.timeInquiryStatus = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmEdit, Me.tsbTool, Me.tsbArrange, Me.tsbLanguage, Me.tsbDraw, Me.帮助FToolStripMenuItem, Me.打开图像ToolStripMenuItem, Me.选项OToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.打开ToolStripMenuItem, Me.tsmNewFile, Me.tsmCloseFile, Me.tsmOpenNCFile, Me.tsmSaveFile, Me.tsmReviseFile})
        Me.tsmFile.Name = "tsmFile"
        resources.ApplyResources(Me.tsmFile, "tsmFile")
        '
        '打开ToolStripMenuItem
        '
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        resources.ApplyResources(Me.打开ToolStripMenuItem, "打开ToolStripMenuItem")
        '
        'tsmNewFile
        '
        resources.ApplyResources(Me.tsmNewFile, "tsmNewFile")
        Me.tsmNewFile.Name = "tsmNewFile"
        '
        'tsmCloseFile
        '
        Me.tsmCloseFile.Name = "tsmCloseFile"
        resources.ApplyResources(Me.tsmCloseFile, "tsmCloseFile")
        '
        'tsmOpenNCFile
        '
        resources.ApplyResources(Me.tsmOpenNCFile, "tsmOpenNCFile")
        Me.tsmOpenNCFile.Name = "tsmOpenNCFile"
        '
        'tsmSaveFile
        '
        resources.ApplyResources(Me.tsmSaveFile, "tsmSaveFile")
        Me.tsmSaveFile.Name = "tsmSaveFile"
        '
        'tsmReviseFile
        '
        resources.ApplyResources(Me.tsmReviseFile, "tsmReviseFile")
        Me.tsmReviseFile.Name = "tsmReviseFile"
        '
        'tsmEdit
        '
        Me.tsmEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCut, Me.tsmCopy, Me.tsmDelete, Me.tsmPaste})
        Me.tsmEdit.Name = "tsmEdit"
        resources.ApplyResources(Me.tsmEdit, "tsmEdit")
        '
        'tsmCut
        '
        resources.ApplyResources(Me.tsmCut, "tsmCut")
        Me.tsmCut.Name = "tsmCut"
        '
        'tsmCopy
        '
        resources.ApplyResources(Me.tsmCopy, "tsmCopy")
        Me.tsmCopy.Name = "tsmCopy"
        '
        'tsmDelete
        '
        resources.ApplyResources(Me.tsmDelete, "tsmDelete")
        Me.tsmDelete.Name = "tsmDelete"
        '
        'tsmPaste
        '
        resources.ApplyResources(Me.tsmPaste, "tsmPaste")
        Me.tsmPaste.Name = "tsmPaste"
        '
        'tsbTool
        '
        Me.tsbTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSelected, Me.tsmAddText, Me.tsmAddLine, Me.tsmAddRec, Me.tsmAddEllipse, Me.tsmAddPicture, Me.tsmLarge, Me.tsmShrink})
        Me.tsbTool.Name = "tsbTool"
        resources.ApplyResources(Me.tsbTool, "tsbTool")
        '
        'tsmSelected
        '
        resources.ApplyResources(Me.tsmSelected, "tsmSelected")
        Me.tsmSelected.Name = "tsmSelected"
        '
        'tsmAddText
        '
        resources.ApplyResources(Me.tsmAddText, "tsmAddText")
        Me.tsmAddText.Image = My.Resources.Resources.base_text
        Me.tsmAddText.Name = "tsmAddText"
        '
        'tsmAddLine
        '
        resources.ApplyResources(Me.tsmAddLine, "tsmAddLine")
        Me.tsmAddLine.Image = My.Resources.Resources.LineControl_10293
        Me.tsmAddLine.Name = "tsmAddLine"
        '
        'tsmAddRec
        '
        resources.ApplyResources(Me.tsmAddRec, "tsmAddRec")
        Me.tsmAddRec.Image = My.Resources.Resources.RectangleElement_10723
        Me.tsmAddRec.Name = "tsmAddRec"
        '
        'tsmAddEllipse
        '
        resources.ApplyResources(Me.tsmAddEllipse, "tsmAddEllipse")
        Me.tsmAddEllipse.Image = My.Resources.Resources.EllipseElement_10707
        Me.tsmAddEllipse.Name = "tsmAddEllipse"
        '
        'tsmAddPicture
        '
        resources.ApplyResources(Me.tsmAddPicture, "tsmAddPicture")
        Me.tsmAddPicture.Image = My.Resources.Resources.image
        Me.tsmAddPicture.Name = "tsmAddPicture"
        '
        'tsmLarge
        '
        resources.ApplyResources(Me.tsmLarge, "tsmLarge")
        Me.tsmLarge.Name = "tsmLarge"
        '
        'tsmShrink
        '
        resources.ApplyResources(Me.tsmShrink, "tsmShrink")
        Me.tsmShrink.Name = "tsmShrink"
        '
        'tsbArrange
        '
        Me.tsbArrange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMoveFront, Me.tsmMoveBehind, Me.tsmAlignment, Me.tsmSpace})
        Me.tsbArrange.Name = "tsbArrange"
        resources.ApplyResources(Me.tsbArrange, "tsbArrange")
        '
        'tsmMoveFront
        '
        resources.ApplyResources(Me.tsmMoveFront, "tsmMoveFront")
        Me.tsmMoveFront.Name = "tsmMoveFront"
        '
        'tsmMoveBehind
        '
        resources.ApplyResources(Me.tsmMoveBehind, "tsmMoveBehind")
        Me.tsmMoveBehind.Name = "tsmMoveBehind"
        '
        'tsmAlignment
        '
        Me.tsmAlignment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmLeftAlig, Me.tsmRightAlig, Me.tsmTopAlig, Me.tsmBottomAlig, Me.tsmVerticalMiddle, Me.tsmHorizontalMiddle})
        resources.ApplyResources(Me.tsmAlignment, "tsmAlignment")
        Me.tsmAlignment.Name = "tsmAlignment"
        '
        'tsmLeftAlig
        '
        Me.tsmLeftAlig.Name = "tsmLeftAlig"
        resources.ApplyResources(Me.tsmLeftAlig, "tsmLeftAlig")
        '
        'tsmRightAlig
        '
        Me.tsmRightAlig.Name = "tsmRightAlig"
        resources.ApplyResources(Me.tsmRightAlig, "tsmRightAlig")
        '
        'tsmTopAlig
        '
        Me.tsmTopAlig.Name = "tsmTopAlig"
        resources.ApplyResources(Me.tsmTopAlig, "tsmTopAlig")
        '
        'tsmBottomAlig
        '
        Me.tsmBottomAlig.Name = "tsmBottomAlig"
        resources.ApplyResources(Me.tsmBottomAlig, "tsmBottomAlig")
        '
        'tsmVerticalMiddle
        '
        Me.tsmVerticalMiddle.Name = "tsmVerticalMiddle"
        resources.ApplyResources(Me.tsmVerticalMiddle, "tsmVerticalMiddle")
        '
        'tsmHorizontalMiddle
        '
        Me.tsmHorizontalMiddle.Name = "tsmHorizontalMiddle"
        resources.ApplyResources(Me.tsmHorizontalMiddle, "tsmHorizontalMiddle")
        '
        'tsmSpace
        '
        Me.tsmSpace.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbHorizontalSpace, Me.tsmVerticalSpace})
        resources.ApplyResources(Me.tsmSpace, "tsmSpace")
        Me.tsmSpace.Name = "tsmSpace"
        '
        'tsbHorizontalSpace
        '
        Me.tsbHorizontalSpace.Name = "tsbHorizontalSpace"
        resources.ApplyResources(Me.tsbHorizontalSpace, "tsbHorizontalSpace")
        '
        'tsmVerticalSpace
        '
        Me.tsmVerticalSpace.Name = "tsmVerticalSpace"
        resources.ApplyResources(Me.tsmVerticalSpace, "tsmVerticalSpace")
        '
        'tsbLanguage
        '
        Me.tsbLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmChinese, Me.tsmEnglish})
        Me.tsbLanguage.Name = "tsbLanguage"
        resources.ApplyResources(Me.tsbLanguage, "tsbLanguage")
        '
        'tsmChinese
        '
        resources.ApplyResources(Me.tsmChinese, "tsmChinese")
        Me.tsmChinese.Name = "tsmChinese"
        '
        'tsmEnglish
        '
        resources.ApplyResources(Me.tsmEnglish, "tsmEnglish")
        Me.tsmEnglish.Name = "tsmEnglish"
        '
        'tsbDraw
        '
        Me.tsbDraw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmConnectSeries, Me.tsmSetMachine, Me.tsmMachionControl, Me.tsmBeginDraw})
        Me.tsbDraw.Name = "tsbDraw"
        resources.ApplyResources(Me.tsbDraw, "tsbDraw")
        '
        'tsmConnectSeries
        '
        resources.ApplyResources(Me.tsmConnectSeries, "tsmConnectSeries")
        Me.tsmConnectSeries.Name = "tsmConnectSeries"
        '
        'tsmSetMachine
        '
        resources.ApplyResources(Me.tsmSetMachine, "tsmSetMachine")
        Me.tsmSetMachine.Name = "tsmSetMachine"
        '
        'tsmMachionControl
        '
        resources.ApplyResources(Me.tsmMachionControl, "tsmMachionControl")
        Me.tsmMachionControl.Name = "tsmMachionControl"
        '
        'tsmBeginDraw
        '
        resources.ApplyResources(Me.tsmBeginDraw, "tsmBeginDraw")
        Me.tsmBeginDraw.Name = "tsmBeginDraw"
        '
        '帮助FToolStripMenuItem
        '
        Me.帮助FToolStripMenuItem.Name = "帮助FToolStripMenuItem"
        resources.ApplyResources(Me.帮助FToolStripMenuItem, "帮助FToolStripMenuItem")
        '
        '打开图像ToolStripMenuItem
        '
        Me.打开图像ToolStripMenuItem.Name = "打开图像ToolStripMenuItem"
        resources.ApplyResources(Me.打开图像ToolStripMenuItem, "打开图像ToolStripMenuItem")
        '
        '选项OToolStripMenuItem
        '
        Me.选项OToolStripMenuItem.Name = "选项OToolStripMenuItem"
        resources.ApplyResources(Me.选项OToolStripMenuItem, "选项OToolStripMenuItem")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNewFile, Me.ToolStripButton1, Me.ToolStripSeparator2, Me.tsbAddPicture, Me.tsbAddText, Me.tsbAddLine, Me.tsbAddRec, Me.tsbAddEllipse, Me.ToolStripSeparator3, Me.tsbShrink, Me.stbSelected, Me.tsbLarge, Me.ToolStripSeparator4, Me.ToolStripButton16, Me.tsbSaveFile, Me.tsbCut, Me.tsbArray, Me.tsbCopy, Me.tsbPaste, Me.tsbDelete, Me.ToolStripButton7, Me.ToolStripSeparator1, Me.ToolStripButton8, Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripTextBox1, Me.ToolStripTextBox2, Me.tsbNewContainer, Me.ToolStripButton3})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsbNewFile
        '
        Me.tsbNewFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbNewFile, "tsbNewFile")
        Me.tsbNewFile.Name = "tsbNewFile"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsbAddPicture
        '
        Me.tsbAddPicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbAddPicture, "tsbAddPicture")
        Me.tsbAddPicture.Name = "tsbAddPicture"
        '
        'tsbAddText
        '
        Me.tsbAddText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbAddText, "tsbAddText")
        Me.tsbAddText.Name = "tsbAddText"
        '
        'tsbAddLine
        '
        Me.tsbAddLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbAddLine, "tsbAddLine")
        Me.tsbAddLine.Name = "tsbAddLine"
        '
        'tsbAddRec
        '
        Me.tsbAddRec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbAddRec, "tsbAddRec")
        Me.tsbAddRec.Name = "tsbAddRec"
        '
        'tsbAddEllipse
        '
        Me.tsbAddEllipse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbAddEllipse, "tsbAddEllipse")
        Me.tsbAddEllipse.Name = "tsbAddEllipse"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsbShrink
        '
        Me.tsbShrink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbShrink, "tsbShrink")
        Me.tsbShrink.Name = "tsbShrink"
        '
        'stbSelected
        '
        Me.stbSelected.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.stbSelected, "stbSelected")
        Me.stbSelected.Name = "stbSelected"
        '
        'tsbLarge
        '
        Me.tsbLarge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLarge, "tsbLarge")
        Me.tsbLarge.Name = "tsbLarge"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton16, "ToolStripButton16")
        Me.ToolStripButton16.Name = "ToolStripButton16"
        '
        'tsbSaveFile
        '
        Me.tsbSaveFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbSaveFile, "tsbSaveFile")
        Me.tsbSaveFile.Name = "tsbSaveFile"
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbCut, "tsbCut")
        Me.tsbCut.Name = "tsbCut"
        '
        'tsbArray
        '
        Me.tsbArray.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbArray, "tsbArray")
        Me.tsbArray.Image = My.Resources.Resources.阵列22
        Me.tsbArray.Name = "tsbArray"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbCopy, "tsbCopy")
        Me.tsbCopy.Name = "tsbCopy"
        '
        'tsbPaste
        '
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPaste, "tsbPaste")
        Me.tsbPaste.Name = "tsbPaste"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbDelete, "tsbDelete")
        Me.tsbDelete.Name = "tsbDelete"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        resources.ApplyResources(Me.ToolStripTextBox1, "ToolStripTextBox1")
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        resources.ApplyResources(Me.ToolStripTextBox2, "ToolStripTextBox2")
        '
        'tsbNewContainer
        '
        Me.tsbNewContainer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbNewContainer, "tsbNewContainer")
        Me.tsbNewContainer.Name = "tsbNewContainer"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'CaidanToolStripMenuItem
        '
        Me.CaidanToolStripMenuItem.Name = "CaidanToolStripMenuItem"
        resources.ApplyResources(Me.CaidanToolStripMenuItem, "CaidanToolStripMenuItem")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslCOM, Me.ToolStripStatusLabel2, Me.tsslActiveSize, Me.ToolStripStatusLabel6, Me.tsslDPI, Me.ToolStripStatusLabel3, Me.tsslMouseNowPosition, Me.ToolStripStatusLabel4, Me.tsslSelectSize, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel5, Me.tsslVision})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tsslCOM
        '
        Me.tsslCOM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.tsslCOM, "tsslCOM")
        Me.tsslCOM.Name = "tsslCOM"
        '
        'ToolStripStatusLabel2
        '
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        '
        'tsslActiveSize
        '
        resources.ApplyResources(Me.tsslActiveSize, "tsslActiveSize")
        Me.tsslActiveSize.Name = "tsslActiveSize"
        '
        'ToolStripStatusLabel6
        '
        resources.ApplyResources(Me.ToolStripStatusLabel6, "ToolStripStatusLabel6")
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        '
        'tsslDPI
        '
        Me.tsslDPI.Image = My.Resources.Resources.精度
        Me.tsslDPI.Name = "tsslDPI"
        resources.ApplyResources(Me.tsslDPI, "tsslDPI")
        '
        'ToolStripStatusLabel3
        '
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        '
        'tsslMouseNowPosition
        '
        resources.ApplyResources(Me.tsslMouseNowPosition, "tsslMouseNowPosition")
        Me.tsslMouseNowPosition.Name = "tsslMouseNowPosition"
        '
        'ToolStripStatusLabel4
        '
        resources.ApplyResources(Me.ToolStripStatusLabel4, "ToolStripStatusLabel4")
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        '
        'tsslSelectSize
        '
        resources.ApplyResources(Me.tsslSelectSize, "tsslSelectSize")
        Me.tsslSelectSize.Name = "tsslSelectSize"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.Spring = True
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        resources.ApplyResources(Me.ToolStripStatusLabel5, "ToolStripStatusLabel5")
        '
        'tsslVision
        '
        Me.tsslVision.Name = "tsslVision"
        resources.ApplyResources(Me.tsslVision, "tsslVision")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'timeSeries
        '
        Me.timeSeries.Enabled = True
        Me.timeSeries.Interval = 2000
        '
        'SaveFileDialog1
        '
        '
        'timeInquiryStatus
        '
        Me.timeInquiryStatus.Enabled = True
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbArrange As System.Windows.Forms.ToolStripMenuItem
End Class
