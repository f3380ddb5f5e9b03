' Imports tables from an XML file into the open connection. Picking a file reads it into srcds,
' lists its tables all checked, and enables Import only when the read succeeds. Import loops until
' util reports the service stopped, or until the user cancels. It then loads each checked table
' from the database into a second DataSet and gives it an adapter with generated commands. If
' asked, it deletes the existing rows. It merges the file data in and pushes the changes back
' table by table. srcds is the only state shared between file selection and import.
Option Compare Text

Imports System.Data.OleDb
Imports System.Xml

Public Class dlgImportData

    Dim connInfo As ConnectionInfo
    Dim connection As OleDbConnection

    Public Sub New(ByVal ci As ConnectionInfo, ByVal c As OleDbConnection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        connInfo = ci
        connection = c

    End Sub

    ''' <summary>
    ''' Holds the file contents from the last file selection. Import merges it and never changes it.
    ''' </summary>
    Private srcds As DataSet

    Private Sub dlgImportData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click

        Dim fd As New OpenFileDialog()
        fd.AddExtension = True
        fd.DefaultExt = ".xml"
        fd.Filter = "XML Data Files (*.xml)|*.xml|All Files (*.*)|*.*"
        fd.Title = "Select Export File"
        fd.CheckPathExists = True
        fd.CheckFileExists = True

        If Not fd.ShowDialog() = Windows.Forms.DialogResult.OK Then Exit Sub

        exportFileName.Text = fd.FileName

        Try

            Cursor.Current = Cursors.WaitCursor

            srcds = New DataSet()
            Dim settings As New XmlReaderSettings()
            ' With DTDs prohibited and no resolver, the reader neither processes DTDs nor loads
            ' external resources.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using xr As XmlReader = XmlReader.Create(exportFileName.Text, settings)
                ' Auto uses an inline schema if the file has one and infers a schema otherwise.
                srcds.ReadXml(xr, XmlReadMode.Auto)
            End Using

            tableList.Items.Clear()
            ' The list comes from the file, not the database. A listed table missing from the
            ' database makes Fill fail at import time, and the import then stops.
            For Each t As DataTable In srcds.Tables
                tableList.Items.Add(t.TableName)
            Next
            Dim i As Integer
            For i = 0 To tableList.Items.Count - 1
                tableList.SetItemChecked(i, True)
            Next

        Catch e1 As Exception
            ' Nothing of an earlier file is left to import.
            tableList.Items.Clear()
            btnImport.Enabled = False
            MsgBox("Error reading import file: " + e1.Message, MsgBoxStyle.Exclamation, "Error")
            ' Exiting here skips the line that enables Import. Finally still resets the cursor.
            Exit Sub
        Finally
            Cursor.Current = Cursors.Default
        End Try

        btnImport.Enabled = True

    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim adapters As New Collection

        Try

            ' StopService returning True ends the loop at once. Otherwise the user can retry with
            ' OK or abort with Cancel before anything is touched.
            While util.ServiceStopped = False
                If util.StopService = True Then Exit While
                If MsgBox("The adTempus service could not be stopped. Please stop the service and " _
                  & "click OK to continue, or click Cancel to abort the reset process without deleting any data.", _
                   MsgBoxStyle.Exclamation, "adTempus Service Control") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End While

            Cursor.Current = Cursors.WaitCursor

            Dim ds As New DataSet()

            ' Fill in the dataset
            For Each tn As String In tableList.CheckedItems
                Dim adapter As OleDbDataAdapter

                Try
                    ' Rows filled here and left untouched by the merge stay Unchanged, so Update
                    ' writes nothing for them.
                    adapter = New OleDbDataAdapter("SELECT * FROM [" + tn.Replace("]", "]]") + "]", connection)
                    adapter.Fill(ds, tn)

                    ' The builder generates the adapter's insert, update and delete commands from
                    ' the SELECT. Brackets quote column names such as ones with spaces.
                    Dim customCB As New OleDbCommandBuilder(adapter)
                    customCB.QuotePrefix = "["
                    customCB.QuoteSuffix = "]"

                    Dim ai As New AdapterInfo(adapter, tn)
                    adapters.Add(ai)

                    ' The first failing row throws out of Update into the outer handler. Tables
                    ' updated before it stay written.
                    adapter.ContinueUpdateOnError = False

                Catch e1 As Exception
                    MsgBox("Error importing data from table " & tn & ": " & e1.Message, MsgBoxStyle.Exclamation, "Error")
                    ' Leaves before any delete or write.
                    Exit Sub
                End Try

            Next

            ' The deletes run only once every checked table has been read, so a table that fails
            ' above leaves all data as it was. Each is emptied before any imported row is written.
            If cbDeleteExisting.Checked = True Then
                For Each info As AdapterInfo In adapters
                    DeleteData(connection, info.tableName)
                    ' Clear drops the rows without marking them Deleted, so Update issues no extra
                    ' deletes for them.
                    ds.Tables(info.tableName).Clear()
                Next
            End If

            ' Merge matches tables by name. Rows from the file keep their Added state and become
            ' inserts. File tables that are not checked are merged too, but no adapter writes
            ' them.
            ds.Merge(srcds)


            For Each info As AdapterInfo In adapters
                ' Tables are written in the order they were checked in the list.
                info.adapter.Update(ds, info.tableName)
            Next

            ds.AcceptChanges()

            MsgBox("Data imported", MsgBoxStyle.Information, "Success")

            DialogResult = Windows.Forms.DialogResult.OK
            Close()

        Catch e1 As Exception
            MsgBox("Error importing data: " + e1.Message, MsgBoxStyle.Exclamation, "Error")
        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub

    Private Sub DeleteData(ByVal connection As OleDbConnection, ByVal tableName As String)
        ' Removes every row of the table. Names are escaped the same way as in the Fill query.
        Dim command As New OleDbCommand("delete from [" & tableName.Replace("]", "]]") & "]", connection)
        command.ExecuteNonQuery()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub exportFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exportFileName.TextChanged


    End Sub

End Class

''' <summary>
''' Pairs each adapter with the DataSet table it filled, so the delete and update loops address the
''' same table.
''' </summary>
Class AdapterInfo
    Public adapter As OleDbDataAdapter
    Public tableName As String
    Public Sub New(ByVal a As OleDbDataAdapter, ByVal tn As String)
        adapter = a
        tableName = tn
    End Sub
End Class
