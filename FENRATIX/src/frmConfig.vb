' The form edits two kinds of setting: the server and database in the exe's "Calbefen" connection
' string, and the Exchange fields bound through bsConfig to a clone of the shared ExchangeConfig.
' On load, the connection string is split into the two text boxes and the clone is bound. On
' update, the connection string is saved first. Then the database and Exchange connections are
' tested, and the clone is copied into the shared instance only when both tests pass.
Imports System.Data.SqlClient
Imports System.Configuration

Public Class frmConfig
    ''' <summary>
    ''' Holds the shared instance, taken before InitializeComponent so it is set before any form
    ''' event runs.
    ''' </summary>
    Private mEc As ExchangeConfig

    Sub New()
        Me.mEc = ExchangeConfig.Instance()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only DataSource and InitialCatalog are shown to the user; any other keys in the string stay
    ''' hidden.
    ''' </summary>
    Private Sub GetDBConfig()
        Dim Config As System.Configuration.Configuration
        Dim ConnString As String
        Dim DBConn As SqlConnectionStringBuilder
        Config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        ' A missing "Calbefen" entry returns Nothing here, so the next line fails.
        ConnString = Config.ConnectionStrings.ConnectionStrings("Calbefen").ConnectionString
        DBConn = New SqlConnectionStringBuilder(ConnString)
        txtServer.Text = DBConn.DataSource
        txtDb.Text = DBConn.InitialCatalog
    End Sub

    ''' <summary>
    ''' The builder starts from the stored string, so keys other than server and database survive
    ''' the rewrite. RefreshConnectionStrings makes later connections use the saved value.
    ''' </summary>
    Private Sub SaveDBConfig()
        Dim Config As System.Configuration.Configuration
        Dim ConnString As String
        Dim DBConn As SqlConnectionStringBuilder
        Config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        ConnString = Config.ConnectionStrings.ConnectionStrings("Calbefen").ConnectionString
        DBConn = New SqlConnectionStringBuilder(ConnString)
        DBConn.DataSource = Me.txtServer.Text
        DBConn.InitialCatalog = Me.txtDb.Text
        Config.ConnectionStrings.ConnectionStrings("Calbefen").ConnectionString = DBConn.ConnectionString
        Config.Save()
        ExchangeConfig.RefreshConnectionStrings()
    End Sub
    
    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Application.ProductName & " - Configuration Entry (" & Application.ProductVersion & ")"
        GetDBConfig()
        Try
            ' If Clone throws, the error is ignored and the bound fields stay empty.
            bsConfig.DataSource = mEc.Clone()
        Catch ex As Exception

        End Try
        ' The password starts masked each time the form opens.
        Me.chkIsMask.Checked = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If MessageBox.Show("Do you want to close and leave changes?", "Config", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Cancel tells the caller that no Exchange changes were applied.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If    
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Me.Cursor = Cursors.WaitCursor
        ' The connection string is saved before the checks, so a failed check still leaves the new
        ' server and database in the file.
        SaveDBConfig()
        ' The Exchange check runs only when the database check succeeds.
        If Not AppCheck.CanConnectLatiSQ() Then
            MessageBox.Show("There is a problem connecting to Calbefen database." & vbCrLf & _
                            "Check server and databse name if it is correct", _
                            "Config", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf Not AppCheck.CanConnectEws(Me.bsConfig.DataSource) Then
            MessageBox.Show("There is a problem connecting to Exchange webservice." & vbCrLf & _
                            "Check Ews Url, username and pasword fields if it is correct.", _
                            "Config", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Copies the checked clone's values into the shared instance.
            mEc.Update(bsConfig.DataSource)
            If MessageBox.Show("Configuration successfully saved." & vbCrLf & _
                               "Do you want to close this form?", _
                               "Config", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                'load new instance config from db and load
                ExchangeConfig.Instance().GetConfig()
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub chkIsMask_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsMask.CheckedChanged
        If Me.chkIsMask.Checked Then
            Me.PasswordTextBox.PasswordChar = "*"c
            Me.PasswordTextBox.UseSystemPasswordChar = True
        Else
            ' With no password character and UseSystemPasswordChar off, the text shows in plain
            ' form.
            Me.PasswordTextBox.PasswordChar = ControlChars.NullChar
            Me.PasswordTextBox.UseSystemPasswordChar = False
        End If
    End Sub
End Class
