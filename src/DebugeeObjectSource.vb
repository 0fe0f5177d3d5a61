' Runs in the debugged process and answers the visualizer dialog against the inspected
' DbConnection. TransferData only stores the incoming SQL in mSQL. The next GetData runs that SQL,
' reads every row into a DataTable and returns a QueryResult, or returns the connection string
' when no SQL is pending. GetData always clears mSQL, so each transferred statement runs at most
' once.
Imports System.IO
Imports System.Data
Imports System.Data.Common
Imports System.Diagnostics
Imports Microsoft.VisualStudio

Friend Class DebugeeObjectSource
    Inherits DebuggerVisualizers.VisualizerObjectSource

    Private mSQL As String

    Private Shared Function ExecuteSQL(ByVal connection As DbConnection,
                                       ByVal sql As String) As DataTable

        Using command As DbCommand = connection.CreateCommand()
            command.CommandText = sql

            Using dr As DbDataReader = command.ExecuteReader()
                Return ReadTable(dr)
            End Using

        End Using

    End Function

    Private Shared Function ReadTable(ByVal reader As DbDataReader) As DataTable

        Dim table As DataTable = New DataTable()
        ' Binary remoting format makes the table serialize more compactly than the default XML
        ' format when the result is sent back.
        table.RemotingFormat = SerializationFormat.Binary

        CreateColumns(reader, table)

        While reader.Read()

            Dim row As DataRow = table.NewRow()

            For i As Integer = 0 To reader.FieldCount - 1
                row(i) = reader(i)
            Next

            table.Rows.Add(row)

        End While

        Return table

    End Function

    Private Shared Sub CreateColumns(ByVal reader As DbDataReader,
                                     ByVal table As DataTable)

        For i As Integer = 0 To reader.FieldCount - 1
            ' Columns get only a name, so they take DataTable's default String type; a repeated
            ' name makes Add throw, which GetData reports as the query's exception.
            table.Columns.Add(reader.GetName(i))
        Next

    End Sub

    Public Overrides Sub TransferData(ByVal target As Object, incomingData As Stream, outgoingData As Stream)
        mSQL = GetStringFromStream(incomingData)
    End Sub

    Public Overrides Sub GetData(ByVal target As Object, ByVal outgoingData As System.IO.Stream)

        Dim result As QueryResult = New QueryResult()

        Try


            If Not (String.IsNullOrEmpty(mSQL)) Then
                Try
                    Dim sw As Stopwatch = Stopwatch.StartNew()
                    Dim dt As DataTable = ExecuteSQL(DirectCast(target, DbConnection), mSQL)
                    sw.Stop()

                    result.ResultTable = dt
                    result.QueryTime = sw.Elapsed

                Catch ex As Exception
                    ' The error goes back inside the result rather than being thrown, so the
                    ' dialog can show its message.
                    result.Exception = ex
                End Try


                ' Get the QueryResult back to the VS IDE.
                MyBase.GetData(result, outgoingData)
            Else
                ' Return the connection string:
                MyBase.GetData(CType(target, DbConnection).ConnectionString, outgoingData)
            End If

        Finally
            mSQL = Nothing
        End Try

    End Sub

    Private Function GetStringFromStream(ByVal stream As Stream) As String

        Using sr As New StreamReader(stream)
            Return sr.ReadToEnd
        End Using
    End Function

End Class
