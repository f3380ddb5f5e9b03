' Walks the user through backing up the database named in a ConnectionInfo over a connection
' supplied by the caller. The user picks a target file, and the ReadyToBackUp page builds a BACKUP
' DATABASE statement into an editable text box. Reaching PerformBackupPage runs that text exactly
' as shown. Navigation is locked during the run; only Finish comes back on success, while Back and
' Cancel come back on failure.
Option Strict On
Public Class BackupWizard
    Inherits adWizardForm

    Private connectionInfo As ConnectionInfo
    Private connection As System.Data.OleDb.OleDbConnection
#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' The connection is stored as given and never opened here, so the caller must open it before
    ''' the backup page is reached.
    ''' </summary>
    Public Sub New(ByVal ci As ConnectionInfo, _
        ByVal c As System.Data.OleDb.OleDbConnection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        connectionInfo = ci
        connection = c
    End Sub

    Private Sub btnSelectBackupFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBackupFile.Click
        Dim d As New SaveFileDialog
        d.AddExtension = True
        d.DefaultExt = ".dat_bak"
        d.Filter = "Backup Files (*.dat_bak)|*.dat_bak|All Files (*.*)|*.*"
        d.Title = "Select Backup File"
        d.OverwritePrompt = True
        d.CheckPathExists = True
        ' Cancelling keeps any file name chosen earlier.
        If d.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        tbFileName.Text = d.FileName
    End Sub

    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectionChanged(e)
        If Me.Wizard.SelectedPage Is Me.ReadyToBackUp Then

            PrepareSQL()

        ElseIf Me.Wizard.SelectedPage Is Me.PerformBackupPage Then
            DoBackup()
        End If
    End Sub


    Private Sub PrepareSQL()
        Dim sql As New System.Text.StringBuilder

        ' Closing brackets in the name and quotes in the path are doubled so each stays inside its
        ' delimiter, for example db]x becomes [db]]x].
        sql.Append("BACKUP DATABASE [" & connectionInfo.DatabaseName.Replace("]", "]]") & "] TO DISK = '" & tbFileName.Text.Replace("'", "''") & "'  WITH RETAINDAYS=3")
        If rbOverwrite.Checked = True Then
            ' INIT overwrites the backup sets already in the file, and SKIP ignores the expiry
            ' that RETAINDAYS would otherwise enforce.
            sql.Append(", SKIP, INIT")
        End If
        sqlDisplay.Text = sql.ToString
    End Sub

    Private Sub DoBackup()
        Wizard.BackButtonEnabled = False
        Wizard.FinishButtonEnabled = False
        Wizard.CancelButtonEnabled = False
        Try
            Me.Cursor = Cursors.WaitCursor
            ' This runs the text as the user edited it, with no time limit, since a backup can
            ' take longer than the default 30 seconds. The connection is not opened or closed here.
            Dim cmd As New System.Data.OleDb.OleDbCommand(sqlDisplay.Text, connection)
            cmd.CommandTimeout = 0
            cmd.ExecuteNonQuery()
            ShowTextboxMessage(messageDisplay, "Backup completed" & vbCrLf & "Click Finish to close the Wizard", True)
            Wizard.FinishButtonEnabled = True
        Catch exc As Exception
            ' Back lets the user change the file or statement and try again.
            Wizard.CancelButtonEnabled = True
            Wizard.BackButtonEnabled = True
            ShowTextboxMessage(messageDisplay, "Backup failed:" & vbCrLf & exc.Message, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Protected Overrides Sub OnCancelButtonClick(ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Protected Overrides Sub OnFinishButtonClick(ByVal e As EventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


#End Region
End Class
