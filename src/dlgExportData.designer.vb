Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExportData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents tableList As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents exportFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.tableList = New System.Windows.Forms.CheckedListBox
        Me.btnSelectFile = New System.Windows.Forms.Button
        Me.exportFileName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(327, 221)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Close"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(239, 221)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 6
        Me.btnExport.Text = "Export"
        '
        'tableList
        '
        Me.tableList.CheckOnClick = True
        Me.tableList.Location = New System.Drawing.Point(7, 109)
        Me.tableList.Name = "tableList"
        Me.tableList.Size = New System.Drawing.Size(392, 94)
        Me.tableList.TabIndex = 8
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Location = New System.Drawing.Point(375, 77)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(24, 23)
        Me.btnSelectFile.TabIndex = 11
        Me.btnSelectFile.Text = "..."
        '
        'exportFileName
        '
        Me.exportFileName.Location = New System.Drawing.Point(82, 77)
        Me.exportFileName.Name = "exportFileName"
        Me.exportFileName.Size = New System.Drawing.Size(285, 20)
        Me.exportFileName.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Export to:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(395, 71)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "This tool will export data to an XML file Data can be imported using the Import t" & _
            "ool." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Warning:" & _
            " Exporting/importing partial data may lead to a corrupted or unusable adTempus i" & _
            "nstallation."
        '
        'dlgExportData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(410, 271)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSelectFile)
        Me.Controls.Add(Me.exportFileName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tableList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExportData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Import"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
