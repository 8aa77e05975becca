Imports DormeVex

''' <summary>
''' Tests that a directory list returns items by name and by position, maps attribute bits to flags,
''' keeps insertion order, rejects duplicate names and empties on Clear.
''' </summary>
Public Class cDirListTest
    <Fact>
    Public Sub ListsItemsByNameAndPosition()
        Dim list As New cDirList
        Dim created As New Date(2026, 1, 2)
        ' &H21 sets the archive (&H20) and read-only (&H01) bits, and the third date is what
        ' LastWriteTime returns.
        Dim added As cDirItem = list.Add(&H21, created, created.AddDays(1), created.AddDays(2), 120, "a.csv")
        list.Add(&H12, created, created, created, 0, "logs")
        Assert.Equal(2, list.Count)
        Dim a As cDirItem = list.Item("a.csv")
        Assert.Same(added, a)
        Assert.True(a.Archive And a.ReadOnly_Renamed)
        Assert.False(a.Directory Or a.Hidden)
        Assert.Equal(created.AddDays(2), a.LastWriteTime)
        Assert.Equal(120, a.FileSize)
        ' Index 2 returns the second item added, so positions start at one.
        Dim logs As cDirItem = list.Item(2)
        Assert.True(logs.Directory And logs.Hidden)
        Assert.False(logs.Archive)
        Assert.Equal({"a.csv", "logs"}, list.Cast(Of cDirItem).Select(Function(i) i.Filename))
        ' A second "a.csv" must raise ArgumentException or a subclass, so names act as unique
        ' keys.
        Assert.ThrowsAny(Of ArgumentException)(Sub() list.Add(0, created, created, created, 1, "a.csv"))
        list.Clear()
        Assert.Equal(0, list.Count)
    End Sub
End Class
