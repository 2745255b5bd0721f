<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArrayPropertyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArrayPropertyForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tboxArrayLineNum = New System.Windows.Forms.TextBox()
        Me.tboxArrayColumnApart = New System.Windows.Forms.TextBox()
        Me.tboxArrayLineApart = New System.Windows.Forms.TextBox()
        Me.tboxArrayColumnNum = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'tboxArrayLineNum
        '
        resources.ApplyResources(Me.tboxArrayLineNum, "tboxArrayLineNum")
        Me.tboxArrayLineNum.Name = "tboxArrayLineNum"
        '
        'tboxArrayColumnApart
        '
        resources.ApplyResources(Me.tboxArrayColumnApart, "tboxArrayColumnApart")
        Me.tboxArrayColumnApart.Name = "tboxArrayColumnApart"
        '
        'tboxArrayLineApart
        '
        resources.ApplyResources(Me.tboxArrayLineApart, "tboxArrayLineApart")
        Me.tboxArrayLineApart.Name = "tboxArrayLineApart"
        '
        'tboxArrayColumnNum
        '
        resources.ApplyResources(Me.tboxArrayColumnNum, "tboxArrayColumnNum")
        Me.tboxArrayColumnNum.Name = "tboxArrayColumnNum"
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
        'ArrayPropertyForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tboxArrayColumnNum)
        Me.Controls.Add(Me.tboxArrayLineApart)
        Me.Controls.Add(Me.tboxArrayColumnApart)
        Me.Controls.Add(Me.tboxArrayLineNum)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ArrayPropertyForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tboxArrayLineNum As System.Windows.Forms.TextBox
    Friend WithEvents tboxArrayColumnApart As System.Windows.Forms.TextBox
    Friend WithEvents tboxArrayLineApart As System.Windows.Forms.TextBox
    Friend WithEvents tboxArrayColumnNum As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
