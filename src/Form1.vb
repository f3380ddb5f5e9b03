' Provides a window for connecting to an OLE DB database, running SQL scripts, viewing the
' results, and opening dialogs for backup, restore, import, export and reset. At load,
' DefaultConnectionString builds a connection string from the registry, and ConnectDatabase opens
' the single shared connection. The Execute button sends the script to ExecuteSQL, which splits it
' into batches at "go" lines, handles ":" commands through ExecuteCommand, and passes each batch
' to ExecuteQuery. ExecuteQuery sends SELECT batches to ExecuteReader and all others to
' ExecuteNonQuery. The connection, ds and commandTimeout fields are shared by these steps, and
' Option Compare Text makes the = and <> string tests case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.IO

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Global variables:
    ' Connection string:
    Dim connectionString As String = ""
    ''' <summary>
    ''' The one open connection, which every query and every maintenance dialog uses.
    ''' ConnectDatabase closes it and replaces it on each connect.
    ''' </summary>
    Dim connection As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds the last SELECT result. It is Nothing after a non-query batch, which makes Save
    ''' Results write the message text instead of the grid data.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Timeout in seconds for every command. It starts at 0 and is changed only by a ":timeout n"
    ''' line in a script.
    ''' </summary>
    Dim commandTimeout As Long = 0
    ''' <summary>
    ''' Decides whether backup and restore are enabled. It is reset to None at the start of each
    ''' connect, so a failed connect leaves those menus off.
    ''' </summary>
    Dim databaseType As ConnectionInfo.DatabaseTypeEnum = ConnectionInfo.DatabaseTypeEnum.None

    ''' <summary>
    ''' Returns True only after the connection opens. If anything throws, the function falls through
    ''' to its default False and reports the error on the Messages tab.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Try
            databaseType = ConnectionInfo.DatabaseTypeEnum.None
            ClearMessageWindow()
            ShowHourglass(True)
            ShowStatusMessage("Connecting")
            ' The old connection is closed before it is replaced, so an earlier connection stays
            ' open only if this line never runs.
            If connection IsNot Nothing Then connection.Close()
            connection = New OleDb.OleDbConnection(connectionString)
            connection.Open()
            ShowStatusMessage("Connected to " & connectionString)

            Dim connInfo As New ConnectionInfo
            ' The database type comes from parsing the connection string, not from the open
            ' connection. Only SQL Server and MSDE enable backup and restore.
            connInfo.Parse(connectionString)
            databaseType = connInfo.DatabaseType
            Select Case databaseType
                Case ConnectionInfo.DatabaseTypeEnum.SQLServer, ConnectionInfo.DatabaseTypeEnum.MSDE
                    mnuBackupDatabase.Enabled = True
                    mnuRestoreDatabase.Enabled = True
                Case Else
                    mnuBackupDatabase.Enabled = False
                    mnuRestoreDatabase.Enabled = False
            End Select

            Return True
        Catch ex As Exception
            ShowStatusMessage("Connection failed")
            ShowMessage("Cannot connect to database: " & ex.Message, True)
        Finally
            ShowHourglass(False)
        End Try
    End Function

    Private Sub cmdQueryExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQueryExecute.Click
        ExecuteSQL(queryEntry.Text)
    End Sub

    Private Function ExecuteCommand(ByVal line As String) As Boolean
        ' For example, ":timeout 30" captures "30" in group 1 and sets the timeout, while
        ' ":timeout" alone only reports the current value. Any other ":" line fails and stops the
        ' script.
        Dim m As Match = Regex.Match(line, "\:timeout(?:\s+(\d+)){0,1}", RegexOptions.IgnoreCase)
        If m.Success Then
            If m.Groups(1).Success Then
                ' A number too large for Long throws here. The exception reaches the Catch in
                ' ExecuteSQL, which shows it in a message box.
                commandTimeout = CLng(m.Groups(1).Value)
                ShowMessage("Command timeout changed to " & commandTimeout & " seconds", True)
            Else
                ShowMessage("Command timeout: " & commandTimeout & " seconds", True)
            End If
            Return True
        Else
            ShowMessage("Invalid command: " & line, True)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs a script one batch at a time. For example, "select * from t", "go", ":timeout 60",
    ''' "delete from t" runs the select at the go, sets the timeout, and runs the delete after the
    ''' loop. The first failing batch stops the rest of the script.
    ''' </summary>
    Private Sub ExecuteSQL(ByVal query As String)
        Dim command As String = ""
        Dim line As String = ""
        Try
            ClearMessageWindow()
            ShowHourglass(True)
            ' Splitting on both CR and LF leaves an empty entry between each CR and LF pair. The
            ' length test below skips those entries.
            Dim lines() As String = query.Split(CChar(vbCr), CChar(vbLf))
            For Each line In lines
                line = line.Trim
                If line.Length > 0 Then
                    ' Only lines that begin with "--" are dropped. A comment after code on the
                    ' same line stays in the batch.
                    If line.StartsWith("--") Then
                        ' Comment
                    ElseIf line.StartsWith(":") Then
                        ' ADO Command
                        If ExecuteCommand(line) Then
                            ' Continue
                        Else
                            SelectMessageTab()
                            Return
                        End If
                    ElseIf line = "go" Then
                        ' The "go" test above is case-insensitive, so "GO" also ends a batch. A
                        ' second "go" in a row finds an empty batch and does nothing.
                        If command.Length > 0 Then
                            If ExecuteQuery(command) Then
                                command = ""
                            Else
                                ShowStatusMessage("Execution Failed")
                                SelectMessageTab()
                                Return
                            End If
                        End If
                    Else
                        ' Lines are trimmed before they are joined with CRLF, so the server
                        ' receives the batch without its indentation.
                        command = command + line & vbCrLf
                    End If
                End If
            Next
            ' Runs the last batch when the script does not end with "go".
            If command.Length > 0 Then
                If ExecuteQuery(command) Then
                    command = ""
                Else
                    ShowStatusMessage("Execution Failed")
                    SelectMessageTab()
                    Return
                End If
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            ShowHourglass(False)
        End Try
    End Sub

    Private Function ExecuteQuery(ByVal query As String) As Boolean
        ' Clearing ds here means a non-SELECT batch leaves it Nothing, which Save Results relies
        ' on.
        ds = Nothing
        ' Routing depends only on the first word. "  SELECT ..." goes to the reader, but a batch
        ' that starts with another word goes to ExecuteNonQuery, and any rows it returns are not
        ' shown.
        If query.Trim.ToLower.StartsWith("select") Then
            Return ExecuteReader(query)
        Else
            Return ExecuteNonQuery(query)
        End If
    End Function

    Private Function ExecuteNonQuery(ByVal query As String) As Boolean
        Try
            ClearResultGrid()
            Dim cmd As New OleDbCommand(query, connection)
            cmd.CommandTimeout = CInt(commandTimeout)
            Dim rowsAffected As Integer = cmd.ExecuteNonQuery
            ' A negative count, as OLE DB gives for statements that change no rows, is reported as
            ' plain success rather than "-1 rows affected".
            If rowsAffected < 0 Then
                ShowMessage("Command completed successfully")
                ShowStatusMessage("Command completed successfully")
            Else
                ShowMessage(rowsAffected & " rows affected")
                ShowStatusMessage(rowsAffected & " rows affected")
            End If
            SelectMessageTab()
            Return True
        Catch ex As Exception
            ShowMessage(ex.Message, True)
            Return False
        End Try
    End Function

    Private Function ExecuteReader(ByVal query As String) As Boolean
        Try
            ' ds is assigned before Fill. If Fill throws, ds holds an empty DataSet rather than
            ' Nothing, so Save Results takes the grid path.
            ds = New DataSet
            Dim cmd As New OleDbCommand(query, connection)
            cmd.CommandTimeout = CInt(commandTimeout)
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(ds, "Result")
            resultGrid.DataSource = ds
            ' The name "Result" must match the table name given to Fill above. It is set after
            ' DataSource, because Mono's grid clears DataMember when DataSource changes.
            resultGrid.DataMember = "Result"
            SelectResultTab()
            ' Counts only the "Result" table. This is the same table that the grid shows.
            ShowStatusMessage(ds.Tables("Result").Rows.Count & " row(s) selected")
            Return True
        Catch ex As Exception
            ShowMessage(ex.Message, True)
            Return False
        End Try
    End Function

    Private Sub ClearResultGrid()
        resultGrid.DataSource = Nothing
    End Sub

    Private Sub ClearMessageWindow()
        resultBox.Text = ""
    End Sub

    Private Sub SelectMessageTab()
        TabControl1.SelectedTab = TabMessages
    End Sub

    Private Sub SelectResultTab()
        TabControl1.SelectedTab = TabResults
    End Sub

    Private Sub ShowHourglass(ByVal show As Boolean)
        util.ShowHourglass(Me, show)
    End Sub

    Private Sub ClearStatusMessage()
        StatusBar1.Panels(0).Text = ""
    End Sub

    Private Sub ShowStatusMessage(ByVal msg As String)
        StatusBar1.Panels(0).Text = msg
    End Sub

    ''' <summary>
    ''' Appends the text, moves the caret to the end so the newest line stays in view, and returns
    ''' focus to the query box. Pass True to bring the Messages tab to the front.
    ''' </summary>
    Private Sub ShowMessage(ByVal msg As String, Optional ByVal showMessageTab As Boolean = False)
        resultBox.AppendText(msg & vbCrLf)
        resultBox.SelectionLength = 0
        resultBox.SelectionStart = resultBox.TextLength
        resultBox.ScrollToCaret()
        queryEntry.Select()
        If showMessageTab Then
            SelectMessageTab()
        End If
    End Sub

    ''' <summary>
    ''' Even when enable is True, backup and restore stay off unless the connected database is SQL
    ''' Server or MSDE.
    ''' </summary>
    Private Sub EnableQuery(ByVal enable As Boolean)
        queryEntry.Enabled = enable
        cmdQueryExecute.Enabled = enable
        ' Callers run this after ConnectDatabase, so it keeps backup and restore to the types
        ' for which ConnectDatabase enabled them.
        If databaseType <> ConnectionInfo.DatabaseTypeEnum.SQLServer And databaseType <> ConnectionInfo.DatabaseTypeEnum.MSDE Then
            enable = False
        End If
        mnuBackupDatabase.Enabled = enable
        mnuRestoreDatabase.Enabled = enable
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disabled first, so the query controls stay off if the default connection cannot be found
        ' or opened.
        EnableQuery(False)

        ' Add padding to status bar
        Dim sb As New StatusBarPanel
        ' The Spring panel fills the remaining width of the status bar.
        sb.AutoSize = StatusBarPanelAutoSize.Spring
        StatusBar1.Panels.Add(sb)

        If Not DefaultConnectionString() Then
            ShowMessage("Cannot determine database connection string", True)
            Return
        End If

        ' A failed connect leaves the query controls disabled. The user can still pick a
        ' connection with the Set Connection button.
        If ConnectDatabase() Then
            EnableQuery(True)
        End If
    End Sub

    Private Sub cmdSetConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetConnection.Click
        Dim dlg As New dlgBuildConnectionString
        dlg.ConnectionString = connectionString
        ' Cancelling the dialog keeps the current connection and its settings.
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        connectionString = dlg.ConnectionString
        If ConnectDatabase() Then
            EnableQuery(True)
        Else
            EnableQuery(False)
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False when there is no registry key or connection string. If a VersionSettings value
    ''' is present, its subkey holds the Database key. When no userID is stored, the connection
    ''' string is used as stored.
    ''' </summary>
    Private Function DefaultConnectionString() As Boolean
        Dim objPassword As Object
        Dim userID As String = ""
        Dim password As String = ""
        Dim versionString As String = ""

        ' Location: HKLM\Software\...\adTempus\{Version}\Database 
        '   connectionString: (string)
        '   userID: (string)
        '   password: (binary)
        Dim reg = Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus", False)
        If reg Is Nothing Then
            ' No default connection
            Return False
        End If
        versionString = CStr(reg.GetValue("VersionSettings", ""))
        If versionString.Length > 0 Then
            reg = Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus\" & versionString & "\Database", False)
        Else
            reg = Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus\Database", False)
        End If
        If reg Is Nothing Then
            ' No default connection
            Return False
        End If
        connectionString = CStr(reg.GetValue("connectionString", ""))
        If connectionString.Length = 0 Then
            Return False
        End If
        userID = CStr(reg.GetValue("userID", ""))
        If userID.Length = 0 Then
            ' No user name specified
            Return True
        End If
        ' The stored password is binary and is decrypted through util. A decryption failure leaves
        ' the password empty, and the connection is then tried without one.
        objPassword = reg.GetValue("password")
        If Not objPassword Is Nothing Then
            Try
                password = util.DecryptData(util.BinaryToString(CType(objPassword, Byte())))
            Catch e As Exception
                ' Don't care
            End Try
        End If
        ' For example, "Provider=P;Data Source=S" with user "u1" and password "p" becomes
        ' "Provider=P;Data Source=S;User ID=u1;password=p".
        connectionString = connectionString & ";User ID=" & userID
        If password.Length > 0 Then
            connectionString = connectionString & ";password=" & password
        End If
        Return True
    End Function

#Region "Save Query Results"
    Private Sub cmdSaveResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveResults.Click
        ' ds is Nothing after a non-query batch or before any query. The message text is saved in
        ' that case, and the result tables otherwise.
        If ds Is Nothing Then
            SaveResultText()
        Else
            SaveResultGrid()
        End If
    End Sub

    Private Sub SaveResultGrid()
        Dim dlg As New SaveFileDialog
        dlg.Filter = "Text Files (*.txt)|*.txt|All Files(*.*)|*.*"
        dlg.AddExtension = True
        dlg.FilterIndex = 0
        dlg.OverwritePrompt = True
        dlg.CreatePrompt = False
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        Try
            ShowHourglass(True)
            ' Writes every table in ds as XML data without the schema, whatever file extension is
            ' chosen.
            ds.WriteXml(dlg.FileName, XmlWriteMode.IgnoreSchema)
            ShowStatusMessage("Results saved to file " & dlg.FileName)
        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            ShowHourglass(False)
        End Try
    End Sub

    Private Sub SaveResultText()
        Dim dlg As New SaveFileDialog
        dlg.Filter = "Text Files (*.txt)|*.txt|All Files(*.*)|*.*"
        dlg.AddExtension = True
        dlg.FilterIndex = 0
        dlg.OverwritePrompt = True
        dlg.CreatePrompt = False
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        Try
            ' CreateText replaces an existing file. The dialog has already asked before
            ' overwriting.
            Using writer As TextWriter = File.CreateText(dlg.FileName)
                writer.Write(resultBox.Text)
            End Using
            ShowStatusMessage("Results saved to file " & dlg.FileName)
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub
#End Region

#Region "Save Query"
    Private Sub cmdSaveQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveQuery.Click
        SaveQuery()
    End Sub
    ''' <summary>
    ''' Returns False on cancel or on a write error. The file-open handler uses this to avoid
    ''' replacing an unsaved query.
    ''' </summary>
    Private Function SaveQuery() As Boolean
        Dim dlg As New SaveFileDialog
        dlg.Filter = "SQL Files (*.sql)|*.sql|All Files(*.*)|*.*"
        dlg.AddExtension = True
        dlg.FilterIndex = 0
        dlg.OverwritePrompt = True
        dlg.CreatePrompt = False
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Return False
        End If
        Try
            Using writer As TextWriter = File.CreateText(dlg.FileName)
                writer.Write(queryEntry.Text)
            End Using
            ShowStatusMessage("Query saved to file " & dlg.FileName)
            Return True
        Catch ex As Exception
            ShowError(ex.Message)
            Return False
        End Try
    End Function
    Private Sub ShowError(ByVal msg As String)
        MsgBox(msg, MsgBoxStyle.Exclamation, "Error")
    End Sub
#End Region

    Private Sub cmdFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFileOpen.Click
        ' The prompt appears only when the query box has text. A Cancel answer keeps the current
        ' query.
        If (queryEntry.Text.Length > 0) Then
            Dim response As MsgBoxResult = MsgBox("Save current query first", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore, "Confirm")
            If response = MsgBoxResult.Cancel Then
                Return
            ElseIf response = MsgBoxResult.Yes Then
                If SaveQuery() = False Then
                    Return
                End If
            End If
        End If
        Dim dlg As New OpenFileDialog
        dlg.Filter = "SQL Files (*.sql)|*.sql|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        dlg.CheckFileExists = True
        dlg.AddExtension = True
        dlg.Multiselect = False
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        Try
            Dim reader As TextReader = File.OpenText(dlg.FileName)
            queryEntry.Text = reader.ReadToEnd
            reader.Close()
            ShowStatusMessage("Query loaded")
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
        Return
    End Sub

    Private Sub mnuBackupDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackupDatabase.Click
        ' Each maintenance dialog gets a fresh parse of the connection string and the shared open
        ' connection. None of these handlers reconnects.
        Dim connInfo As New ConnectionInfo
        connInfo.Parse(connectionString)
        Dim dlg As New BackupWizard(connInfo, connection)
        dlg.ShowDialog(Me)
    End Sub
    Private Sub mnuRestoreDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestoreDatabase.Click
        Dim connInfo As New ConnectionInfo
        connInfo.Parse(connectionString)
        Dim dlg As New RestoreWizard(connInfo, connection)
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnuExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportData.Click
        ' The export, import and reset dialogs are opened like backup, but they also take the main
        ' form's icon.
        Dim connInfo As New ConnectionInfo
        connInfo.Parse(connectionString)
        Dim dlg As New dlgExportData(connInfo, connection)
        dlg.Icon = MyBase.Icon
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnuImportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportData.Click
        Dim connInfo As New ConnectionInfo
        connInfo.Parse(connectionString)
        Dim dlg As New dlgImportData(connInfo, connection)
        dlg.Icon = MyBase.Icon
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnuResetDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetDatabase.Click
        Dim connInfo As New ConnectionInfo
        connInfo.Parse(connectionString)
        Dim dlg As New dlgResetDatabase(connInfo, connection)
        dlg.Icon = MyBase.Icon
        dlg.ShowDialog(Me)
    End Sub

    Private Sub resultGrid_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles resultGrid.CellFormatting
        ' Dates are shown with milliseconds in a fixed year-month-day order. Array values, such as
        ' binary columns, are shown as their type name from ToString.
        If TypeOf (e.Value) Is DateTime Then
            e.FormattingApplied = True
            e.Value = CDate(e.Value).ToString("yyyy-MM-dd HH:mm:ss.fff")
        ElseIf TypeOf (e.Value) Is Array Then
            e.FormattingApplied = True
            e.Value = e.Value.ToString()
        End If
    End Sub

    Private Sub resultGrid_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles resultGrid.DataError
        ' Handling the event with no action stops the grid from showing its default error dialog
        ' for values it cannot display.
        Return
    End Sub
End Class
