' Dialog that sends typed SQL through the IDBConnectionProxy and shows the returned table with its
' row count and timing, or the error message in red. It also offers earlier successful queries as
' autocomplete. The recent list is tied to the proxy's connection string, loaded by the first
' PopulateAutoCompleteList call from OnLoad, extended after each success and saved when the form
' closes.
Imports System.Windows.Forms

Friend Class QueryForm
    Inherits System.Windows.Forms.Form

    Private mSource As IDBConnectionProxy
    ''' <summary>
    ''' This stays Nothing until PopulateAutoCompleteList first loads it; until then, queries
    ''' that succeed are not remembered.
    ''' </summary>
    Private mRecentList As MRUList

    Public Sub New(ByVal source As IDBConnectionProxy)
        MyBase.New()
        InitializeComponent()
        mSource = source
    End Sub

    Private Sub Execute()
        Dim qr As QueryResult = mSource.RunQuery(QueryTextBox.Text)
        If qr.Exception Is Nothing Then
            ResultGrid.DataSource = qr.ResultTable
            MessageLabel.ForeColor = Drawing.Color.Black
            ' E.g. one row in 12.5ms reads "1 row returned in 12.5ms:"; any other count uses
            ' "rows".
            MessageLabel.Text = String.Format("{0} {1} returned in {2}ms:", qr.ResultTable.Rows.Count, IIf(qr.ResultTable.Rows.Count = 1, "row", "rows"), qr.QueryTime.TotalMilliseconds)
            If mRecentList IsNot Nothing Then mRecentList.Add(QueryTextBox.Text)
            ' Refills autocomplete so the new query is offered at once; this also fetches the
            ' connection string from the proxy again.
            PopulateAutoCompleteList()
        Else
            ResultGrid.DataSource = Nothing
            MessageLabel.ForeColor = Drawing.Color.Red
            MessageLabel.Text = qr.Exception.Message.Replace(vbCrLf, " - ")
        End If

    End Sub

    Private Sub ExecuteButtonClickedHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecuteButton.Click
        ExecuteButton.Focus()
        Execute()
        QueryTextBox.Focus()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        QueryTextBox.SelectionStart = QueryTextBox.Text.Length

        PopulateAutoCompleteList()

        MyBase.OnLoad(e)

    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        Try
            ' Any save failure, including a list that never loaded, is ignored so closing
            ' continues.
            mRecentList.Save()
        Catch ex As Exception
        End Try
        MyBase.OnClosed(e)
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub PopulateAutoCompleteList()
        Try
            Dim cnStr As String = mSource.ConnectionString
            ' The list is loaded only once; later calls just rebuild the collection from it.
            If mRecentList Is Nothing Then mRecentList = MRUList.GetMRUList(cnStr)
            Dim source As New System.Windows.Forms.AutoCompleteStringCollection
            For Each s As String In mRecentList
                source.Add(s)
            Next
            QueryTextBox.AutoCompleteCustomSource = source
        Catch ex As Exception
            MessageBox.Show("Unable to populate autocomplete list: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
