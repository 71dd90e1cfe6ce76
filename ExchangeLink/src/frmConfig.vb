' Lets the user edit, save and test the shared ExchangeConfig settings in a dialog. The form binds
' its controls to the instance from ExchangeConfig.GetInstance, and btnUpdate reads that same
' instance back. Update rejects blank required fields, calls conf.Update, then tests the database
' and Exchange connections through AppCheck. Only when both tests pass does the form close with
' DialogResult.OK and Tag False.
Imports GALVATEC

Public Class frmConfig

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' set form title
        Me.Text = Windows.Forms.Application.ProductName & " - Configuration Entry (" & Windows.Forms.Application.ProductVersion & ")"

        ' Binding to the same instance that btnUpdate fetches lets validation see the user's edits
        ' without copying fields back.
        bsDataSource.DataSource = ExchangeConfig.GetInstance
    End Sub

    Private Sub chkMask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMask.Click
        If chkMask.Checked Then
            PasswordTextBox.PasswordChar = "*"c
        Else
            ' NullChar turns masking off, so the password shows as typed.
            PasswordTextBox.PasswordChar = ControlChars.NullChar
        End If
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Tag is cleared only on the success path below, so every early return leaves it True.
        Me.Tag = True
        Dim conf As ExchangeConfig = ExchangeConfig.GetInstance

        ' Fields are checked in a fixed order and the first blank one stops the click, so only one
        ' warning appears at a time.
        If String.IsNullOrEmpty(conf.SqlServer) Then
            MessageBox.Show("Sql Server field must not be left blank.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf String.IsNullOrEmpty(conf.SqlDb) Then
            MessageBox.Show("Sql Database field must not be left blank.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf String.IsNullOrEmpty(conf.EwsServer) Then
            MessageBox.Show("Ews server must not be left blank.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf String.IsNullOrEmpty(conf.EwsFolder) Then
            MessageBox.Show("Ews Public Folder for Calbefen contacts must not be left blank.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf String.IsNullOrEmpty(conf.Username) Then
            MessageBox.Show("Ews Username field must not be left blank.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf String.IsNullOrEmpty(conf.Password) Then
            MessageBox.Show("Ews Pasword field must not be left blank.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' conf.Update runs before the connection tests and is not undone when a test then fails.
        conf.Update()

        ' The Exchange test is reached only if the database test passes.
        If Not AppCheck.CanConnectLatiSQ() Then
            MessageBox.Show("Can't connect to Calbefen database." & vbCrLf & "Please check Calbefen database settings.", _
            "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf Not AppCheck.CanConnectEws Then
            MessageBox.Show("Can't connect to exchange. " & _
            vbCrLf & "Please check exchange settings.", "Config Entry", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        Else
            MessageBox.Show("Settings successfully tested.", "Config Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Tag = False
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' No leaves the form open with its current values.
        If MessageBox.Show("Are you sure you want to close?", "Config Entry", MessageBoxButtons.YesNo, _
        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

    End Sub

End Class
