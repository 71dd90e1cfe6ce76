<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Me.components = New System.ComponentModel.Container
        Dim SqlServerLabel As System.Windows.Forms.Label
        Dim SqlDbLabel As System.Windows.Forms.Label
        Dim EwsFolderURILabel As System.Windows.Forms.Label
        Dim EwsVerLabel As System.Windows.Forms.Label
        Dim UsernameLabel As System.Windows.Forms.Label
        Dim PasswordLabel As System.Windows.Forms.Label
        Dim EwsServerLabel As System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SqlDbTextBox = New System.Windows.Forms.TextBox
        Me.bsDataSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SqlServerTextBox = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkMask = New System.Windows.Forms.CheckBox
        Me.IsSSLCheckBox = New System.Windows.Forms.CheckBox
        Me.EwsServerTextBox = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.UsernameTextBox = New System.Windows.Forms.TextBox
        Me.EwsFolderURITextBox = New System.Windows.Forms.TextBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        SqlServerLabel = New System.Windows.Forms.Label
        SqlDbLabel = New System.Windows.Forms.Label
        EwsFolderURILabel = New System.Windows.Forms.Label
        EwsVerLabel = New System.Windows.Forms.Label
        UsernameLabel = New System.Windows.Forms.Label
        PasswordLabel = New System.Windows.Forms.Label
        EwsServerLabel = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.bsDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SqlServerLabel
        '
        SqlServerLabel.AutoSize = True
        SqlServerLabel.Location = New System.Drawing.Point(25, 33)
        SqlServerLabel.Name = "SqlServerLabel"
        SqlServerLabel.Size = New System.Drawing.Size(68, 15)
        SqlServerLabel.TabIndex = 0
        SqlServerLabel.Text = "SQL server"
        '
        'SqlDbLabel
        '
        SqlDbLabel.AutoSize = True
        SqlDbLabel.Location = New System.Drawing.Point(7, 60)
        SqlDbLabel.Name = "SqlDbLabel"
        SqlDbLabel.Size = New System.Drawing.Size(86, 15)
        SqlDbLabel.TabIndex = 2
        SqlDbLabel.Text = "SQL database"
        '
        'EwsFolderURILabel
        '
        EwsFolderURILabel.AutoSize = True
        EwsFolderURILabel.Location = New System.Drawing.Point(13, 89)
        EwsFolderURILabel.Name = "EwsFolderURILabel"
        EwsFolderURILabel.Size = New System.Drawing.Size(79, 15)
        EwsFolderURILabel.TabIndex = 0
        EwsFolderURILabel.Text = "Public Folder"
        '
        'EwsVerLabel
        '
        EwsVerLabel.AutoSize = True
        EwsVerLabel.Location = New System.Drawing.Point(44, 33)
        EwsVerLabel.Name = "EwsVerLabel"
        EwsVerLabel.Size = New System.Drawing.Size(48, 15)
        EwsVerLabel.TabIndex = 2
        EwsVerLabel.Text = "Version"
        '
        'UsernameLabel
        '
        UsernameLabel.AutoSize = True
        UsernameLabel.Location = New System.Drawing.Point(26, 116)
        UsernameLabel.Name = "UsernameLabel"
        UsernameLabel.Size = New System.Drawing.Size(66, 15)
        UsernameLabel.TabIndex = 4
        UsernameLabel.Text = "Username"
        '
        'PasswordLabel
        '
        PasswordLabel.AutoSize = True
        PasswordLabel.Location = New System.Drawing.Point(29, 143)
        PasswordLabel.Name = "PasswordLabel"
        PasswordLabel.Size = New System.Drawing.Size(63, 15)
        PasswordLabel.TabIndex = 6
        PasswordLabel.Text = "Password"
        '
        'EwsServerLabel
        '
        EwsServerLabel.AutoSize = True
        EwsServerLabel.Location = New System.Drawing.Point(27, 63)
        EwsServerLabel.Name = "EwsServerLabel"
        EwsServerLabel.Size = New System.Drawing.Size(66, 15)
        EwsServerLabel.TabIndex = 8
        EwsServerLabel.Text = "Server Site"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(SqlDbLabel)
        Me.GroupBox1.Controls.Add(Me.SqlDbTextBox)
        Me.GroupBox1.Controls.Add(SqlServerLabel)
        Me.GroupBox1.Controls.Add(Me.SqlServerTextBox)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 92)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Calbefen Database "
        '
        'SqlDbTextBox
        '
        Me.SqlDbTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDataSource, "SqlDb", True))
        Me.SqlDbTextBox.Location = New System.Drawing.Point(102, 57)
        Me.SqlDbTextBox.Name = "SqlDbTextBox"
        Me.SqlDbTextBox.Size = New System.Drawing.Size(239, 21)
        Me.SqlDbTextBox.TabIndex = 2
        '
        'bsDataSource
        '
        Me.bsDataSource.DataSource = GetType(ExchangeConfig)
        '
        'SqlServerTextBox
        '
        Me.SqlServerTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDataSource, "SqlServer", True))
        Me.SqlServerTextBox.Location = New System.Drawing.Point(102, 30)
        Me.SqlServerTextBox.Name = "SqlServerTextBox"
        Me.SqlServerTextBox.Size = New System.Drawing.Size(239, 21)
        Me.SqlServerTextBox.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkMask)
        Me.GroupBox2.Controls.Add(Me.IsSSLCheckBox)
        Me.GroupBox2.Controls.Add(EwsServerLabel)
        Me.GroupBox2.Controls.Add(Me.EwsServerTextBox)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(PasswordLabel)
        Me.GroupBox2.Controls.Add(Me.PasswordTextBox)
        Me.GroupBox2.Controls.Add(UsernameLabel)
        Me.GroupBox2.Controls.Add(Me.UsernameTextBox)
        Me.GroupBox2.Controls.Add(EwsVerLabel)
        Me.GroupBox2.Controls.Add(EwsFolderURILabel)
        Me.GroupBox2.Controls.Add(Me.EwsFolderURITextBox)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 106)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(391, 171)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Microsoft Exchange Settings "
        '
        'chkMask
        '
        Me.chkMask.AutoSize = True
        Me.chkMask.Location = New System.Drawing.Point(277, 141)
        Me.chkMask.Name = "chkMask"
        Me.chkMask.Size = New System.Drawing.Size(58, 19)
        Me.chkMask.TabIndex = 6
        Me.chkMask.Text = "Mask "
        Me.chkMask.UseVisualStyleBackColor = True
        '
        'IsSSLCheckBox
        '
        Me.IsSSLCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.bsDataSource, "IsSSL", True))
        Me.IsSSLCheckBox.Location = New System.Drawing.Point(254, 30)
        Me.IsSSLCheckBox.Name = "IsSSLCheckBox"
        Me.IsSSLCheckBox.Size = New System.Drawing.Size(111, 24)
        Me.IsSSLCheckBox.TabIndex = 1
        Me.IsSSLCheckBox.Text = "HTTP w/ SSL?"
        Me.IsSSLCheckBox.UseVisualStyleBackColor = True
        '
        'EwsServerTextBox
        '
        Me.EwsServerTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDataSource, "EwsServer", True))
        Me.EwsServerTextBox.Location = New System.Drawing.Point(101, 59)
        Me.EwsServerTextBox.Name = "EwsServerTextBox"
        Me.EwsServerTextBox.Size = New System.Drawing.Size(264, 21)
        Me.EwsServerTextBox.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.DataBindings.Add(New System.Windows.Forms.Binding("SelectedItem", Me.bsDataSource, "EwsVer", True))
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"2010", "2007", "2003"})
        Me.ComboBox1.Location = New System.Drawing.Point(101, 30)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(86, 23)
        Me.ComboBox1.TabIndex = 0
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDataSource, "Password", True))
        Me.PasswordTextBox.Location = New System.Drawing.Point(101, 140)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.Size = New System.Drawing.Size(167, 21)
        Me.PasswordTextBox.TabIndex = 5
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDataSource, "Username", True))
        Me.UsernameTextBox.Location = New System.Drawing.Point(101, 113)
        Me.UsernameTextBox.Name = "UsernameTextBox"
        Me.UsernameTextBox.Size = New System.Drawing.Size(167, 21)
        Me.UsernameTextBox.TabIndex = 4
        '
        'EwsFolderURITextBox
        '
        Me.EwsFolderURITextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsDataSource, "EwsFolder", True))
        Me.EwsFolderURITextBox.Location = New System.Drawing.Point(101, 86)
        Me.EwsFolderURITextBox.Name = "EwsFolderURITextBox"
        Me.EwsFolderURITextBox.Size = New System.Drawing.Size(167, 21)
        Me.EwsFolderURITextBox.TabIndex = 3
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(237, 291)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.TabIndex = 2
        Me.btnUpdate.Text = "&Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(320, 291)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(406, 333)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration Entry"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.bsDataSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SqlDbTextBox As System.Windows.Forms.TextBox
    Friend WithEvents bsDataSource As System.Windows.Forms.BindingSource
    Friend WithEvents SqlServerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UsernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EwsFolderURITextBox As System.Windows.Forms.TextBox
    Friend WithEvents EwsServerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IsSSLCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents chkMask As System.Windows.Forms.CheckBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
