''' <summary>
''' Drives the main window the way a user would: each test stores a connection string with
''' StartMain, clicks buttons with PerformClick, and reads back the status bar, the message box
''' text, the result grid or the SQLite files themselves. NewDatabase points the data folder at a
''' fresh directory, so a database name inside a connection string resolves to a file there. Any
''' modal window a click opens is answered by a Dialogs object created before the click. Its Check
''' must run inside the Using block after the clicks, so that a failed or unused step fails the
''' test. The data folder variable and the registry key are shared by the whole process, which is
''' why tests run one at a time.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithoutStoredConnection()
        Dim f As Form1 = StartMain(Nothing)
        ' With nothing stored, the query button stays disabled because there is no connection to
        ' run against.
        Assert.Contains("Cannot determine database connection string", f.resultBox.Text)
        Assert.False(f.cmdQueryExecute.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub StartsWithStoredConnection()
        NewDatabase("sched", "create table jobs (id integer)")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        Assert.Equal("Connected to " & SqlServer("sched"), Status(f))
        Assert.True(f.cmdQueryExecute.Enabled)
        Assert.True(f.mnuBackupDatabase.Enabled)
        f.Close()

        ' An Access file opens too, but cannot be backed up or restored.
        f = StartMain("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataFile("sched"))
        Assert.True(f.cmdQueryExecute.Enabled)
        Assert.False(f.mnuBackupDatabase.Enabled)
        f.Close()

        ' No "nosuch.mdf" file exists in the data folder, so connecting fails, and the message
        ' names the database.
        f = StartMain(SqlServer("nosuch"))
        Assert.StartsWith("Cannot connect to database: ", f.resultBox.Text)
        Assert.Contains("nosuch", f.resultBox.Text)
        Assert.Equal("Connection failed", Status(f))
        Assert.False(f.cmdQueryExecute.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub SetConnectionConnectsToTheDatabaseEntered()
        NewDatabase("other", "create table t (a integer)")
        Dim f As Form1 = StartMain(Nothing)
        ' A delegate step receives the connection dialog itself rather than having a button
        ' clicked for it; it fills the SQL Server fields and confirms.
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim b As dlgBuildConnectionString = CType(dlg, dlgBuildConnectionString)
                                   b.dbSqlServer.Checked = True
                                   b.sqlServer.Text = "srv"
                                   b.sqlInstance.Text = "inst"
                                   b.sqlDatabase.Text = "other"
                                   b.sqlUserID.Text = "sa"
                                   b.sqlPassword.Text = "pw"
                                   b.btnOK.PerformClick()
                               End Sub)
            f.cmdSetConnection.PerformClick()
            d.Check()
        End Using
        ' Server and instance join as "srv\inst", and user and password follow with a space after
        ' the last semicolon; it connects because "other" exists in the data folder.
        Assert.Equal("Connected to Provider=SQLOLEDB;server=srv\inst;database=other;User ID=sa; Password=pw", Status(f))
        Assert.True(f.cmdQueryExecute.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub SetConnectionOpensOnTheConnectionInUse()
        NewDatabase("sched", "create table jobs (id integer)")
        ' Pressing OK without touching a field must reconnect with the identical text, including
        ' the quoted path, so the dialog has to fill its fields from the string in use.
        For Each stored As String In {SqlServer("sched"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & DataFile("sched") & """"}
            Dim f As Form1 = StartMain(stored)
            Using d As New Dialogs(Sub(dlg As Form) CType(dlg, dlgBuildConnectionString).btnOK.PerformClick())
                f.cmdSetConnection.PerformClick()
                d.Check()
            End Using
            Assert.Equal("Connected to " & stored, Status(f))
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub ExecuteRunsEachBatchAndStopsAtAFailure()
        NewDatabase("sched")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        ' Traced: the comment line yields nothing, ":timeout 30" yields the first line, create
        ' yields "completed", the two inserts in one batch yield "2 rows affected", the empty
        ' batch between the two go lines adds no line, and the select reports only in the status
        ' bar.
        f.queryEntry.Text = String.Join(vbCrLf, "-- a comment", ":timeout 30",
            "create table jobs (id integer, name text, created datetime)", "go", "go",
            "insert into jobs values (1, 'nightly', '2001-02-03 04:05:06.007');",
            "insert into jobs values (2, 'weekly', '2002-03-04 05:06:07.089')", "GO",
            "select * from jobs order by id")
        f.cmdQueryExecute.PerformClick()
        Assert.Equal("2 row(s) selected", Status(f))
        Assert.Same(f.TabResults, f.TabControl1.SelectedTab)
        Assert.Equal("weekly", f.resultGrid.Rows(1).Cells(1).FormattedValue)
        Assert.Equal("2002-03-04 05:06:07.089", f.resultGrid.Rows(1).Cells(2).FormattedValue)
        Assert.Equal(String.Join(vbCrLf, "Command timeout changed to 30 seconds", "Command completed successfully", "2 rows affected", ""), f.resultBox.Text)

        ' A statement that changes no rows reports none, not the count of the one before it.
        f.queryEntry.Text = "update jobs set name = name" & vbCrLf & "go" & vbCrLf & "create table t2 (a int)"
        f.cmdQueryExecute.PerformClick()
        ' The update touches both rows even though no value changes, so it reports 2.
        Assert.Equal("2 rows affected" & vbCrLf & "Command completed successfully" & vbCrLf, f.resultBox.Text)

        f.queryEntry.Text = "select * from nosuch" & vbCrLf & "go" & vbCrLf & "delete from jobs"
        ' The first batch fails, so the delete after "go" never runs.
        f.cmdQueryExecute.PerformClick()
        Assert.Equal("Execution Failed", Status(f))
        Assert.Contains("nosuch", f.resultBox.Text)
        Assert.Same(f.TabMessages, f.TabControl1.SelectedTab)

        ' An unknown colon command stops the script before anything runs.
        f.queryEntry.Text = "delete from jobs" & vbCrLf & ":nosuch"
        ' Colon commands are checked across the whole script before the first batch, so the delete
        ' does not run either; two rows still remain.
        f.cmdQueryExecute.PerformClick()
        Assert.Contains("Invalid command: :nosuch", f.resultBox.Text)
        Assert.Equal(2, Rows("sched", "select * from jobs").Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub SavesResultsAndQueryAndOpensQuery()
        Dim folder As String = NewDatabase("sched", "create table jobs (id integer, name text)", "insert into jobs values (7, 'nightly')")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        f.queryEntry.Text = "select name from jobs"
        f.cmdQueryExecute.PerformClick()
        Dim results As String = Path.Combine(folder, "results.xml")
        Dim query As String = Path.Combine(folder, "query.sql")
        ' The path steps answer the two save dialogs in click order: results first, then query.
        Using d As New Dialogs(results, query)
            f.cmdSaveResults.PerformClick()
            f.cmdSaveQuery.PerformClick()
            d.Check()
        End Using
        Dim saved As New DataSet
        saved.ReadXml(results)
        ' Results are saved as DataSet XML whose table "Result" has the query's columns.
        Assert.Equal("nightly", saved.Tables("Result").Rows(0)("name"))
        Assert.Equal("select name from jobs", File.ReadAllText(query))

        ' Open asks first whether to save the query in the box; No goes on to the file.
        File.WriteAllText(query, "select 1")
        ' "No" answers the save prompt, and the path then answers the open dialog.
        Using d As New Dialogs("No", query)
            f.cmdFileOpen.PerformClick()
            d.Check()
        End Using
        Assert.Equal("select 1", f.queryEntry.Text)
        Assert.Equal("Query loaded", Status(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim f As Form1 = StartMain(Nothing)
        f.cmdExit.PerformClick()
        ' Exit disposes the form rather than just hiding it.
        Assert.True(f.IsDisposed)
    End Sub
End Class
