Imports System.Data

''' <summary>
''' Represents an interface to a dynamically created database connection.
''' </summary>
''' <remarks>This exists separately from IDbConnection because IDbConnection features methods that are not serializable.</remarks>
Friend Interface IDBConnectionProxy

    ReadOnly Property ConnectionString() As String

    ''' <summary>
    ''' Runs the ad hoc SQL text and hands the outcome back as a QueryResult for display.
    ''' </summary>
    Function RunQuery(ByVal sql As String) As QueryResult

End Interface
