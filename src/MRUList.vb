' Keeps up to ten distinct query texts for each connection string, oldest first, and stores every
' connection's list together in one file in the user's isolated storage. GetMRUList loads all
' lists and returns the matching one, or a new empty one that is not stored until Save. Save
' reloads the file, replaces only this connection's entry and rewrites the whole file. The file
' holds a list count, then each list's connection string, item count and items, so the reading
' loop must follow the writing order exactly.
Imports System.IO.IsolatedStorage
Imports System.Runtime
Imports System.IO

<Serializable()> _
Public Class MRUList
    Implements IEnumerable(Of String)

    Private ReadOnly mConnectionString As String
    Private mList As New List(Of String)

    Private Const MAX_ITEMS As Integer = 10

    Public Shared Function GetMRUList(ByVal connectionString As String) As MRUList

        Dim allItems As Dictionary(Of String, MRUList) = GetMRULists()

        If allItems.ContainsKey(connectionString) Then
            Return allItems(connectionString)
        Else
            Dim list As MRUList = New MRUList(connectionString)
            allItems.Add(list.ConnectionString, list)
            Return list
        End If

    End Function

    Private Shared Function GetMRULists() As Dictionary(Of String, MRUList)
        ' Any read failure, such as a missing or truncated file, yields an empty set, so the next
        ' save rewrites the file with only the list being saved.
        Try
            Using store As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForDomain()
                Using ismrufile As New IsolatedStorageFileStream("DBVisualizer.dat", FileMode.Open,
                                                                 FileAccess.Read, store)
                    Dim reader As New BinaryReader(ismrufile)
                    Dim lists As New Dictionary(Of String, MRUList)
                    For listIndex As Integer = 1 To reader.ReadInt32()
                        Dim list As New MRUList(reader.ReadString())
                        For itemIndex As Integer = 1 To reader.ReadInt32()
                            list.mList.Add(reader.ReadString())
                        Next
                        ' Indexer assignment lets a repeated connection string in the file replace
                        ' the earlier list instead of throwing.
                        lists(list.ConnectionString) = list
                    Next
                    Return lists
                End Using
            End Using
        Catch ex As Exception
            'Don't throw - has probably not yet been created yet
            Return New Dictionary(Of String, MRUList)
        End Try
    End Function

    Private Shared Sub SaveList(ByVal list As MRUList)

        ' Reloading just before writing keeps lists that other connections have saved since this
        ' one was loaded.
        Dim allItems As Dictionary(Of String, MRUList) = GetMRULists()
        allItems(list.ConnectionString) = list
        SaveMRULists(allItems)

    End Sub

    Private Shared Sub SaveMRULists(ByVal lists As Dictionary(Of String, MRUList))

        Using store As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForDomain()
            Dim ismrufile As Stream = New IsolatedStorageFileStream("DBVisualizer.dat",
                                                                    FileMode.Create, FileAccess.Write, store)
            Using (ismrufile)

                Dim writer As New BinaryWriter(ismrufile)
                writer.Write(lists.Count)
                For Each list As MRUList In lists.Values
                    writer.Write(list.ConnectionString)
                    writer.Write(list.mList.Count)
                    For Each item As String In list.mList
                        writer.Write(item)
                    Next
                Next
                writer.Flush()

            End Using
        End Using

    End Sub

    Private Sub New(ByVal connectionString As String)

        If String.IsNullOrEmpty(connectionString) Then
            Throw New ArgumentNullException("connectionString")
        End If

        mConnectionString = connectionString

    End Sub

    ReadOnly Property ConnectionString() As String
        Get
            Return mConnectionString
        End Get
    End Property

    Public Sub Save()
        SaveList(Me)
    End Sub

    Public Sub Add(ByVal queryText As String)

        ' A repeated query is ignored and keeps its old position.
        If mList.Contains(queryText) Then Exit Sub

        ' A full list drops its oldest entry first: with ten items, TrimList(9) removes one from
        ' the front and the new query becomes the tenth.
        If mList.Count >= MAX_ITEMS Then
            TrimList(MAX_ITEMS - 1)
        End If

        mList.Add(queryText)

    End Sub

    Private Sub TrimList(ByVal maxItems As Integer)
        Dim count As Integer = mList.Count
        ' Removes count - maxItems entries from the front; e.g. count 10 and maxItems 9 runs once,
        ' and a count at or below maxItems removes none.
        For index As Integer = 0 To count - maxItems - 1
            mList.RemoveAt(0)
        Next
    End Sub

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of String) Implements System.Collections.Generic.IEnumerable(Of String).GetEnumerator
        Return mList.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mList.GetEnumerator()
    End Function

End Class
