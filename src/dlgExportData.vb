' Exports user-selected database tables to one XML file. On load it lists the user tables of the
' open connection and checks them all. The user then picks a target file. Export reads every
' checked table in full into one DataSet, naming each table after its database table, and writes
' the DataSet with its schema. The connection comes from the caller and is never opened or closed
' here, so it must already be open when the dialog loads.
Option Compare Text

Imports System.Data.OleDb

Public Class dlgExportData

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

    Private Sub dlgExportData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim reader As OleDbDataReader


        Try
            ' Reads user tables (type 'U') from sysobjects, leaving out dtproperties.
            Dim command As New OleDbCommand("SELECT NAME FROM sysobjects where type='U' and name<>'dtproperties'", connection)
            reader = command.ExecuteReader()
            While reader.Read
                tableList.Items.Add(reader.Item("name"))
            End While
            reader.Close()
            Dim i As Integer
            ' Every table starts checked, so by default the export covers the whole database.
            For i = 0 To tableList.Items.Count - 1
                tableList.SetItemChecked(i, True)
            Next
        Catch e1 As Exception
            ' With no table list there is nothing to export, so choosing a file is blocked.
            btnSelectFile.Enabled = False
            MsgBox("Error reading database: " + e1.Message, MsgBoxStyle.Exclamation, "Error")
        End Try

    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click

        Dim fd As New SaveFileDialog()
        fd.AddExtension = True
        fd.DefaultExt = ".xml"
        ' Starts from the current path, so reopening the dialog keeps the earlier choice.
        fd.FileName = exportFileName.Text
        fd.Filter = "XML Data Files (*.xml)|*.xml|All Files (*.*)|*.*"
        fd.Title = "Select Export File"
        fd.CheckPathExists = True
        fd.OverwritePrompt = True

        ' Cancelling leaves the earlier path unchanged.
        If Not fd.ShowDialog() = Windows.Forms.DialogResult.OK Then Exit Sub

        exportFileName.Text = fd.FileName

    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim ds As New DataSet()

            ' Fill in the dataset
            For Each tn As String In tableList.CheckedItems
                Dim adapter As OleDbDataAdapter

                Try
                    ' Brackets quote the name and any "]" is doubled, so a table named a]b is
                    ' queried as [a]]b].
                    adapter = New OleDbDataAdapter("SELECT * FROM [" + tn.Replace("]", "]]") + "]", connection)
                    ' Each DataSet table takes the database table name, which is the name the
                    ' import dialog lists and matches on.
                    adapter.Fill(ds, tn)
                Catch e1 As Exception
                    MsgBox("Error exporting table " & tn & ": " & e1.Message, MsgBoxStyle.Exclamation, "Error")
                    ' Nothing is written. The outer Finally still restores the cursor.
                    Exit Sub
                End Try

            Next

            ' WriteSchema embeds the column types, so a later XmlReadMode.Auto read can rebuild
            ' the tables.
            ds.WriteXml(exportFileName.Text, XmlWriteMode.WriteSchema)

            MsgBox("Data exported", MsgBoxStyle.Information, "Success")

            DialogResult = Windows.Forms.DialogResult.OK
            Close()

        Catch e1 As Exception
            MsgBox("Error exporting data: " + e1.Message, MsgBoxStyle.Exclamation, "Error")
        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
