''' <summary>
''' Works the main form's Tools menu to check that data moves correctly between a database named
''' sched and an XML file, in three ways: exporting chosen tables, importing them back, and
''' resetting the database from a data file. Each test builds the database, starts Form1 against it
''' and clicks a menu item. The modal dialog is then worked by a Dialogs object, which gets a step
''' that drives the dialog's controls and then the answers for the file pickers and message boxes
''' that open, in order. The tests read the last of Captions to tell Success from Error. Rows gives
''' each row as its comma-joined values, such as "1,nightly".
''' </summary>
Public Class DataToolTests

    ''' <summary>
    ''' Shared by every test, so jobs always reads back as "id,name" pairs.
    ''' </summary>
    Private Const Tables As String = "create table jobs (id integer, name text)"

    ''' <summary>
    ''' Tools > Export Data: the step gets the dialog with its tables listed, then the file is chosen
    ''' and Export clicked.
    ''' </summary>
    Private Shared Function Export(ByVal f As Form1, ByVal file As String, ByVal ParamArray uncheck() As Integer) As Dialogs
        ' Every table starts checked, and the step then unchecks the given list positions. In the
        ' first test, position 1 is settings, so only jobs is written.
        Dim d As New Dialogs(Sub(dlg As Form)
                                 Dim x As dlgExportData = CType(dlg, dlgExportData)
                                 Assert.Equal(x.tableList.Items.Count, x.tableList.CheckedItems.Count)
                                 For Each i As Integer In uncheck
                                     x.tableList.SetItemChecked(i, False)
                                 Next
                                 x.btnSelectFile.PerformClick()
                                 x.btnExport.PerformClick()
                             End Sub, file, "OK")
        f.mnuExportData.PerformClick()
        d.Check()
        Return d
    End Function

    <Fact>
    Public Sub ExportWritesCheckedTablesAndImportPutsThemBack()
        Dim folder As String = NewDatabase("sched", Tables, "create table settings (v text)",
            "insert into jobs values (1, 'nightly')", "insert into jobs values (2, 'weekly')", "insert into settings values ('s')")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        Dim file As String = Path.Combine(folder, "export.xml")
        Assert.Equal("Success", Export(f, file, 1).Captions.Last())
        Dim written As New DataSet
        written.ReadXml(file)
        ' The file holds jobs alone, because settings was unchecked.
        Assert.Equal({"jobs"}, written.Tables.Cast(Of DataTable).Select(Function(t) t.TableName))
        Assert.Equal(2, written.Tables("jobs").Rows.Count)

        ' Every kind of change is made here: jobs loses row 1, has its names changed and gains row
        ' 3. The checks after the import show that jobs is replaced wholly by the file's rows, and
        ' that settings stays empty because the file has no such table.
        Sql("sched", "delete from jobs where id = 1", "update jobs set name = 'changed'", "insert into jobs values (3, 'new')", "delete from settings")
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim x As dlgImportData = CType(dlg, dlgImportData)
                                   x.btnSelectFile.PerformClick()
                                   ' Only tables that are in the file are listed, and they come
                                   ' already checked.
                                   Assert.Equal({"jobs"}, x.tableList.CheckedItems.Cast(Of String))
                                   Assert.True(x.btnImport.Enabled)
                                   x.btnImport.PerformClick()
                               End Sub, file, "OK")
            f.mnuImportData.PerformClick()
            d.Check()
            Assert.Equal("Success", d.Captions.Last())
        End Using
        Assert.Equal({"1,nightly", "2,weekly"}, Rows("sched", "select * from jobs order by id"))
        Assert.Empty(Rows("sched", "select * from settings"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ImportKeepsTheDataWhenTheFileOrATableFails()
        Dim folder As String = NewDatabase("sched", Tables, "insert into jobs values (1, 'nightly')")
        Dim data As New DataSet
        ' The file holds row 2 of jobs and a table, nosuch, that the database lacks.
        data.Tables.Add("jobs").Columns.Add("id", GetType(Long))
        data.Tables("jobs").Rows.Add(2)
        data.Tables.Add("nosuch").Columns.Add("a")
        Dim file As String = Path.Combine(folder, "import.xml")
        data.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim bad As String = Path.Combine(folder, "bad.xml")
        IO.File.WriteAllText(bad, "not xml")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        ' A file that cannot be read leaves nothing to import; with a good file again, the table
        ' missing in the database stops the import before any table is emptied.
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim x As dlgImportData = CType(dlg, dlgImportData)
                                   x.btnSelectFile.PerformClick()
                                   x.btnSelectFile.PerformClick()
                                   ' A file that fails to load clears the list and disables
                                   ' Import.
                                   Assert.False(x.btnImport.Enabled)
                                   Assert.Empty(x.tableList.Items)
                                   x.btnSelectFile.PerformClick()
                                   x.btnImport.PerformClick()
                                   x.Close()
                               End Sub, file, bad, "OK", file, "OK")
            ' Answers in order: the good file, then the bad file with OK for its error, then the
            ' good file again with OK for the import's error.
            f.mnuImportData.PerformClick()
            d.Check()
            Assert.Equal("Error", d.Captions.Last())
        End Using
        ' Row 2 was not added and jobs was not emptied.
        Assert.Equal({"1,nightly"}, Rows("sched", "select * from jobs"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ExportingTwiceToOneFileWritesEachRowOnce()
        Dim folder As String = NewDatabase("sched", Tables, "insert into jobs values (1, 'nightly')")
        Dim f As Form1 = StartMain(SqlServer("sched"))
        Dim file As String = Path.Combine(folder, "export.xml")
        ' Only the first export goes here, because the file does not exist yet.
        Assert.DoesNotContain("Error", Export(f, file).Captions)
        ' The second time the file dialog asks whether to replace the file (OK).
        Dim d As New Dialogs(Sub(dlg As Form)
                                 Dim x As dlgExportData = CType(dlg, dlgExportData)
                                 x.btnSelectFile.PerformClick()
                                 ' With one table in the database, only jobs is listed.
                                 Assert.Equal(1, x.tableList.Items.Count)
                                 x.btnExport.PerformClick()
                             End Sub, file, "OK", "OK")
        ' Answers: the file, OK to replace it, and OK to the result message.
        f.mnuExportData.PerformClick()
        d.Check()
        Assert.DoesNotContain("Error", d.Captions)
        Dim written As New DataSet
        written.ReadXml(file)
        ' One row, not two, so the second export replaced the file rather than adding to it.
        Assert.Equal(1, written.Tables("jobs").Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ReinitializeErasesEveryTableAndLoadsTheDataFile()
        Dim folder As String = NewDatabase("sched", Tables, "create table runs (job integer)",
            "insert into jobs values (1, 'old')", "insert into runs values (1)", "insert into runs values (1)")
        Dim data As New DataSet
        data.Tables.Add("jobs").Columns.Add("id", GetType(Long))
        data.Tables("jobs").Columns.Add("name")
        ' The data file fills jobs only, so runs must end up empty.
        data.Tables("jobs").Rows.Add(5, "initial")
        Dim file As String = Path.Combine(folder, "initial.xml")
        data.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim f As Form1 = StartMain(SqlServer("sched"))
        Dim log As String = ""
        Using d As New Dialogs(Sub(dlg As Form)
                                   Dim x As dlgResetDatabase = CType(dlg, dlgResetDatabase)
                                   x.btnContinue.PerformClick()
                                   ' The log is read before Cancel_Button closes the dialog.
                                   log = x.outputBox.Text
                                   x.Cancel_Button.PerformClick()
                               End Sub, "OK", "Yes", file)
            f.mnuResetDatabase.PerformClick()
            d.Check()
        End Using
        ' jobs held 1 row and runs held 2, which matches these lines.
        Assert.Contains("Deleted 1 rows from table jobs", log)
        Assert.Contains("Deleted 2 rows from table runs", log)
        Assert.EndsWith("Database reset completed" & Environment.NewLine, log)
        Assert.Equal({"5,initial"}, Rows("sched", "select * from jobs"))
        Assert.Empty(Rows("sched", "select * from runs"))
        f.Close()
    End Sub
End Class
