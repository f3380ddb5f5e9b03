' Stand-in for OleDb and the database server behind it, which cannot run here (Mono has no OleDb).
' Each database is a SQLite file, reached through Mono.Data.Sqlite: database D of the server is the
' file D.mdf in the data folder that the environment variable DBUTIL_DATA names (by default the
' folder "data" beside the program), and a Jet connection opens the file its Data Source names.
' SQL goes to SQLite as written. What SQLite lacks of what the program sends, the stand-in answers
' itself: the list of user tables, "use", the server's file list, and backup and restore, which keep
' their backup sets in a SQLite file of their own. Only the members that the program calls are here.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Private ReadOnly settings As New Common.DbConnectionStringBuilder
        Friend Database As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            settings.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            If Setting("provider").StartsWith("Microsoft.Jet", StringComparison.OrdinalIgnoreCase) Then
                Database = OpenFile(Setting("data source"), True)
            Else
                Dim name As String = Setting("database")
                If name.Length = 0 Then name = Setting("initial catalog")
                If name.Length = 0 Then name = "master"
                Use(name)
            End If
        End Sub

        Public Sub Close()
            If Database IsNot Nothing Then Database.Close()
        End Sub

        Private Function Setting(ByVal key As String) As String
            Dim value As Object = Nothing
            settings.TryGetValue(key, value)
            Return CStr(If(value, ""))
        End Function

        ''' <summary>
        ''' Makes a database of the server the current one. master is created when first opened;
        ''' any other database must exist.
        ''' </summary>
        Friend Sub Use(ByVal name As String)
            Dim c As SqliteConnection = OpenFile(ServerFile(name), Not name.Equals("master", StringComparison.OrdinalIgnoreCase))
            If Database IsNot Nothing Then Database.Close()
            Database = c
        End Sub

        Friend Shared Function ServerFile(ByVal name As String) As String
            Dim folder As String = Environment.GetEnvironmentVariable("DBUTIL_DATA")
            If String.IsNullOrEmpty(folder) Then folder = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
            Return IO.Path.Combine(folder, name & ".mdf")
        End Function

        Friend Shared Function OpenFile(ByVal file As String, ByVal mustExist As Boolean) As SqliteConnection
            If mustExist AndAlso Not IO.File.Exists(file) Then
                Throw New IO.FileNotFoundException("Cannot open database '" & IO.Path.GetFileNameWithoutExtension(file) & "': " & file & " does not exist", file)
            End If
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(file)))
            Dim c As New SqliteConnection(FileSetting(file))
            c.Open()
            ' The server's catalogue of user tables, as the program reads it.
            Dim view As New SqliteCommand("CREATE TEMP VIEW sysobjects AS SELECT name, 'U' AS type FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!'", c)
            view.ExecuteNonQuery()
            Return c
        End Function

        Friend Shared Function FileSetting(ByVal file As String) As String
            Dim s As New SqliteConnectionStringBuilder
            s.DataSource = file
            Return s.ConnectionString
        End Function
    End Class

    Public Class OleDbCommand

        Private Const Name As String = "(?<name>\[(?:[^\]]|\]\])+\]|[^\s\[\];]+)"
        Private Const Disk As String = "\s+(?:TO|FROM)\s+DISK\s*=\s*'(?<file>(?:[^']|'')*)'"
        Private Const Options As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

        Private ReadOnly sql As String
        Private ReadOnly connection As OleDbConnection
        Public Property CommandTimeout As Integer

        Public Sub New(ByVal commandText As String, ByVal c As OleDbConnection)
            sql = commandText
            connection = c
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Dim c As SqliteCommand = Prepare()
            If c Is Nothing Then Return -1
            ' As the server does: -1 for a batch that changes no rows by its kind, else the rows
            ' that this batch changed (SQLite's own count can be left over from an earlier command).
            If Not Regex.IsMatch(sql, "\b(?:INSERT|UPDATE|DELETE)\b", Options) Then
                c.ExecuteNonQuery()
                Return -1
            End If
            Dim changes As New SqliteCommand("SELECT total_changes()", c.Connection)
            Dim before As Long = CLng(changes.ExecuteScalar())
            c.ExecuteNonQuery()
            Return CInt(CLng(changes.ExecuteScalar()) - before)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Prepare().ExecuteReader())
        End Function

        Public Function ExecuteScalar() As Object
            Return Prepare().ExecuteScalar()
        End Function

        ''' <summary>
        ''' Carries out the statements that SQLite does not know and returns Nothing for them; for a
        ''' query of the server's own, the SQLite command that answers it; else the SQL as written.
        ''' </summary>
        Friend Function Prepare() As SqliteCommand
            Dim m As Match = Regex.Match(sql, "^\s*use\s+" & Name & "\s*;?\s*$", Options)
            If m.Success Then
                connection.Use(NameIn(m))
                Return Nothing
            End If
            m = Regex.Match(sql, "^\s*(?<verb>BACKUP|RESTORE)\s+DATABASE\s+" & Name & Disk & "(?<options>.*)$", Options)
            If m.Success Then
                If m.Groups("verb").Value.Equals("BACKUP", StringComparison.OrdinalIgnoreCase) Then
                    Backup(NameIn(m), Literal(m.Groups("file")), m.Groups("options").Value)
                Else
                    Restore(NameIn(m), Literal(m.Groups("file")), m.Groups("options").Value)
                End If
                Return Nothing
            End If
            m = Regex.Match(sql, "^\s*RESTORE\s+(?<kind>HEADERONLY|FILELISTONLY)" & Disk, Options)
            If m.Success Then
                Dim query As String = "SELECT position AS Position, database_name AS DatabaseName, start_date AS BackupStartDate, backup_name AS BackupName FROM backupset ORDER BY position"
                If m.Groups("kind").Value.Equals("FILELISTONLY", StringComparison.OrdinalIgnoreCase) Then
                    query = "SELECT logical_name AS LogicalName, physical_name AS PhysicalName FROM backupset WHERE position = 1"
                End If
                ' Left closed: an adapter's Fill opens and closes it.
                Return New SqliteCommand(query, New SqliteConnection(MediaSetting(Literal(m.Groups("file")))))
            End If
            If Regex.IsMatch(sql, "\sfrom\s+master\.dbo\.sysfiles\s", Options) Then
                Dim files As New SqliteCommand("SELECT @file AS filename", connection.Database)
                files.Parameters.AddWithValue("@file", OleDbConnection.ServerFile("master"))
                Return files
            End If
            Return New SqliteCommand(sql, connection.Database)
        End Function

        Private Shared Function NameIn(ByVal m As Match) As String
            Dim s As String = m.Groups("name").Value
            If s.StartsWith("[") Then s = s.Substring(1, s.Length - 2).Replace("]]", "]")
            Return s
        End Function

        Private Shared Function Literal(ByVal g As Group) As String
            Return g.Value.Replace("''", "'")
        End Function

        ''' <summary>
        ''' The connection setting of a backup file that must exist.
        ''' </summary>
        Private Shared Function MediaSetting(ByVal media As String) As String
            If Not IO.File.Exists(media) Then Throw New IO.FileNotFoundException("Cannot open backup device '" & media & "': the file does not exist", media)
            Return OleDbConnection.FileSetting(media)
        End Function

        ''' <summary>
        ''' Appends a backup set holding the database's file to the backup file; INIT first drops
        ''' the sets already there.
        ''' </summary>
        Private Shared Sub Backup(ByVal database As String, ByVal media As String, ByVal settings As String)
            Dim source As String = OleDbConnection.ServerFile(database)
            If Not IO.File.Exists(source) Then Throw New IO.FileNotFoundException("Database '" & database & "' does not exist", source)
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(IO.Path.GetFullPath(media))) Then
                Throw New IO.DirectoryNotFoundException("Cannot open backup device '" & media & "': the folder does not exist")
            End If
            Using c As New SqliteConnection(OleDbConnection.FileSetting(media))
                c.Open()
                Run(c, "CREATE TABLE IF NOT EXISTS backupset (position INTEGER PRIMARY KEY, database_name TEXT, start_date DATETIME, backup_name TEXT, logical_name TEXT, physical_name TEXT, content BLOB)")
                If Regex.IsMatch(settings, "\bINIT\b", Options) Then Run(c, "DELETE FROM backupset")
                Run(c, "INSERT INTO backupset (database_name, start_date, backup_name, logical_name, physical_name, content) VALUES (@p0, @p1, @p2, @p0, @p3, @p4)", _
                    database, DateTime.Now, database & " backup", source, IO.File.ReadAllBytes(source))
            End Using
        End Sub

        ''' <summary>
        ''' Writes the content of set FILE=n (default 1) to the database's file, or to the target
        ''' that a MOVE clause gives for the set's logical file name.
        ''' </summary>
        Private Shared Sub Restore(ByVal database As String, ByVal media As String, ByVal settings As String)
            Dim position As Integer = 1
            Dim m As Match = Regex.Match(settings, "\bFILE\s*=\s*(\d+)", Options)
            If m.Success Then position = CInt(m.Groups(1).Value)
            Dim content() As Byte
            Dim logicalName As String
            Using c As New SqliteConnection(MediaSetting(media))
                c.Open()
                Dim query As New SqliteCommand("SELECT content, logical_name FROM backupset WHERE position = @p0", c)
                query.Parameters.AddWithValue("@p0", position)
                Using r As SqliteDataReader = query.ExecuteReader()
                    If Not r.Read() Then Throw New ArgumentException("The backup file '" & media & "' holds no backup set " & position)
                    content = CType(r("content"), Byte())
                    logicalName = CStr(r("logical_name"))
                End Using
            End Using
            Dim target As String = OleDbConnection.ServerFile(database)
            For Each move As Match In Regex.Matches(settings, "MOVE\s+'(?<logical>(?:[^']|'')*)'\s+TO\s+'(?<file>(?:[^']|'')*)'", Options)
                If Literal(move.Groups("logical")) = logicalName Then target = Literal(move.Groups("file"))
            Next
            IO.File.WriteAllBytes(target, content)
        End Sub

        Private Shared Sub Run(ByVal c As SqliteConnection, ByVal statement As String, ByVal ParamArray values() As Object)
            Dim command As New SqliteCommand(statement, c)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            command.ExecuteNonQuery()
        End Sub
    End Class

    Public Class OleDbDataReader

        Private ReadOnly rows As SqliteDataReader

        Friend Sub New(ByVal r As SqliteDataReader)
            rows = r
        End Sub

        Public Function Read() As Boolean
            Return rows.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return rows(name)
            End Get
        End Property

        Public Sub Close()
            rows.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter

        Friend ReadOnly Adapter As SqliteDataAdapter

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Adapter = New SqliteDataAdapter(selectCommand.Prepare())
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal c As OleDbConnection)
            Me.New(New OleDbCommand(selectCommandText, c))
        End Sub

        Public Property ContinueUpdateOnError As Boolean
            Get
                Return Adapter.ContinueUpdateOnError
            End Get
            Set(ByVal value As Boolean)
                Adapter.ContinueUpdateOnError = value
            End Set
        End Property

        Public Function Fill(ByVal ds As DataSet, ByVal srcTable As String) As Integer
            Return Adapter.Fill(ds, srcTable)
        End Function

        Public Function Update(ByVal ds As DataSet, ByVal srcTable As String) As Integer
            Return Adapter.Update(ds, srcTable)
        End Function
    End Class

    ''' <summary>
    ''' Gives the adapter its insert, update and delete commands, made from its SELECT.
    ''' </summary>
    Public Class OleDbCommandBuilder

        Private ReadOnly builder As SqliteCommandBuilder

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            builder = New SqliteCommandBuilder(adapter.Adapter)
        End Sub

        Public Property QuotePrefix As String
            Get
                Return builder.QuotePrefix
            End Get
            Set(ByVal value As String)
                builder.QuotePrefix = value
            End Set
        End Property

        Public Property QuoteSuffix As String
            Get
                Return builder.QuoteSuffix
            End Get
            Set(ByVal value As String)
                builder.QuoteSuffix = value
            End Set
        End Property
    End Class

End Namespace
