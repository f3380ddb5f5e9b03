''' <summary>
''' Lets the user build an OLE DB connection string for an Access file, a named SQL Server, or a
''' preset local SQL Server instance, and returns it through the public ConnectionString field. On
''' load, any string already in that field is parsed to prefill the controls. After that, each radio
''' or text change rebuilds the preview box through CreateConnectionString. The preview shows a
''' masked password, and only OK puts in the real one, so callers should read ConnectionString only
''' after an OK result.
''' </summary>
Public Class dlgBuildConnectionString
    ''' <summary>
    ''' Set this before showing the form to prefill it. Only OK overwrites it, so Cancel leaves the
    ''' caller's value unchanged.
    ''' </summary>
    Public ConnectionString As String = ""

    Private Sub dbType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbSqlServer.CheckedChanged, dbMSDE.CheckedChanged
        ' The server fields are shown only for the named-server choice, because the MSDE branch
        ' builds its string from fixed parts.
        panelSqlServer.Visible = dbSqlServer.Checked
        CreateConnectionString()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The preview holds the mask instead of the password, so swapping it here gives the real
        ' string.
        ConnectionString = connectionStringBox.Text.Replace("********", sqlPassword.Text)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CreateConnectionString()
        ' The radios are checked first. With neither checked, the Access path is used if one is
        ' set; otherwise the preview is emptied.
        If dbMSDE.Checked Then
            connectionStringBox.Text = "Provider=SQLOLEDB;server=." & _
                "\adtempus;database=adtempus_" & _
                SystemInformation.ComputerName & _
                ";integrated security=SSPI"
        ElseIf dbSqlServer.Checked Then
            connectionStringBox.Text = "Provider=SQLOLEDB;server=" & sqlServer.Text
            ' For example, server "db1" and instance "inst" give "server=db1\inst".
            If sqlInstance.Text.Length > 0 Then connectionStringBox.Text &= _
                "\" & sqlInstance.Text
            connectionStringBox.Text &= _
                ";database=" & sqlDatabase.Text
            ' A user ID selects a SQL login. A blank ID falls back to Windows authentication.
            If sqlUserID.Text.Length > 0 Then
                connectionStringBox.Text &= _
                    ";User ID=" & sqlUserID.Text & "; Password=********"
            Else
                connectionStringBox.Text &= ";integrated security=SSPI"
            End If
        ElseIf accessFileName.Text.Length > 0 Then
            ' The path is quoted, as it may hold spaces or semicolons.
            connectionStringBox.Text = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & accessFileName.Text & """"
        Else
            connectionStringBox.Text = ""
        End If
    End Sub

    Private Sub btnSelectAccessDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAccessDB.Click
        Dim Dialog As New OpenFileDialog

        Dialog.CheckFileExists = True
        Dialog.AddExtension = True
        Dialog.Filter = "Microsoft Access Database (*.mdb)|*.mdb"

        ' Cancelling the picker keeps the current path.
        If Not (Dialog.ShowDialog() = DialogResult.OK) Then Exit Sub
        accessFileName.Text = Dialog.FileName
        CreateConnectionString()
    End Sub

    Private Sub boxTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles accessFileName.TextChanged, sqlServer.TextChanged, sqlInstance.TextChanged, sqlDatabase.TextChanged, sqlUserID.TextChanged, sqlPassword.TextChanged
        CreateConnectionString()
    End Sub

    Private Sub dlgBuildConnectionString_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim connInfo As New ConnectionInfo
        ' If parsing fails, the form keeps its designer defaults.
        If Not connInfo.Parse(ConnectionString) Then Exit Sub
        Select Case connInfo.DatabaseType
            Case ConnectionInfo.DatabaseTypeEnum.Access
                accessFileName.Text = connInfo.DatabaseName
            Case ConnectionInfo.DatabaseTypeEnum.SQLServer, ConnectionInfo.DatabaseTypeEnum.MSDE
                ' Checking a radio fires dbType_CheckedChanged, and each text assignment below
                ' fires boxTextChanged, so the preview is rebuilt several times while loading.
                If connInfo.DatabaseType = ConnectionInfo.DatabaseTypeEnum.MSDE Then
                    dbMSDE.Checked = True
                Else
                    dbSqlServer.Checked = True
                End If
                sqlServer.Text = connInfo.Server
                sqlInstance.Text = connInfo.Instance
                sqlDatabase.Text = connInfo.DatabaseName
                sqlUserID.Text = connInfo.UserID
                sqlPassword.Text = connInfo.Password
        End Select
    End Sub

End Class
