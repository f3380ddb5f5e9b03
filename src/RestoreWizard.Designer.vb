Partial Public Class RestoreWizard
	Inherits adWizardForm

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents WizardWelcomePage1 As ActiproSoftware.Wizard.WizardWelcomePage
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnSelectBackupFile As System.Windows.Forms.Button
	Friend WithEvents tbFileName As System.Windows.Forms.TextBox
	Friend WithEvents SelectFilePage As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents DataGrid1 As CustomDataGrid
	Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
	Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents SelectBackupPage As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents sqlDisplay As System.Windows.Forms.TextBox
	Friend WithEvents ReadyToRestorePage As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents messageDisplay As System.Windows.Forms.TextBox
	Friend WithEvents RestorePage As ActiproSoftware.Wizard.WizardPage
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.WizardWelcomePage1 = New ActiproSoftware.Wizard.WizardWelcomePage
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.SelectFilePage = New ActiproSoftware.Wizard.WizardPage
		Me.Label4 = New System.Windows.Forms.Label
		Me.btnSelectBackupFile = New System.Windows.Forms.Button
		Me.tbFileName = New System.Windows.Forms.TextBox
		Me.SelectBackupPage = New ActiproSoftware.Wizard.WizardPage
		Me.DataGrid1 = New CustomDataGrid
		Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
		Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
		Me.ReadyToRestorePage = New ActiproSoftware.Wizard.WizardPage
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.sqlDisplay = New System.Windows.Forms.TextBox
		Me.RestorePage = New ActiproSoftware.Wizard.WizardPage
		Me.messageDisplay = New System.Windows.Forms.TextBox
		Me.Wizard.SuspendLayout()
		Me.WizardWelcomePage1.SuspendLayout()
		Me.SelectFilePage.SuspendLayout()
		Me.SelectBackupPage.SuspendLayout()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ReadyToRestorePage.SuspendLayout()
		Me.RestorePage.SuspendLayout()
		'
		'Wizard
		'
		Me.Wizard.Name = "Wizard"
		Me.Wizard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.WizardWelcomePage1, Me.SelectFilePage, Me.SelectBackupPage, Me.ReadyToRestorePage, Me.RestorePage})
		'
		'WizardWelcomePage1
		'
		Me.WizardWelcomePage1.BackColor = System.Drawing.SystemColors.Window
		Me.WizardWelcomePage1.Controls.Add(Me.Label3)
		Me.WizardWelcomePage1.Controls.Add(Me.Label2)
		Me.WizardWelcomePage1.Controls.Add(Me.Label1)
		Me.WizardWelcomePage1.HelpButtonVisible = False
		Me.WizardWelcomePage1.IsInteriorPage = False
		Me.WizardWelcomePage1.Location = New System.Drawing.Point(0, 0)
		Me.WizardWelcomePage1.Name = "WizardWelcomePage1"
		Me.WizardWelcomePage1.PageCaption = ""
		Me.WizardWelcomePage1.PageDescription = ""
		Me.WizardWelcomePage1.Size = New System.Drawing.Size(517, 348)
		Me.WizardWelcomePage1.TabIndex = 13
		'
		'Label3
		'
		Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(178, 317)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(121, 16)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "To continue, click Next."
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(178, 69)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(316, 244)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "This Wizard will help you restore your adTempus database from a backup file."
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
		Me.Label1.Location = New System.Drawing.Point(176, 13)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(309, 55)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "adTempus Database Restore Wizard"
		'
		'SelectFilePage
		'
		Me.SelectFilePage.Controls.Add(Me.Label4)
		Me.SelectFilePage.Controls.Add(Me.btnSelectBackupFile)
		Me.SelectFilePage.Controls.Add(Me.tbFileName)
		Me.SelectFilePage.HelpButtonVisible = False
		Me.SelectFilePage.Location = New System.Drawing.Point(17, 76)
		Me.SelectFilePage.Name = "SelectFilePage"
		Me.SelectFilePage.PageCaption = "Select Backup File"
		Me.SelectFilePage.PageDescription = "Select the file that contains the database backup"
		Me.SelectFilePage.Size = New System.Drawing.Size(483, 257)
		Me.SelectFilePage.TabIndex = 14
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(0, 16)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(192, 23)
		Me.Label4.TabIndex = 5
		Me.Label4.Text = "Specify the backup file to use"
		'
		'btnSelectBackupFile
		'
		Me.btnSelectBackupFile.Location = New System.Drawing.Point(392, 39)
		Me.btnSelectBackupFile.Name = "btnSelectBackupFile"
		Me.btnSelectBackupFile.Size = New System.Drawing.Size(24, 23)
		Me.btnSelectBackupFile.TabIndex = 4
		Me.btnSelectBackupFile.Text = "..."
		'
		'tbFileName
		'
		Me.tbFileName.Location = New System.Drawing.Point(0, 40)
		Me.tbFileName.Name = "tbFileName"
		Me.tbFileName.Size = New System.Drawing.Size(384, 20)
		Me.tbFileName.TabIndex = 3
		Me.tbFileName.Text = ""
		'
		'SelectBackupPage
		'
		Me.SelectBackupPage.Controls.Add(Me.DataGrid1)
		Me.SelectBackupPage.HelpButtonVisible = False
		Me.SelectBackupPage.Location = New System.Drawing.Point(17, 76)
		Me.SelectBackupPage.Name = "SelectBackupPage"
		Me.SelectBackupPage.PageCaption = "Select Backup"
		Me.SelectBackupPage.PageDescription = "Select the backup you wish to restore"
		Me.SelectBackupPage.Size = New System.Drawing.Size(483, 257)
		Me.SelectBackupPage.TabIndex = 15
		'
		'DataGrid1
		'
		Me.DataGrid1.AllowSorting = False
		Me.DataGrid1.CaptionVisible = False
		Me.DataGrid1.DataMember = ""
		Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.DataGrid1.Location = New System.Drawing.Point(0, 8)
		Me.DataGrid1.Name = "DataGrid1"
		Me.DataGrid1.ParentRowsVisible = False
		Me.DataGrid1.ReadOnly = True
		Me.DataGrid1.Size = New System.Drawing.Size(496, 240)
		Me.DataGrid1.TabIndex = 0
		Me.DataGrid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
		'
		'DataGridTableStyle1
		'
		Me.DataGridTableStyle1.AllowSorting = False
		Me.DataGridTableStyle1.DataGrid = Me.DataGrid1
		Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3})
		Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.DataGridTableStyle1.MappingName = "Backups"
		Me.DataGridTableStyle1.ReadOnly = True
		'
		'DataGridTextBoxColumn1
		'
		Me.DataGridTextBoxColumn1.Format = ""
		Me.DataGridTextBoxColumn1.FormatInfo = Nothing
		Me.DataGridTextBoxColumn1.HeaderText = "Database Name"
		Me.DataGridTextBoxColumn1.MappingName = "DatabaseName"
		Me.DataGridTextBoxColumn1.NullText = ""
		Me.DataGridTextBoxColumn1.ReadOnly = True
		Me.DataGridTextBoxColumn1.Width = 150
		'
		'DataGridTextBoxColumn2
		'
		Me.DataGridTextBoxColumn2.Format = ""
		Me.DataGridTextBoxColumn2.FormatInfo = Nothing
		Me.DataGridTextBoxColumn2.HeaderText = "Backup Date"
		Me.DataGridTextBoxColumn2.MappingName = "BackupStartDate"
		Me.DataGridTextBoxColumn2.NullText = ""
		Me.DataGridTextBoxColumn2.ReadOnly = True
		Me.DataGridTextBoxColumn2.Width = 150
		'
		'DataGridTextBoxColumn3
		'
		Me.DataGridTextBoxColumn3.Format = ""
		Me.DataGridTextBoxColumn3.FormatInfo = Nothing
		Me.DataGridTextBoxColumn3.HeaderText = "Backup Name"
		Me.DataGridTextBoxColumn3.MappingName = "BackupName"
		Me.DataGridTextBoxColumn3.NullText = ""
		Me.DataGridTextBoxColumn3.ReadOnly = True
		Me.DataGridTextBoxColumn3.Width = 150
		'
		'ReadyToRestorePage
		'
		Me.ReadyToRestorePage.Controls.Add(Me.Label6)
		Me.ReadyToRestorePage.Controls.Add(Me.Label7)
		Me.ReadyToRestorePage.Controls.Add(Me.sqlDisplay)
		Me.ReadyToRestorePage.HelpButtonVisible = False
		Me.ReadyToRestorePage.Location = New System.Drawing.Point(17, 76)
		Me.ReadyToRestorePage.Name = "ReadyToRestorePage"
		Me.ReadyToRestorePage.PageCaption = "Ready to Restore"
		Me.ReadyToRestorePage.PageDescription = "The Wizard is ready to restore your database"
		Me.ReadyToRestorePage.Size = New System.Drawing.Size(483, 257)
		Me.ReadyToRestorePage.TabIndex = 17
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(1, 213)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(208, 23)
		Me.Label6.TabIndex = 5
		Me.Label6.Text = "Click Next to perform the restore"
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(0, 8)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(480, 40)
		Me.Label7.TabIndex = 4
		Me.Label7.Text = "Your adTempus database will be restored using the following command. You may edit " & _
		"the SQL statement to specify additional options if necessary."
		'
		'sqlDisplay
		'
		Me.sqlDisplay.AcceptsReturn = True
		Me.sqlDisplay.AcceptsTab = True
		Me.sqlDisplay.Location = New System.Drawing.Point(1, 61)
		Me.sqlDisplay.Multiline = True
		Me.sqlDisplay.Name = "sqlDisplay"
		Me.sqlDisplay.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.sqlDisplay.Size = New System.Drawing.Size(480, 136)
		Me.sqlDisplay.TabIndex = 3
		Me.sqlDisplay.Text = ""
		Me.sqlDisplay.WordWrap = False
		'
		'RestorePage
		'
		Me.RestorePage.Controls.Add(Me.messageDisplay)
		Me.RestorePage.HelpButtonVisible = False
		Me.RestorePage.Location = New System.Drawing.Point(17, 76)
		Me.RestorePage.Name = "RestorePage"
		Me.RestorePage.PageCaption = "Restore in Progress"
		Me.RestorePage.PageDescription = "Your database is being restored"
		Me.RestorePage.Size = New System.Drawing.Size(483, 257)
		Me.RestorePage.TabIndex = 18
		'
		'messageDisplay
		'
		Me.messageDisplay.AcceptsReturn = True
		Me.messageDisplay.AcceptsTab = True
		Me.messageDisplay.Location = New System.Drawing.Point(9, 24)
		Me.messageDisplay.Multiline = True
		Me.messageDisplay.Name = "messageDisplay"
		Me.messageDisplay.ReadOnly = True
		Me.messageDisplay.Size = New System.Drawing.Size(464, 208)
		Me.messageDisplay.TabIndex = 1
		Me.messageDisplay.Text = ""
		'
		'RestoreWizard
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(517, 388)
		Me.ControlBox = False
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "RestoreWizard"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.TitleBarText = "Database Restore Wizard"
		Me.Wizard.ResumeLayout(False)
		Me.WizardWelcomePage1.ResumeLayout(False)
		Me.SelectFilePage.ResumeLayout(False)
		Me.SelectBackupPage.ResumeLayout(False)
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ReadyToRestorePage.ResumeLayout(False)
		Me.RestorePage.ResumeLayout(False)

	End Sub

End Class
