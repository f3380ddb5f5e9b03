''' <summary>
''' Drives the backup and restore wizards from the Tools menu, using delegate steps in Dialogs that
''' press the wizard's Next button and read its pages. Backup and Restore walk the same page order
''' each time: welcome, file, then statement or set choice, then the run. The backup test writes two
''' backups to one file, then restores each in turn and checks the rows straight from the SQLite
''' file. Other tests cover name quoting in the generated statement, an unreadable file, and a
''' missing folder. Checks that run inside a delegate step fail through Dialogs.Failure, which Check
''' rethrows.
''' </summary>
Public Class WizardTests

    ''' <summary>
    ''' Tools > Backup Database through to the progress page; the step then reads the wizard.
    ''' </summary>
    Private Shared Sub Backup(ByVal f As Form1, ByVal file As String, ByVal check As Action(Of BackupWizard))
        ' The first Next leaves the welcome page, the second leaves the file page and shows the
        ' statement, and the third runs the backup, so check sees the result page.
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim w As BackupWizard = CType(dlg, BackupWizard)
                                   w.Wizard.nextButton.PerformClick()
                                   w.tbFileName.Text = file
                                   w.Wizard.nextButton.PerformClick()
                                   w.Wizard.nextButton.PerformClick()
                                   check(w)
                                   ' The wizard is closed directly because the helper never
                                   ' presses Finish.
                                   w.Close()
                               End Sub)
            f.mnuBackupDatabase.PerformClick()
            d.Check()
        End Using
    End Sub

    ''' <summary>
    ''' Tools > Restore Database of the set in the given grid row, confirmed and finished.
    ''' </summary>
    Private Shared Function Restore(ByVal f As Form1, ByVal file As String, ByVal row As Integer) As DataTable
        Dim sets As DataTable = Nothing
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim w As RestoreWizard = CType(dlg, RestoreWizard)
                                   w.Wizard.nextButton.PerformClick()
                                   w.tbFileName.Text = file
                                   w.Wizard.nextButton.PerformClick()
                                   ' Read after the file page: table "Backups" has one row per
                                   ' backup set found in the file.
                                   sets = CType(w.DataGrid1.DataSource, DataSet).Tables("Backups")
                                   ' The grid row index is zero-based, so row 0 is the set at
                                   ' Position 1.
                                   w.DataGrid1.CurrentRowIndex = row
                                   w.Wizard.nextButton.PerformClick()
                                   ' A confirmation box opens during these steps and is answered
                                   ' by the queued "Yes". Dialogs has already started its next
                                   ' timer before running this delegate, so it can answer the box.
                                   w.Wizard.nextButton.PerformClick()
                                   Assert.Contains("Restore completed", w.messageDisplay.Text)
                                   w.Wizard.finishButton.PerformClick()
                               End Sub, "Yes")
            f.mnuRestoreDatabase.PerformClick()
            d.Check()
        End Using
        Return sets
    End Function

    <Fact>
    Public Sub BackupWizardPagesToTheStatement()
        ' The "]" in the name must be doubled inside the brackets, and the apostrophe in the file
        ' name must be doubled inside the quotes.
        Dim folder As String = NewDatabase("a]b")
        Dim f As Form1 = StartMain(SqlServer("a]b"))
        Dim file As String = Path.Combine(folder, "it's.dat_bak")
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim w As BackupWizard = CType(dlg, BackupWizard)
                                   Assert.False(w.Wizard.BackButtonEnabled)
                                   w.Wizard.nextButton.PerformClick()
                                   w.tbFileName.Text = file
                                   w.rbOverwrite.Checked = True
                                   w.Wizard.nextButton.PerformClick()
                                   ' Overwrite gives INIT. Traced: "it's.dat_bak" becomes
                                   ' 'it''s.dat_bak', followed by two spaces before WITH.
                                   Assert.Equal("BACKUP DATABASE [a]]b] TO DISK = '" & file.Replace("'", "''") & "'  WITH RETAINDAYS=3, SKIP, INIT", w.sqlDisplay.Text)
                                   w.Wizard.backButton.PerformClick()
                                   Assert.Same(w.WizardPage1, w.Wizard.SelectedPage)
                                   ' Cancelling from the statement page runs no backup, so no file
                                   ' appears.
                                   w.Wizard.cancelButton.PerformClick()
                               End Sub)
            f.mnuBackupDatabase.PerformClick()
            d.Check()
        End Using
        Assert.False(IO.File.Exists(file))
        f.Close()
    End Sub

    <Fact>
    Public Sub RestoreBringsBackTheChosenBackup()
        Dim folder As String = NewDatabase("sched", "create table jobs (id integer, name text)", "insert into jobs values (1, 'first')")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        Dim file As String = Path.Combine(folder, "sched.dat_bak")
        Backup(f, file, Sub(w) Assert.StartsWith("Backup completed", w.messageDisplay.Text))
        Sql("sched", "update jobs set name = 'second'")
        ' The second backup goes to the same file, taken after the update, so the file holds two
        ' sets.
        Backup(f, file, Sub(w) Assert.True(w.Wizard.FinishButtonEnabled))
        ' Deleting every row means any rows seen later can only come from a restore.
        Sql("sched", "delete from jobs")

        Dim sets As DataTable = Restore(f, file, 0)
        Assert.Equal({"1,sched", "2,sched"}, sets.Rows.Cast(Of DataRow).Select(Function(r) r("Position") & "," & r("DatabaseName")))
        ' Row 0, the first set, brings back the name from before the update.
        Assert.Equal({"1,first"}, Rows("sched", "select * from jobs"))
        Restore(f, file, 1)
        Assert.Equal({"1,second"}, Rows("sched", "select * from jobs"))

        ' The program goes on with the restored database.
        f.queryEntry.Text = "select * from jobs"
        f.cmdQueryExecute.PerformClick()
        ' The window keeps working on the restored database.
        Assert.Equal("1 row(s) selected", Status(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub RestoreStaysOnTheFilePageWhenTheFileCannotBeRead()
        Dim folder As String = NewDatabase("sched", "create table jobs (id integer)")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        Dim file As String = Path.Combine(folder, "bad.dat_bak")
        IO.File.WriteAllText(file, "not a backup")
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim w As RestoreWizard = CType(dlg, RestoreWizard)
                                   w.Wizard.nextButton.PerformClick()
                                   w.tbFileName.Text = file
                                   w.Wizard.nextButton.PerformClick()
                                   ' The unreadable file leaves the wizard on the file page. The
                                   ' error box is answered "OK", and Captions lists the windows in
                                   ' the order they opened.
                                   Assert.Same(w.SelectFilePage, w.Wizard.SelectedPage)
                                   w.Close()
                               End Sub, "OK")
            f.mnuRestoreDatabase.PerformClick()
            d.Check()
            Assert.Equal({"Database Restore Wizard", "Error"}, d.Captions)
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub BackupToAMissingFolderFailsAndLetsTheUserGoBack()
        Dim folder As String = NewDatabase("sched", "create table jobs (id integer)")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        ' The nested missing folder makes the backup fail on the result page, which still allows
        ' Back and Cancel but not Finish.
        Backup(f, Path.Combine(folder, "nosuch", "x.dat_bak"), Sub(w)
                                                                  Assert.StartsWith("Backup failed:", w.messageDisplay.Text)
                                                                  Assert.True(w.Wizard.BackButtonEnabled)
                                                                  Assert.True(w.Wizard.CancelButtonEnabled)
                                                                  Assert.False(w.Wizard.FinishButtonEnabled)
                                                              End Sub)
        f.Close()
    End Sub
End Class
