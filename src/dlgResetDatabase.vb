' Wipes every user table reachable through a supplied OLE DB connection and reloads it from an XML
' data set. The Continue handler drives it in a fixed order: confirm with the user, get the
' service stopped, locate the data file, delete all rows, then insert the file's rows. Each step
' returns False after logging or after the user declines, which ends the sequence. All progress
' and errors are appended to the dialog's output box.
Imports System.Data.OleDb
Imports System.IO

Public Class dlgResetDatabase

    Private connectionInfo As ConnectionInfo
    Private connection As OleDbConnection
    ''' <summary>
    ''' Set by FindDataFile and read by ImportData, so FindDataFile must succeed first.
    ''' </summary>
    Private dataFileName As String = ""

    ''' <summary>
    ''' The connection is used directly by ExecuteReader and ExecuteNonQuery, which do not open it,
    ''' so it must already be open when Continue is clicked.
    ''' </summary>
    Public Sub New(ByVal ci As ConnectionInfo, ByVal c As OleDbConnection)
        InitializeComponent()
        connectionInfo = ci
        connection = c
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Any answer other than OK, including closing the box, aborts before anything is
            ' touched.
            If (MsgBoxResult.Ok <> MsgBox("All adTempus data will be erased.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "Confirm")) Then
                Exit Sub
            End If

            ' Keeps retrying while the service is running: each round tries StopService, and if
            ' that fails the user may stop it by hand and press OK to check again.
            Do While Not util.ServiceStopped()

                If Not util.StopService() Then
                    If MsgBoxResult.Ok <> MsgBox("The adTempus service could not be stopped. Please stop the service and click OK to continue, or click Cancel to abort the reset process without deleting any data.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "adTempus Service Control") Then
                        Exit Sub
                    End If
                Else
                    Exit Do
                End If

            Loop

            If Not FindDataFile() Then
                Exit Sub
            End If

            If Not ClearExistingData() Then
                Exit Sub
            End If

            If Not ImportData() Then
                Exit Sub
            End If

            LogMessage("Database reset completed")

            ' Only reached on full success; relabels Cancel because the work is done.
            Cancel_Button.Text = "Close"

        Catch ex As Exception
            LogMessage("Database reset failed", ex)
        Finally
            ' Runs even on the early Exit Sub paths, so the wait cursor never sticks.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub LogMessage(ByVal msg As String)
        outputBox.Text = outputBox.Text & msg & Environment.NewLine()
        ' Puts the caret on the last character and scrolls to it; the text is never empty here
        ' because a newline was just appended.
        outputBox.SelectionStart = outputBox.TextLength - 1
        outputBox.ScrollToCaret()
    End Sub

    Private Sub LogMessage(ByVal msg As String, ByVal ex As Exception)
        LogMessage(msg & ": " & ex.Message)
    End Sub

    Private Function FindDataFile() As Boolean
        ' The default file is expected in a "database" folder beside the executable.
        Dim databaseDir As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "database")
        dataFileName = Path.Combine(databaseDir, "adtempusinitialdata.xml")
        If File.Exists(dataFileName) Then
            Return True
        End If

        If MsgBoxResult.Yes <> MsgBox( _
            "Cannot locate the data file needed to initialize the database. Do you want to try to find this file yourself?", _
            MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Missing Data File") Then

            Return False
        End If

        Dim fileDialog As New OpenFileDialog
        With fileDialog
            .AddExtension = True
            .DefaultExt = ".xml"
            ' Seeds the dialog with the default path that was just found missing.
            .FileName = dataFileName
            .Filter = "XML Data Files (*.xml)|*.xml|All Files (*.*)|*.*"
            .Title = "Select Export File"
            .CheckPathExists = True
            .CheckFileExists = True
        End With

        If fileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return False
        End If

        dataFileName = fileDialog.FileName
        Return True

    End Function

    Private Function ClearExistingData() As Boolean
        Dim col As New Collection
        Dim tableName As String = ""

        Try
            ' Lists user tables from the SQL Server sysobjects catalog, skipping dtproperties.
            Dim cmd As New OleDbCommand("SELECT NAME FROM sysobjects where type='U' and name<>'dtproperties'", connection)
            Dim reader As OleDbDataReader = cmd.ExecuteReader()

            While reader.Read()
                col.Add(reader("name"))
            End While
            ' The reader is closed before deleting, since the deletes use the same connection.
            reader.Close()

            ' tableName is declared outside the Try so the Catch can name the table being
            ' processed.
            For Each tableName In col
                If Not DeleteData(tableName) Then
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            LogMessage("Failed while erasing existing data from " & tableName, ex)
            Return False

        End Try
    End Function

    Private Function DeleteData(ByVal tableName As String) As Boolean
        Try
            ' Brackets the name and doubles any "]", so a table named a]b becomes [a]]b].
            Dim cmd As New OleDbCommand("delete from [" & tableName.Replace("]", "]]") & "]", connection)
            Dim rowCount As Integer = cmd.ExecuteNonQuery()
            LogMessage("Deleted " & rowCount & " rows from table " & tableName)
            Return True

        Catch ex As Exception
            LogMessage("Failed to delete data from table " & tableName, ex)
            Return False

        End Try
    End Function

    Private Function ImportData() As Boolean
        Dim inputData As New DataSet
        Try
            ' Auto lets the file supply its own schema or have one inferred from the data.
            inputData.ReadXml(dataFileName, XmlReadMode.Auto)
        Catch ex As Exception
            LogMessage("Failed to load data file", ex)
            Return False
        End Try

        Dim adapters As New Collection

        Try
            ' Create an empty table to save the data in for updates
            Dim actionData As New DataSet

            ' Pass 1: Create the OleDb objects (Update, Insert, and Delete commands) for every table
            For Each table As DataTable In inputData.Tables
                Dim tableName As String = table.TableName
                Dim oleDbAdapter As New OleDbDataAdapter("SELECT * FROM [" & tableName.Replace("]", "]]") & "]", connection)
                ' Fills actionData with each table's current, just-emptied contents and database
                ' schema, so the merged rows keep the database's column types.
                oleDbAdapter.Fill(actionData, tableName)

                ' The builder generates the insert, update and delete commands for the adapter
                ' from its SELECT; bracket quoting handles names with spaces or reserved words.
                Dim commandBuilder As New OleDbCommandBuilder(oleDbAdapter)
                commandBuilder.QuotePrefix = "["
                commandBuilder.QuoteSuffix = "]"
                adapters.Add(New AdapterInfo(oleDbAdapter, tableName))
                ' With False, the first row that fails raises an exception, which the Catch below
                ' turns into a False result.
                oleDbAdapter.ContinueUpdateOnError = False

                LogMessage("Imported " & tableName)
            Next

            ' Now we will merge the data with the empty data table.
            actionData.Merge(inputData)

            ' Pass 2:  Run the updates on the data.
            For Each info As AdapterInfo In adapters
                ' Rows loaded by ReadXml and merged in are still in Added state, so each Update
                ' issues INSERTs, table by table in the file's table order.
                info.adapter.Update(actionData, info.tableName)
            Next

            ' Now accept the changes
            actionData.AcceptChanges()

            LogMessage("Initial data loaded")
            Return True

        Catch ex As Exception
            LogMessage("Failed while importing data", ex)
            Return False

        End Try
    End Function

End Class
