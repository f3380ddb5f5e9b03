' Restores a SQL Server database from a backup file over an OLE DB connection that the caller
' supplies. When a file is chosen, the backup's header and file list are read into a DataSet. The
' chosen backup then drives a RESTORE script that moves each database file into the folder that
' holds master's file. The user can edit the script, must confirm it, and then it runs from
' master, after which the connection switches back to the target database. The fileInfo,
' selectedBackup and sqlDisplay values pass data between pages, so the pages depend on being
' reached in order.
Option Compare Text
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Partial Public Class RestoreWizard
	Inherits adWizardForm

	Public Sub New(ByVal ci As ConnectionInfo, ByVal c As OleDbConnection)

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		connectionInfo = ci
		connection = c

	End Sub

	Private connectionInfo As ConnectionInfo
	Private connection As OleDbConnection

	Private fileInfo As DataSet
	''' <summary>
	''' Backup sets in a file are numbered from 1, matching both the Position column and the FILE=
	''' option.
	''' </summary>
	Private selectedBackup As Integer = 1

	''' <summary>
	''' Each page's work runs when that page becomes current, so reaching RestorePage starts the
	''' restore itself.
	''' </summary>
	Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
		MyBase.OnSelectionChanged(e)
		Try
			If Me.Wizard.SelectedPage Is Me.SelectBackupPage Then
				DataGrid1.SetDataBinding(fileInfo, "Backups")
				DataGrid1.CurrentRowIndex = 0
			ElseIf Me.Wizard.SelectedPage Is Me.ReadyToRestorePage Then
				PrepareSQL()
			ElseIf Me.Wizard.SelectedPage Is Me.RestorePage Then
				DoRestore()
			End If
		Catch err As Exception
			ShowError("Error: " & err.Message)
		End Try
	End Sub

	Private Sub PrepareSQL()

		Dim b As StringBuilder = New StringBuilder()
		Dim location As String = ""
		Dim currName As String = ""
		Try
			Dim t As DataTable = fileInfo.Tables("Backups")
			Dim i As Integer
			For i = 0 To t.Rows.Count - 1
				' Finds the name the backup was taken under, so it can be swapped for the target
				' name in file names.
				If CInt(t.Rows(i)("Position")) = selectedBackup Then
					currName = CStr(t.Rows(i)("DatabaseName"))
					Exit For
				End If
			Next
			t = fileInfo.Tables("Files")
			location = GetDataFileLocation()
			b.Append("RESTORE DATABASE " & QuoteName(connectionInfo.DatabaseName) & _
				" FROM DISK = '" & QuoteLiteral(tbFileName.Text) & "' " & _
				" WITH REPLACE, FILE=" & selectedBackup)
			b.Append(ControlChars.CrLf)
			For i = 0 To t.Rows.Count - 1
				Dim phyName As String = CStr(t.Rows(i)("PhysicalName"))
				Dim fileName As String = Path.GetFileName(phyName)
				' Example: currName "Sales", target "Sales2", phyName "D:\old\Sales_Data.mdf" and
				' location "C:\Data" give "C:\Data\Sales2_Data.mdf". If no row matched, currName
				' stays empty, String.Replace throws, and the catch below shows the error.
				Dim newName As String = Path.Combine(location, fileName.Replace(currName, connectionInfo.DatabaseName))
				' Option Compare Text makes this comparison case-insensitive, so paths that differ
				' only in case get no MOVE clause.
				If phyName <> newName Then
					b.Append(", MOVE '" & QuoteLiteral(CStr(t.Rows(i)("LogicalName"))) & "' TO '" & QuoteLiteral(newName) & "'" & ControlChars.CrLf)
				End If
			Next

			util.ShowTextboxMessage(sqlDisplay, b.ToString, True)
		Catch e As Exception
			' No script from an earlier pass is left to run.
			sqlDisplay.Text = ""
			ShowError("Error: " & e.Message)
		Finally
		End Try
	End Sub


	Private Sub btnSelectBackupFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBackupFile.Click
		Dim d As OpenFileDialog = New OpenFileDialog
		d.AddExtension = True
		d.DefaultExt = ".dat_bak"
		d.CheckFileExists = True
		d.Filter = "Backup Files (*.dat_bak)|*.dat_bak|All Files (*.*)|*.*"
		d.Title = "Select Backup File"
		If d.ShowDialog() = DialogResult.OK Then
			tbFileName.Text = d.FileName
		End If
	End Sub


	Protected Overrides Sub OnCancelButtonClick(ByVal e As System.EventArgs)
		Me.Close()
	End Sub

	Protected Overrides Sub OnFinishButtonClick(ByVal e As System.EventArgs)
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub SelectFilePage_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles SelectFilePage.NextButtonClick
		' read file info here
		Try
			util.ShowHourglass(Me, True)
			fileInfo = New DataSet

			Try
				' If either read fails, cancelling the Next click keeps the user on the file page.
				Dim d As OleDbDataAdapter = New OleDbDataAdapter("restore headeronly from disk='" & QuoteLiteral(tbFileName.Text) & "'", connection)
				d.Fill(fileInfo, "Backups")
				d = New OleDbDataAdapter("restore filelistonly from disk='" & QuoteLiteral(tbFileName.Text) & "'", connection)
				d.Fill(fileInfo, "Files")
			Catch err As Exception
				ShowError("Failed to read backup file: " & err.Message)
				e.Cancel = True
			End Try
		Catch ex As Exception
			ShowError("An error occurred: " & ex.Message)
		Finally
			util.ShowHourglass(Me, False)
		End Try
	End Sub

	Private Sub ShowError(ByVal msg As String)
		MsgBox(msg, MsgBoxStyle.Exclamation, "Error")
	End Sub

	Private Sub SelectBackupPage_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles SelectBackupPage.NextButtonClick
		' Grid rows count from 0 and backup positions from 1, so row 0 becomes FILE=1.
		selectedBackup = DataGrid1.CurrentRowIndex + 1
	End Sub

	Private Sub DoRestore()
		' The buttons stay locked while the restore runs. On failure, Back and Cancel come back so
		' the script can be edited, and Finish is enabled only on success.
		Me.Wizard.BackButtonEnabled = False
		Me.Wizard.FinishButtonEnabled = False
		Me.Wizard.CancelButtonEnabled = False
		Try
			util.ShowTextboxMessage(messageDisplay, "Restoring database...", True)
			messageDisplay.Refresh()
			Me.Cursor = Cursors.WaitCursor
			' SQL Server cannot replace a database that this connection is using, so the
			' connection switches to master first.
			Dim c As OleDbCommand = New OleDbCommand("use master", connection)
			c.ExecuteNonQuery()
			' This runs the text as the user left it, so edits made on the previous page
			' apply. Like a backup, a restore has no time limit.
			c = New OleDbCommand(sqlDisplay.Text, connection)
			c.CommandTimeout = 0
			c.ExecuteNonQuery()

			util.ShowTextboxMessage(messageDisplay, "Restore completed" & ControlChars.CrLf & "Click Finish to close the Wizard", False)
			Me.Wizard.FinishButtonEnabled = True
		Catch e As Exception
			Me.Wizard.CancelButtonEnabled = True
			Me.Wizard.BackButtonEnabled = True
			util.ShowTextboxMessage(messageDisplay, "Restore failed:" & ControlChars.CrLf & e.Message, True)
		Finally
			Me.Cursor = Cursors.Default
			Try
				' Errors here are ignored, so a failed switch-back does not hide the restore's own
				' result.
				Dim c As New OleDbCommand("use " & QuoteName(connectionInfo.DatabaseName), connection)
				c.ExecuteNonQuery()
			Catch e2 As Exception
				' ignore
			End Try

		End Try
	End Sub

	Private Function GetDataFileLocation() As String
		Dim c As OleDbCommand
		' The folder that holds master's primary file is used as the folder for all restored
		' files. Trim removes padding from the returned path.
		c = New OleDbCommand("select [filename] from master.dbo.sysfiles where name='master'", connection)
		Dim loc As String = CStr(c.ExecuteScalar)
		Return Path.GetDirectoryName(loc.Trim)
	End Function

	Private Function QuoteLiteral(ByVal s As String) As String
		' Doubling each single quote keeps the value inside one T-SQL string literal.
		Return Replace(s, "'", "''")
	End Function

	Private Function QuoteName(ByVal s As String) As String
		' Doubling each closing bracket keeps the name inside one bracketed identifier.
		Return "[" & Replace(s, "]", "]]") & "]"
	End Function

	Private Sub ReadyToRestorePage_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles ReadyToRestorePage.NextButtonClick
		If MsgBox("The existing database will be replaced (all data in the database will be lost). Continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm Restore") <> _
			MsgBoxResult.Yes Then
			' Cancelling leaves the user on the ready page with the script unchanged.
			e.Cancel = True
		End If
	End Sub
End Class
