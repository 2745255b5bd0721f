' Designer-maintained half of the main Windows Forms window. It declares the form's menu items,
' status-bar labels, file dialogs and two timers as WithEvents fields, so Handles clauses can
' attach event handlers to them. It also overrides Dispose to release the component container
' before the base form's cleanup. A public string, a thread field and a kernel32 declaration round
' out the class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the container throws, so the
        ' form's own handles are still released.
        Try
            ' Components are disposed only on an explicit Dispose (disposing True), not from a
            ' finalizer. The container can be Nothing when no designer component was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers to the new instance automatically.
    ''' </summary>
    Friend WithEvents tsmMachionControl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBeginDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslCOM As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslActiveSize As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslMouseNowPosition As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslSelectSize As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmOpenNCFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents timeSeries As System.Windows.Forms.Timer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents timeInquiryStatus As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslVision As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmChinese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSaveFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmAlignment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLeftAlig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRightAlig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTopAlig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBottomAlig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmVerticalMiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHorizontalMiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSpace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbHorizontalSpace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmVerticalSpace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbArray As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsslDPI As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmReviseFile As System.Windows.Forms.ToolStripMenuItem

    Public gstrAppCulture As String

    Private mythread As Threading.Thread

    ''' <summary>
    ''' Binds kernel32's GetSystemDefaultLCID, which takes no arguments and returns the system
    ''' default locale identifier as an Integer.
    ''' </summary>
    Public Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer
End Class
