<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgBuildConnectionString
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dbSqlServer As System.Windows.Forms.RadioButton
    Friend WithEvents dbMSDE As System.Windows.Forms.RadioButton
    Friend WithEvents connectionStringBox As System.Windows.Forms.TextBox
    Friend WithEvents panelSqlServer As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents sqlServer As System.Windows.Forms.TextBox
    Friend WithEvents sqlInstance As System.Windows.Forms.TextBox
    Friend WithEvents sqlDatabase As System.Windows.Forms.TextBox
    Friend WithEvents sqlUserID As System.Windows.Forms.TextBox
    Friend WithEvents sqlPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents panelAccess As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSelectAccessDB As System.Windows.Forms.Button
    Friend WithEvents accessFileName As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgBuildConnectionString))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dbMSDE = New System.Windows.Forms.RadioButton()
        Me.dbSqlServer = New System.Windows.Forms.RadioButton()
        Me.connectionStringBox = New System.Windows.Forms.TextBox()
        Me.panelSqlServer = New System.Windows.Forms.Panel()
        Me.sqlPassword = New System.Windows.Forms.TextBox()
        Me.sqlUserID = New System.Windows.Forms.TextBox()
        Me.sqlDatabase = New System.Windows.Forms.TextBox()
        Me.sqlInstance = New System.Windows.Forms.TextBox()
        Me.sqlServer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.panelAccess = New System.Windows.Forms.Panel()
        Me.btnSelectAccessDB = New System.Windows.Forms.Button()
        Me.accessFileName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.panelSqlServer.SuspendLayout()
        Me.panelAccess.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dbMSDE)
        Me.GroupBox1.Controls.Add(Me.dbSqlServer)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 77)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database Type"
        '
        'dbMSDE
        '
        Me.dbMSDE.Location = New System.Drawing.Point(8, 19)
        Me.dbMSDE.Name = "dbMSDE"
        Me.dbMSDE.Size = New System.Drawing.Size(241, 24)
        Me.dbMSDE.TabIndex = 2
        Me.dbMSDE.Text = "SQL Server Express or MSDE"
        '
        'dbSqlServer
        '
        Me.dbSqlServer.Location = New System.Drawing.Point(8, 43)
        Me.dbSqlServer.Name = "dbSqlServer"
        Me.dbSqlServer.Size = New System.Drawing.Size(128, 24)
        Me.dbSqlServer.TabIndex = 1
        Me.dbSqlServer.Text = "SQL Server"
        '
        'connectionStringBox
        '
        Me.connectionStringBox.Location = New System.Drawing.Point(8, 256)
        Me.connectionStringBox.Multiline = True
        Me.connectionStringBox.Name = "connectionStringBox"
        Me.connectionStringBox.Size = New System.Drawing.Size(440, 48)
        Me.connectionStringBox.TabIndex = 1
        '
        'panelSqlServer
        '
        Me.panelSqlServer.Controls.Add(Me.sqlPassword)
        Me.panelSqlServer.Controls.Add(Me.sqlUserID)
        Me.panelSqlServer.Controls.Add(Me.sqlDatabase)
        Me.panelSqlServer.Controls.Add(Me.sqlInstance)
        Me.panelSqlServer.Controls.Add(Me.sqlServer)
        Me.panelSqlServer.Controls.Add(Me.Label5)
        Me.panelSqlServer.Controls.Add(Me.Label4)
        Me.panelSqlServer.Controls.Add(Me.Label3)
        Me.panelSqlServer.Controls.Add(Me.Label2)
        Me.panelSqlServer.Controls.Add(Me.Label1)
        Me.panelSqlServer.Location = New System.Drawing.Point(8, 112)
        Me.panelSqlServer.Name = "panelSqlServer"
        Me.panelSqlServer.Size = New System.Drawing.Size(440, 136)
        Me.panelSqlServer.TabIndex = 2
        Me.panelSqlServer.Visible = False
        '
        'sqlPassword
        '
        Me.sqlPassword.Location = New System.Drawing.Point(80, 104)
        Me.sqlPassword.Name = "sqlPassword"
        Me.sqlPassword.PasswordChar = "*"c
        Me.sqlPassword.Size = New System.Drawing.Size(208, 20)
        Me.sqlPassword.TabIndex = 9
        '
        'sqlUserID
        '
        Me.sqlUserID.Location = New System.Drawing.Point(80, 80)
        Me.sqlUserID.Name = "sqlUserID"
        Me.sqlUserID.Size = New System.Drawing.Size(208, 20)
        Me.sqlUserID.TabIndex = 8
        '
        'sqlDatabase
        '
        Me.sqlDatabase.Location = New System.Drawing.Point(80, 56)
        Me.sqlDatabase.Name = "sqlDatabase"
        Me.sqlDatabase.Size = New System.Drawing.Size(208, 20)
        Me.sqlDatabase.TabIndex = 7
        '
        'sqlInstance
        '
        Me.sqlInstance.Location = New System.Drawing.Point(80, 32)
        Me.sqlInstance.Name = "sqlInstance"
        Me.sqlInstance.Size = New System.Drawing.Size(208, 20)
        Me.sqlInstance.TabIndex = 6
        '
        'sqlServer
        '
        Me.sqlServer.Location = New System.Drawing.Point(80, 8)
        Me.sqlServer.Name = "sqlServer"
        Me.sqlServer.Size = New System.Drawing.Size(208, 20)
        Me.sqlServer.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 23)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Password:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 23)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "User ID:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Database:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Instance:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(296, 344)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(376, 344)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'panelAccess
        '
        Me.panelAccess.Controls.Add(Me.btnSelectAccessDB)
        Me.panelAccess.Controls.Add(Me.accessFileName)
        Me.panelAccess.Controls.Add(Me.Label10)
        Me.panelAccess.Location = New System.Drawing.Point(8, 112)
        Me.panelAccess.Name = "panelAccess"
        Me.panelAccess.Size = New System.Drawing.Size(440, 136)
        Me.panelAccess.TabIndex = 5
        Me.panelAccess.Visible = False
        '
        'btnSelectAccessDB
        '
        Me.btnSelectAccessDB.Location = New System.Drawing.Point(288, 8)
        Me.btnSelectAccessDB.Name = "btnSelectAccessDB"
        Me.btnSelectAccessDB.Size = New System.Drawing.Size(24, 23)
        Me.btnSelectAccessDB.TabIndex = 6
        Me.btnSelectAccessDB.Text = "..."
        '
        'accessFileName
        '
        Me.accessFileName.Location = New System.Drawing.Point(72, 8)
        Me.accessFileName.Name = "accessFileName"
        Me.accessFileName.Size = New System.Drawing.Size(208, 20)
        Me.accessFileName.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Database:"
        '
        'dlgBuildConnectionString
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(456, 376)
        Me.Controls.Add(Me.panelSqlServer)
        Me.Controls.Add(Me.panelAccess)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.connectionStringBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgBuildConnectionString"
        Me.Text = "Build Connection String"
        Me.GroupBox1.ResumeLayout(False)
        Me.panelSqlServer.ResumeLayout(False)
        Me.panelSqlServer.PerformLayout()
        Me.panelAccess.ResumeLayout(False)
        Me.panelAccess.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
