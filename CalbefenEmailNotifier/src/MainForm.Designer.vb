<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TimerNotify = New System.Timers.Timer
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlAccessMdb = New System.Windows.Forms.Panel
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtMDB = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.txtPW = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtUN = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDatabase = New System.Windows.Forms.TextBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SchedTimer = New System.Timers.Timer
        Me.wrkRichTextBox = New System.Windows.Forms.RichTextBox
        Me.WorkflowTimer = New System.Timers.Timer
        Me.FormInvisibilityTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TimerNotify, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlAccessMdb.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.SchedTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WorkflowTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(306, 6)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(205, 25)
        Me.btnStart.TabIndex = 7
        Me.btnStart.Text = "Start Email Notifier"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(306, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(205, 25)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Minimize to Tray"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(306, 64)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(205, 25)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Shutdown Email Notifier"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Calbefen Email Notifier"
        Me.NotifyIcon1.Visible = True
        '
        'TimerNotify
        '
        Me.TimerNotify.Enabled = True
        Me.TimerNotify.Interval = 10000.0R
        Me.TimerNotify.SynchronizingObject = Me
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlAccessMdb)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlMain)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(2, 1)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(294, 186)
        Me.FlowLayoutPanel1.TabIndex = 12
        '
        'pnlAccessMdb
        '
        Me.pnlAccessMdb.Controls.Add(Me.btnBrowse)
        Me.pnlAccessMdb.Controls.Add(Me.txtMDB)
        Me.pnlAccessMdb.Controls.Add(Me.Label3)
        Me.pnlAccessMdb.Location = New System.Drawing.Point(3, 3)
        Me.pnlAccessMdb.Name = "pnlAccessMdb"
        Me.pnlAccessMdb.Size = New System.Drawing.Size(288, 57)
        Me.pnlAccessMdb.TabIndex = 12
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(55, 27)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(72, 24)
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "&Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtMDB
        '
        Me.txtMDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMDB.Location = New System.Drawing.Point(54, 3)
        Me.txtMDB.Name = "txtMDB"
        Me.txtMDB.Size = New System.Drawing.Size(230, 20)
        Me.txtMDB.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Latidata"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.txtPW)
        Me.pnlMain.Controls.Add(Me.Label5)
        Me.pnlMain.Controls.Add(Me.txtUN)
        Me.pnlMain.Controls.Add(Me.Label4)
        Me.pnlMain.Controls.Add(Me.txtDatabase)
        Me.pnlMain.Controls.Add(Me.txtServer)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Location = New System.Drawing.Point(3, 66)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(288, 114)
        Me.pnlMain.TabIndex = 13
        '
        'txtPW
        '
        Me.txtPW.Location = New System.Drawing.Point(71, 87)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.Size = New System.Drawing.Size(209, 20)
        Me.txtPW.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Password"
        '
        'txtUN
        '
        Me.txtUN.Location = New System.Drawing.Point(71, 60)
        Me.txtUN.Name = "txtUN"
        Me.txtUN.ReadOnly = True
        Me.txtUN.Size = New System.Drawing.Size(209, 20)
        Me.txtUN.TabIndex = 3
        Me.txtUN.Text = "DBSuser"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Username"
        '
        'txtDatabase
        '
        Me.txtDatabase.Location = New System.Drawing.Point(71, 32)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(209, 20)
        Me.txtDatabase.TabIndex = 1
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(71, 4)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(209, 20)
        Me.txtServer.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Server"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Database"
        '
        'SchedTimer
        '
        Me.SchedTimer.Enabled = True
        Me.SchedTimer.Interval = 60000.0R
        Me.SchedTimer.SynchronizingObject = Me
        '
        'wrkRichTextBox
        '
        Me.wrkRichTextBox.Location = New System.Drawing.Point(416, 108)
        Me.wrkRichTextBox.Name = "wrkRichTextBox"
        Me.wrkRichTextBox.Size = New System.Drawing.Size(31, 25)
        Me.wrkRichTextBox.TabIndex = 13
        Me.wrkRichTextBox.TabStop = False
        Me.wrkRichTextBox.Text = ""
        Me.wrkRichTextBox.Visible = False
        '
        'WorkflowTimer
        '
        Me.WorkflowTimer.Interval = 5000.0R
        Me.WorkflowTimer.SynchronizingObject = Me
        '
        'FormInvisibilityTimer
        '
        Me.FormInvisibilityTimer.Interval = 500
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(523, 187)
        Me.Controls.Add(Me.wrkRichTextBox)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calbefen Email Notifier v9008.0455-03"
        CType(Me.TimerNotify, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.pnlAccessMdb.ResumeLayout(False)
        Me.pnlAccessMdb.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.SchedTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WorkflowTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents TimerNotify As System.Timers.Timer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlAccessMdb As System.Windows.Forms.Panel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtMDB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents txtPW As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUN As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SchedTimer As System.Timers.Timer
    Friend WithEvents wrkRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents WorkflowTimer As System.Timers.Timer
    Friend WithEvents FormInvisibilityTimer As System.Windows.Forms.Timer

End Class
