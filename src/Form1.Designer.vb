Partial Class Form1
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents queryEntry As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdQueryExecute As System.Windows.Forms.MenuItem
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdSetConnection As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdExit As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabResults As System.Windows.Forms.TabPage
    Friend WithEvents TabMessages As System.Windows.Forms.TabPage
    Friend WithEvents resultBox As System.Windows.Forms.TextBox
    Friend WithEvents panelBottom As System.Windows.Forms.Panel
    Friend WithEvents cmdSaveResults As System.Windows.Forms.MenuItem
    Friend WithEvents cmdSaveQuery As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBackupDatabase As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRestoreDatabase As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetDatabase As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportData As System.Windows.Forms.MenuItem
    Friend WithEvents resultGrid As System.Windows.Forms.DataGridView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.panelTop = New System.Windows.Forms.Panel
        Me.queryEntry = New System.Windows.Forms.TextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.cmdSetConnection = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.cmdFileOpen = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.cmdSaveResults = New System.Windows.Forms.MenuItem
        Me.cmdSaveQuery = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.cmdExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.cmdQueryExecute = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuBackupDatabase = New System.Windows.Forms.MenuItem
        Me.mnuRestoreDatabase = New System.Windows.Forms.MenuItem
        Me.mnuExportData = New System.Windows.Forms.MenuItem
        Me.mnuImportData = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuResetDatabase = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabResults = New System.Windows.Forms.TabPage
        Me.resultGrid = New System.Windows.Forms.DataGridView
        Me.TabMessages = New System.Windows.Forms.TabPage
        Me.resultBox = New System.Windows.Forms.TextBox
        Me.panelBottom = New System.Windows.Forms.Panel
        Me.panelTop.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabResults.SuspendLayout()
        CType(Me.resultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMessages.SuspendLayout()
        Me.panelBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.queryEntry)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTop.Location = New System.Drawing.Point(0, 0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(728, 150)
        Me.panelTop.TabIndex = 1
        '
        'queryEntry
        '
        Me.queryEntry.AcceptsReturn = True
        Me.queryEntry.AcceptsTab = True
        Me.queryEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.queryEntry.ForeColor = System.Drawing.Color.Black
        Me.queryEntry.HideSelection = False
        Me.queryEntry.Location = New System.Drawing.Point(0, 0)
        Me.queryEntry.Multiline = True
        Me.queryEntry.Name = "queryEntry"
        Me.queryEntry.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.queryEntry.Size = New System.Drawing.Size(728, 150)
        Me.queryEntry.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 150)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(728, 8)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1, Me.MenuItem6})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmdSetConnection, Me.MenuItem3, Me.cmdFileOpen, Me.MenuItem5, Me.cmdSaveResults, Me.cmdSaveQuery, Me.MenuItem4, Me.cmdExit})
        Me.MenuItem2.Text = "&File"
        '
        'cmdSetConnection
        '
        Me.cmdSetConnection.Index = 0
        Me.cmdSetConnection.Text = "Set &Connection..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'cmdFileOpen
        '
        Me.cmdFileOpen.Index = 2
        Me.cmdFileOpen.Text = "&Open..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'cmdSaveResults
        '
        Me.cmdSaveResults.Index = 4
        Me.cmdSaveResults.Text = "Save &Results As..."
        '
        'cmdSaveQuery
        '
        Me.cmdSaveQuery.Index = 5
        Me.cmdSaveQuery.Text = "Save &Query As..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 6
        Me.MenuItem4.Text = "-"
        '
        'cmdExit
        '
        Me.cmdExit.Index = 7
        Me.cmdExit.Text = "E&xit"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmdQueryExecute})
        Me.MenuItem1.Text = "&Query"
        '
        'cmdQueryExecute
        '
        Me.cmdQueryExecute.Index = 0
        Me.cmdQueryExecute.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.cmdQueryExecute.Text = "E&xecute"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBackupDatabase, Me.mnuRestoreDatabase, Me.mnuExportData, Me.mnuImportData, Me.MenuItem8, Me.mnuResetDatabase})
        Me.MenuItem6.Text = "&Tools"
        '
        'mnuBackupDatabase
        '
        Me.mnuBackupDatabase.Enabled = False
        Me.mnuBackupDatabase.Index = 0
        Me.mnuBackupDatabase.Text = "&Backup Database..."
        '
        'mnuRestoreDatabase
        '
        Me.mnuRestoreDatabase.Enabled = False
        Me.mnuRestoreDatabase.Index = 1
        Me.mnuRestoreDatabase.Text = "&Restore Database..."
        '
        'mnuExportData
        '
        Me.mnuExportData.Index = 2
        Me.mnuExportData.Text = "&Export Data..."
        '
        'mnuImportData
        '
        Me.mnuImportData.Index = 3
        Me.mnuImportData.Text = "&Import Data..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 4
        Me.MenuItem8.Text = "-"
        '
        'mnuResetDatabase
        '
        Me.mnuResetDatabase.Index = 5
        Me.mnuResetDatabase.Text = "Reinitiali&ze Database..."
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 475)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(728, 22)
        Me.StatusBar1.TabIndex = 4
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.TabResults)
        Me.TabControl1.Controls.Add(Me.TabMessages)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ItemSize = New System.Drawing.Size(47, 18)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(728, 317)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'TabResults
        '
        Me.TabResults.Controls.Add(Me.resultGrid)
        Me.TabResults.Location = New System.Drawing.Point(4, 4)
        Me.TabResults.Name = "TabResults"
        Me.TabResults.Size = New System.Drawing.Size(720, 291)
        Me.TabResults.TabIndex = 0
        Me.TabResults.Text = "Results"
        '
        'resultGrid
        '
        Me.resultGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.resultGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultGrid.Location = New System.Drawing.Point(0, 0)
        Me.resultGrid.Name = "resultGrid"
        Me.resultGrid.ReadOnly = True
        Me.resultGrid.RowHeadersVisible = False
        Me.resultGrid.Size = New System.Drawing.Size(720, 291)
        Me.resultGrid.TabIndex = 0
        '
        'TabMessages
        '
        Me.TabMessages.Controls.Add(Me.resultBox)
        Me.TabMessages.Location = New System.Drawing.Point(4, 4)
        Me.TabMessages.Name = "TabMessages"
        Me.TabMessages.Size = New System.Drawing.Size(720, 291)
        Me.TabMessages.TabIndex = 1
        Me.TabMessages.Text = "Messages"
        '
        'resultBox
        '
        Me.resultBox.AcceptsReturn = True
        Me.resultBox.AcceptsTab = True
        Me.resultBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultBox.Location = New System.Drawing.Point(0, 0)
        Me.resultBox.Multiline = True
        Me.resultBox.Name = "resultBox"
        Me.resultBox.ReadOnly = True
        Me.resultBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.resultBox.Size = New System.Drawing.Size(720, 291)
        Me.resultBox.TabIndex = 0
        Me.resultBox.TabStop = False
        '
        'panelBottom
        '
        Me.panelBottom.Controls.Add(Me.TabControl1)
        Me.panelBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelBottom.Location = New System.Drawing.Point(0, 158)
        Me.panelBottom.Name = "panelBottom"
        Me.panelBottom.Size = New System.Drawing.Size(728, 317)
        Me.panelBottom.TabIndex = 3
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 497)
        Me.Controls.Add(Me.panelBottom)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.panelTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "adTempus Database Utility"
        Me.panelTop.ResumeLayout(False)
        Me.panelTop.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabResults.ResumeLayout(False)
        CType(Me.resultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMessages.ResumeLayout(False)
        Me.TabMessages.PerformLayout()
        Me.panelBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
