<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Mono's registry and the database stand-in's data folder in temp folders, and small reads and
''' writes of the stand-in's SQLite files.
''' </summary>
Friend Module Env
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "dbutil-tests-" & Guid.NewGuid().ToString("N"))

    Sub New()
        ' Mono reads this at the first registry call.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"))
    End Sub

    ''' <summary>
    ''' Points the data folder at a new folder and creates database name in it.
    ''' </summary>
    Function NewDatabase(ByVal name As String, ByVal ParamArray statements() As String) As String
        Dim folder As String = Path.Combine(Root, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("DBUTIL_DATA", folder)
        Sql(name, statements)
        Return folder
    End Function

    Sub Sql(ByVal database As String, ByVal ParamArray statements() As String)
        Using c As New SqliteConnection("Data Source=" & DataFile(database))
            c.Open()
            For Each s As String In statements
                Call New SqliteCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The rows of a query, each as its values joined by commas.
    ''' </summary>
    Function Rows(ByVal database As String, ByVal query As String) As String()
        Dim t As New DataTable
        Using c As New SqliteConnection("Data Source=" & DataFile(database))
            Call New SqliteDataAdapter(query, c).Fill(t)
        End Using
        Return t.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    Function DataFile(ByVal database As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("DBUTIL_DATA"), database & ".mdf")
    End Function

    ''' <summary>
    ''' Stores the connection string where Form1 reads it (Nothing: none), then shows Form1.
    ''' </summary>
    Function StartMain(ByVal connectionString As String) As Form1
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\RenroTia\adTempus", False)
        If connectionString IsNot Nothing Then
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\RenroTia\adTempus\Database").SetValue("connectionString", connectionString)
        End If
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    Function SqlServer(ByVal database As String) As String
        Return "Provider=SQLOLEDB;server=localhost;database=" & database & ";integrated security=SSPI"
    End Function

    Function Status(ByVal f As Form1) As String
        Return f.StatusBar1.Panels(0).Text
    End Function
End Module

''' <summary>
''' Answers the modal windows that a job opens, one step each in the order they open: a button's
''' text for a message box, a path for a file dialog, or an action for one of the program's own
''' dialogs. A window that opens when no step is left is closed. Captions records every window.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly steps As New Queue(Of Object)
    Private ReadOnly handled As New List(Of Form)
    Public ReadOnly Captions As New List(Of String)
    Public Failure As Exception
    Private stopped As Boolean

    Public Sub New(ByVal ParamArray answers() As Object)
        For Each a As Object In answers
            steps.Enqueue(a)
        Next
        Watch()
    End Sub

    ' Each step runs in a timer of its own, so that the windows it opens are answered by the next.
    Private Sub Watch()
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not handled.Contains(x))
                               If stopped Then t.Stop()
                               If f Is Nothing OrElse stopped Then Return
                               t.Stop()
                               handled.Add(f)
                               Captions.Add(f.Text)
                               Dim s As Object = If(steps.Count > 0, steps.Dequeue(), Nothing)
                               Watch()
                               Try
                                   Answer(f, s)
                               Catch ex As Exception
                                   ' Closing what is open lets the job, and the test, go on.
                                   Failure = ex
                                   For Each h As Form In handled.AsEnumerable().Reverse()
                                       h.Close()
                                   Next
                               End Try
                           End Sub
        t.Start()
    End Sub

    Private Shared Sub Answer(ByVal f As Form, ByVal s As Object)
        Dim buttons = f.Controls.OfType(Of Button)()
        If s Is Nothing Then
            f.Close()
        ElseIf TypeOf s Is [Delegate] Then
            CType(s, [Delegate]).DynamicInvoke(f)
        ElseIf f.GetType().DeclaringType Is GetType(CommonDialog) Then
            ' Mono's file dialog: the file name box is the upper of its two plain combo boxes.
            f.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = CStr(s)
            buttons.First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
        Else
            buttons.First(Function(b) b.Text.Replace("&", "") = CStr(s)).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Fails if a step failed or was not used.
    ''' </summary>
    Public Sub Check()
        Dispose()
        If Failure IsNot Nothing Then Throw New Exception("A dialog step failed", Failure)
        Assert.Empty(steps)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        stopped = True
    End Sub
End Class
