Partial Class BackupWizard
    Inherits adtDbUtil.adWizardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents WizardWelcomePage1 As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WizardPage1 As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents tbFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectBackupFile As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents groupExistingFile As System.Windows.Forms.GroupBox
    Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents sqlDisplay As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PerformBackupPage As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents messageDisplay As System.Windows.Forms.TextBox
    Friend WithEvents ReadyToBackUp As ActiproSoftware.Wizard.WizardPage
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WizardWelcomePage1 = New ActiproSoftware.Wizard.WizardWelcomePage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.WizardPage1 = New ActiproSoftware.Wizard.WizardPage
        Me.groupExistingFile = New System.Windows.Forms.GroupBox
        Me.rbOverwrite = New System.Windows.Forms.RadioButton
        Me.rbAppend = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnSelectBackupFile = New System.Windows.Forms.Button
        Me.tbFileName = New System.Windows.Forms.TextBox
        Me.ReadyToBackUp = New ActiproSoftware.Wizard.WizardPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.sqlDisplay = New System.Windows.Forms.TextBox
        Me.PerformBackupPage = New ActiproSoftware.Wizard.WizardPage
        Me.messageDisplay = New System.Windows.Forms.TextBox
        Me.Wizard.SuspendLayout()
        Me.WizardWelcomePage1.SuspendLayout()
        Me.WizardPage1.SuspendLayout()
        Me.groupExistingFile.SuspendLayout()
        Me.ReadyToBackUp.SuspendLayout()
        Me.PerformBackupPage.SuspendLayout()
        '
        'Wizard
        '
        Me.Wizard.Name = "Wizard"
        Me.Wizard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.WizardWelcomePage1, Me.WizardPage1, Me.ReadyToBackUp, Me.PerformBackupPage})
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
        Me.Label2.Text = "This Wizard will help you back up the adTempus database"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(176, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 55)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "adTempus Database Backup Wizard"
        '
        'WizardPage1
        '
        Me.WizardPage1.Controls.Add(Me.groupExistingFile)
        Me.WizardPage1.Controls.Add(Me.Label4)
        Me.WizardPage1.Controls.Add(Me.btnSelectBackupFile)
        Me.WizardPage1.Controls.Add(Me.tbFileName)
        Me.WizardPage1.HelpButtonVisible = False
        Me.WizardPage1.Location = New System.Drawing.Point(17, 76)
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.PageCaption = "Select Backup File"
        Me.WizardPage1.PageDescription = "Select the file for the database backup"
        Me.WizardPage1.Size = New System.Drawing.Size(483, 257)
        Me.WizardPage1.TabIndex = 14
        '
        'groupExistingFile
        '
        Me.groupExistingFile.Controls.Add(Me.rbOverwrite)
        Me.groupExistingFile.Controls.Add(Me.rbAppend)
        Me.groupExistingFile.Location = New System.Drawing.Point(0, 64)
        Me.groupExistingFile.Name = "groupExistingFile"
        Me.groupExistingFile.Size = New System.Drawing.Size(456, 72)
        Me.groupExistingFile.TabIndex = 3
        Me.groupExistingFile.TabStop = False
        Me.groupExistingFile.Text = "Existing Backup File"
        '
        'rbOverwrite
        '
        Me.rbOverwrite.Location = New System.Drawing.Point(8, 38)
        Me.rbOverwrite.Name = "rbOverwrite"
        Me.rbOverwrite.Size = New System.Drawing.Size(400, 24)
        Me.rbOverwrite.TabIndex = 1
        Me.rbOverwrite.Text = "Overwrite the file (all existing backups in the file will be destroyed)"
        '
        'rbAppend
        '
        Me.rbAppend.Checked = True
        Me.rbAppend.Location = New System.Drawing.Point(8, 16)
        Me.rbAppend.Name = "rbAppend"
        Me.rbAppend.Size = New System.Drawing.Size(248, 24)
        Me.rbAppend.TabIndex = 0
        Me.rbAppend.TabStop = True
        Me.rbAppend.Text = "Append a new backup set to the file"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(192, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Specify the backup file to use"
        '
        'btnSelectBackupFile
        '
        Me.btnSelectBackupFile.Location = New System.Drawing.Point(392, 31)
        Me.btnSelectBackupFile.Name = "btnSelectBackupFile"
        Me.btnSelectBackupFile.Size = New System.Drawing.Size(24, 23)
        Me.btnSelectBackupFile.TabIndex = 1
        Me.btnSelectBackupFile.Text = "..."
        '
        'tbFileName
        '
        Me.tbFileName.Location = New System.Drawing.Point(0, 32)
        Me.tbFileName.Name = "tbFileName"
        Me.tbFileName.Size = New System.Drawing.Size(384, 20)
        Me.tbFileName.TabIndex = 0
        Me.tbFileName.Text = ""
        '
        'ReadyToBackUp
        '
        Me.ReadyToBackUp.Controls.Add(Me.Label6)
        Me.ReadyToBackUp.Controls.Add(Me.Label5)
        Me.ReadyToBackUp.Controls.Add(Me.sqlDisplay)
        Me.ReadyToBackUp.HelpButtonVisible = False
        Me.ReadyToBackUp.Location = New System.Drawing.Point(17, 76)
        Me.ReadyToBackUp.Name = "ReadyToBackUp"
        Me.ReadyToBackUp.PageCaption = "Ready to Back Up"
        Me.ReadyToBackUp.PageDescription = "The Backup Wizard is ready to back up your database."
        Me.ReadyToBackUp.Size = New System.Drawing.Size(483, 257)
        Me.ReadyToBackUp.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(208, 23)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Click Next to perform the backup"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(480, 40)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Your adTempus database will be backed up using the following command. You may edit" & _
        " the SQL statement to specify additional options if necessary."
        '
        'sqlDisplay
        '
        Me.sqlDisplay.AcceptsReturn = True
        Me.sqlDisplay.AcceptsTab = True
        Me.sqlDisplay.Location = New System.Drawing.Point(0, 48)
        Me.sqlDisplay.Multiline = True
        Me.sqlDisplay.Name = "sqlDisplay"
        Me.sqlDisplay.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.sqlDisplay.Size = New System.Drawing.Size(480, 136)
        Me.sqlDisplay.TabIndex = 0
        Me.sqlDisplay.Text = ""
        Me.sqlDisplay.WordWrap = False
        '
        'PerformBackupPage
        '
        Me.PerformBackupPage.Controls.Add(Me.messageDisplay)
        Me.PerformBackupPage.HelpButtonVisible = False
        Me.PerformBackupPage.Location = New System.Drawing.Point(17, 76)
        Me.PerformBackupPage.Name = "PerformBackupPage"
        Me.PerformBackupPage.PageCaption = "Backup Progress"
        Me.PerformBackupPage.PageDescription = "Your database is being backed up"
        Me.PerformBackupPage.Size = New System.Drawing.Size(483, 257)
        Me.PerformBackupPage.TabIndex = 16
        '
        'messageDisplay
        '
        Me.messageDisplay.AcceptsReturn = True
        Me.messageDisplay.AcceptsTab = True
        Me.messageDisplay.Location = New System.Drawing.Point(8, 8)
        Me.messageDisplay.Multiline = True
        Me.messageDisplay.Name = "messageDisplay"
        Me.messageDisplay.ReadOnly = True
        Me.messageDisplay.Size = New System.Drawing.Size(464, 208)
        Me.messageDisplay.TabIndex = 0
        Me.messageDisplay.Text = ""
        '
        'BackupWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(517, 388)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "BackupWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TitleBarText = "Database Backup Wizard"
        Me.Wizard.ResumeLayout(False)
        Me.WizardWelcomePage1.ResumeLayout(False)
        Me.WizardPage1.ResumeLayout(False)
        Me.groupExistingFile.ResumeLayout(False)
        Me.ReadyToBackUp.ResumeLayout(False)
        Me.PerformBackupPage.ResumeLayout(False)

    End Sub

End Class
