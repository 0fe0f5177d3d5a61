Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The jobs, run as the debugger runs them: the host in stubs/ shows the visualizer that the
''' example finds through its DebuggerVisualizer attribute, on a new SQLite database each time.
''' </summary>
Public Class VisualizerTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test opens its own new database file in
    ''' the temp folder and disposes it afterwards.
    ''' </summary>
    Private ReadOnly mConnection As DbConnection

    Public Sub New()
        mConnection = DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
        mConnection.ConnectionString = "Data Source=" & Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
        mConnection.Open()
        ' INTEGER PRIMARY KEY assigns ids 1 and 2 to Ann and Bob, which gives the row counts and
        ' the id = 1 lookup used below.
        Using command As DbCommand = mConnection.CreateCommand()
            command.CommandText = "CREATE TABLE people (id INTEGER PRIMARY KEY, name TEXT)"
            command.ExecuteNonQuery()
            command.CommandText = "INSERT INTO people (name) VALUES (@name)"
            Dim name As DbParameter = command.CreateParameter()
            name.ParameterName = "@name"
            ' One parameter is reused: only its Value changes on each pass, and the insert runs
            ' once per name.
            command.Parameters.Add(name)
            For Each value As String In {"Ann", "Bob"}
                name.Value = value
                command.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the dialog, lets script use it once it is up, then clicks Close.
    ''' </summary>
    Private Sub WithDialog(ByVal script As Action(Of Form))
        ' Assertion failures inside the Idle handler are caught here so that Close still gets
        ' clicked. They are rethrown once ShowVisualizer returns, with the original as
        ' InnerException.
        Dim failure As Exception = Nothing
        Dim handler As EventHandler = Nothing
        ' The handler is declared before it is assigned so the lambda can remove itself. Idle
        ' fires repeatedly, but the script must run only once, when the modal dialog first goes
        ' idle.
        handler = Sub()
                      RemoveHandler Application.Idle, handler
                      Dim form As Form = Application.OpenForms("QueryForm")
                      Try
                          script(form)
                      Catch ex As Exception
                          failure = ex
                      End Try
                      ' Close is clicked even if the script failed. Without it the modal dialog
                      ' never returns and the test hangs.
                      Find(Of Button)(form, "CloseButton").PerformClick()
                  End Sub
        AddHandler Application.Idle, handler
        ' This blocks inside the dialog's modal loop, which is where the Idle handler runs.
        Example.Program.HostFor(mConnection).ShowVisualizer()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        ' Nested controls are searched too. The first match is used, and a missing name throws on
        ' the empty array.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Run(ByVal form As Form, ByVal sql As String)
        Find(Of TextBox)(form, "QueryTextBox").Text = sql
        Find(Of Button)(form, "ExecuteButton").PerformClick()
    End Sub

    <Fact>
    Public Sub OpeningShowsTheDefaultQuery()
        WithDialog(Sub(form)
                       Dim query As TextBox = Find(Of TextBox)(form, "QueryTextBox")
                       Assert.Equal("SELECT * FROM ", query.Text)
                       ' The caret is expected at the end of the default text, ready for a table
                       ' name.
                       Assert.Equal(query.Text.Length, query.SelectionStart)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AQueryShowsItsRowsAndTheirCount()
        WithDialog(Sub(form)
                       Dim label As Label = Find(Of Label)(form, "MessageLabel")
                       Run(form, "SELECT * FROM people")
                       Assert.Equal(2, Find(Of DataGridView)(form, "ResultGrid").Rows.Count)
                       Assert.StartsWith("2 rows returned in ", label.Text)
                       Assert.Equal(Drawing.Color.Black, label.ForeColor)
                       Run(form, "SELECT name FROM people WHERE id = 1")
                       Assert.Equal("Ann", Find(Of DataGridView)(form, "ResultGrid").Rows(0).Cells("name").Value)
                       ' One row gives the singular "row", where two rows gave "rows".
                       Assert.StartsWith("1 row returned in ", label.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AFailingQueryShowsItsErrorAndIsNotRemembered()
        WithDialog(Sub(form)
                       Dim label As Label = Find(Of Label)(form, "MessageLabel")
                       Run(form, "SELECT * FROM people")
                       Run(form, "SELECT * FROM nosuch")
                       ' The failed query is expected to clear the grid, even though the query
                       ' before it filled it.
                       Assert.Equal(0, Find(Of DataGridView)(form, "ResultGrid").Rows.Count)
                       Assert.Equal(Drawing.Color.Red, label.ForeColor)
                       Assert.Contains("no such table: nosuch", label.Text)
                       Assert.DoesNotContain(vbLf, label.Text)
                       ' The text box's autocomplete source is the dialog's list of remembered
                       ' queries.
                       Dim recent As AutoCompleteStringCollection = Find(Of TextBox)(form, "QueryTextBox").AutoCompleteCustomSource
                       Assert.True(recent.Contains("SELECT * FROM people"))
                       Assert.False(recent.Contains("SELECT * FROM nosuch"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub AQueryThatWorkedIsOfferedWhenTheDialogOpensAgain()
        ' A new host and a new visualizer are created on the same connection, so the query offered
        ' must outlive the first dialog.
        WithDialog(Sub(form) Run(form, "SELECT name FROM people"))
        WithDialog(Sub(form)
                       Assert.True(Find(Of TextBox)(form, "QueryTextBox").AutoCompleteCustomSource.Contains("SELECT name FROM people"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub AfterAFailedQueryTheConnectionStringComesBack()
        ' The host is driven directly, with no dialog. TransferData passes the UTF-8 query bytes
        ' to the object source along with a new empty output stream.
        Dim host As Microsoft.VisualStudio.DebuggerVisualizers.VisualizerHost = Example.Program.HostFor(mConnection)
        host.TransferData(New MemoryStream(Encoding.UTF8.GetBytes("SELECT * FROM nosuch")))
        Assert.IsNotType(Of String)(host.GetObject())
        Assert.Equal(mConnection.ConnectionString, host.GetObject())
    End Sub

End Class
