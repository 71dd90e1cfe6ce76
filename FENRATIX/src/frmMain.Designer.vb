<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsiConfig = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsiEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsiReread = New System.Windows.Forms.ToolStripMenuItem
        Me.tsiStatus = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsiClearLog = New System.Windows.Forms.ToolStripMenuItem
        Me.tsiGetData = New System.Windows.Forms.ToolStripButton
        Me.tsiRuntime = New System.Windows.Forms.ToolStripButton
        Me.tsiStartTimer = New System.Windows.Forms.ToolStripButton
        Me.lstProgress = New System.Windows.Forms.ListBox
        Me.PullTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.AutoStarterTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PullBackgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.AutoStarterBackgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.ManualPullBackgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiConfig, Me.tsiStatus, Me.tsiGetData, Me.tsiRuntime, Me.tsiStartTimer})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(682, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsiConfig
        '
        Me.tsiConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsiConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiEdit, Me.tsiReread})
        Me.tsiConfig.Image = CType(resources.GetObject("tsiConfig.Image"), System.Drawing.Image)
        Me.tsiConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsiConfig.Name = "tsiConfig"
        Me.tsiConfig.Size = New System.Drawing.Size(94, 22)
        Me.tsiConfig.Text = "Configuration"
        '
        'tsiEdit
        '
        Me.tsiEdit.Name = "tsiEdit"
        Me.tsiEdit.Size = New System.Drawing.Size(167, 22)
        Me.tsiEdit.Text = "Edit Settings"
        '
        'tsiReread
        '
        Me.tsiReread.Name = "tsiReread"
        Me.tsiReread.Size = New System.Drawing.Size(167, 22)
        Me.tsiReread.Text = "Re-read Settings"
        '
        'tsiStatus
        '
        Me.tsiStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsiStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiClearLog})
        Me.tsiStatus.Image = CType(resources.GetObject("tsiStatus.Image"), System.Drawing.Image)
        Me.tsiStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsiStatus.Name = "tsiStatus"
        Me.tsiStatus.Size = New System.Drawing.Size(55, 22)
        Me.tsiStatus.Text = "Status"
        '
        'tsiClearLog
        '
        Me.tsiClearLog.Name = "tsiClearLog"
        Me.tsiClearLog.Size = New System.Drawing.Size(128, 22)
        Me.tsiClearLog.Text = "Clear Log"
        '
        'tsiGetData
        '
        Me.tsiGetData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsiGetData.Image = CType(resources.GetObject("tsiGetData.Image"), System.Drawing.Image)
        Me.tsiGetData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsiGetData.Name = "tsiGetData"
        Me.tsiGetData.Size = New System.Drawing.Size(59, 22)
        Me.tsiGetData.Text = "Get Data"
        '
        'tsiRuntime
        '
        Me.tsiRuntime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsiRuntime.Image = CType(resources.GetObject("tsiRuntime.Image"), System.Drawing.Image)
        Me.tsiRuntime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsiRuntime.Name = "tsiRuntime"
        Me.tsiRuntime.Size = New System.Drawing.Size(127, 22)
        Me.tsiRuntime.Text = "Report Total Runtime"
        '
        'tsiStartTimer
        '
        Me.tsiStartTimer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsiStartTimer.Image = CType(resources.GetObject("tsiStartTimer.Image"), System.Drawing.Image)
        Me.tsiStartTimer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsiStartTimer.Name = "tsiStartTimer"
        Me.tsiStartTimer.Size = New System.Drawing.Size(71, 22)
        Me.tsiStartTimer.Text = "Start Timer"
        '
        'lstProgress
        '
        Me.lstProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstProgress.FormattingEnabled = True
        Me.lstProgress.ItemHeight = 15
        Me.lstProgress.Location = New System.Drawing.Point(14, 54)
        Me.lstProgress.Name = "lstProgress"
        Me.lstProgress.Size = New System.Drawing.Size(654, 394)
        Me.lstProgress.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Status"
        '
        'AutoStarterTimer
        '
        Me.AutoStarterTimer.Enabled = True
        Me.AutoStarterTimer.Interval = 5000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 471)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstProgress)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmMain"
        Me.Text = "Calbefen ExchangeLink Server"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsiGetData As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstProgress As System.Windows.Forms.ListBox
    Friend WithEvents PullTimer As System.Windows.Forms.Timer
    Friend WithEvents tsiStartTimer As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tsiRuntime As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsiConfig As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsiEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsiReread As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsiStatus As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsiClearLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoStarterTimer As System.Windows.Forms.Timer
    Friend WithEvents PullBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents AutoStarterBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ManualPullBackgroundWorker As System.ComponentModel.BackgroundWorker

End Class
