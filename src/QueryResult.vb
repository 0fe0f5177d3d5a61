' Serializable carrier that GetData in the debuggee fills and the dialog reads, holding either a
' result table with its run time or the exception the query raised.
Imports System.Data

<Serializable()> Friend Class QueryResult

    Private mResultTable As DataTable
    Private mException As Exception
    ''' <summary>
    ''' Stays TimeSpan.Zero when the query failed.
    ''' </summary>
    Private mQueryTime As TimeSpan

    Public Property ResultTable() As DataTable
        Get
            Return mResultTable
        End Get
        Set(ByVal value As DataTable)
            mResultTable = value
        End Set
    End Property

    Public Property Exception() As Exception
        Get
            Return mException
        End Get
        Set(ByVal value As Exception)
            mException = value
        End Set
    End Property

    Public Property QueryTime() As TimeSpan
        Get
            Return mQueryTime
        End Get
        Set(ByVal value As TimeSpan)
            mQueryTime = value
        End Set
    End Property

End Class
