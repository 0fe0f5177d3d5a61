Imports DalriTro.Diagnostics.DBVisualizer
Imports Xunit

Public Class MRUListTests

    ''' <summary>
    ''' Each call makes a new random connection string, so no two tests share a list, and neither do
    ''' the two lists in SavingOneListKeepsTheOthers.
    ''' </summary>
    Private Shared Function NewConnectionString() As String
        Return "Data Source=" & Guid.NewGuid().ToString() & ".db"
    End Function

    <Fact>
    Public Sub ARepeatedQueryIsIgnored()
        Dim list As MRUList = MRUList.GetMRUList(NewConnectionString())
        list.Add("SELECT 1")
        list.Add("SELECT 2")
        ' The repeat is expected to leave the order unchanged: "SELECT 1" stays in first place
        ' rather than moving to the end.
        list.Add("SELECT 1")
        Assert.Equal({"SELECT 1", "SELECT 2"}, list.ToArray())
    End Sub

    <Fact>
    Public Sub TheEleventhQueryDropsTheOldest()
        Dim list As MRUList = MRUList.GetMRUList(NewConnectionString())
        ' Eleven adds against a limit of ten: "SELECT 1", added first, is the one expected to drop
        ' out, leaving "SELECT 2" first and "SELECT 11" last.
        For i As Integer = 1 To 11
            list.Add("SELECT " & i)
        Next
        Assert.Equal(10, list.Count())
        Assert.Equal("SELECT 2", list.First())
        Assert.Equal("SELECT 11", list.Last())
    End Sub

    <Fact>
    Public Sub SavingOneListKeepsTheOthers()
        Dim first As MRUList = MRUList.GetMRUList(NewConnectionString())
        first.Add("SELECT 1")
        first.Save()
        Dim second As MRUList = MRUList.GetMRUList(NewConnectionString())
        second.Add("SELECT 2")
        second.Save()
        ' Both lists are fetched again by connection string after both saves, so this checks that
        ' the second Save left the first list's entry in place.
        Assert.Equal({"SELECT 1"}, MRUList.GetMRUList(first.ConnectionString).ToArray())
        Assert.Equal({"SELECT 2"}, MRUList.GetMRUList(second.ConnectionString).ToArray())
    End Sub

End Class
