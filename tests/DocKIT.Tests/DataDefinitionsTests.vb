Imports DataDefinitions
Imports Xunit

''' <summary>
''' The rules of 002's collections that the queue, the metadata mapping and the import rest on.
''' </summary>
Public Class DataDefinitionsTests

    <Fact>
    Public Sub ColumnCollection_RefusesDuplicateKeyAndGivesNothingForMissing()
        Dim cols As New ColumnCollection
        cols.Add("Title", New OptionalValues With {.DefaultValue = "x"})
        ' Adding a key already present throws ArgumentException and keeps the first value, as the
        ' next assert shows.
        Assert.Throws(Of ArgumentException)(Sub() cols.Add("Title", New OptionalValues))
        Assert.Equal("x", CType(cols("Title"), OptionalValues).DefaultValue)
        ' Lookup by key is case-sensitive: "title" finds nothing and gives Nothing rather than
        ' throwing, and removing an absent key below does nothing, leaving the count at 1.
        Assert.Null(cols("title"))
        cols.Remove("Missing")
        Assert.Equal(1, cols.Count)
    End Sub

    <Fact>
    Public Sub DistinctLibraryCollection_IndexOfCountsFromOne()
        Dim libs As New DistinctLibraryCollection
        libs.Add("Shared Documents", False)
        libs.Add("New Lib", True)
        ' IndexOf counts from 1 while the indexer counts from 0, so the position is reduced by 1
        ' before indexing; a name not held gives -1.
        Assert.Equal(2, libs.IndexOf("New Lib"))
        Assert.True(libs(libs.IndexOf("New Lib") - 1).IsNew)
        Assert.Equal(-1, libs.IndexOf("Other"))
    End Sub

    <Fact>
    Public Sub ItemsAddedForImport_AddFindRemoveFirstMatchAndCopy()
        Dim items As New ItemsAddedForImport
        items.Add("/src/a.txt", "http://site/Docs", "Docs")
        items.Add("/src/b.txt", "http://site/Docs", "Docs")
        items.Add("/src/a.txt", "http://site/Docs", "Docs")
        ' All three parts must match: b is 2nd of a, b, a, and the same path and URL under library
        ' "Other" gives -1.
        Assert.Equal(2, items.IndexOf("/src/b.txt", "http://site/Docs", "Docs"))
        Assert.Equal(-1, items.IndexOf("/src/b.txt", "http://site/Docs", "Other"))
        ' Remove drops only the first a, leaving b, a; CopyTo then appends these after target's c,
        ' so target holds c, b, a and index 2 is a.
        items.Remove("/src/a.txt", "http://site/Docs", "Docs")
        Assert.Equal(2, items.Count)
        Assert.Equal("/src/b.txt", items(0).Path)
        Dim target As New ItemsAddedForImport
        target.Add("/src/c.txt", "http://site/Docs", "Docs")
        items.CopyTo(target)
        Assert.Equal(3, target.Count)
        Assert.Equal("/src/a.txt", target(2).Path)
    End Sub

    <Fact>
    Public Sub NewLibraryCollection_RemovesOnlyTheFirstOfAName()
        Dim libs As New NewLibraryCollection
        libs.Add("Reports", "http://site", "DocLib")
        libs.Add("Photos", "http://site", "PicLib")
        libs.Add("Reports", "http://site/sub", "DocLib")
        ' Of Reports, Photos, Reports only the first is removed, leaving Photos and then the
        ' sub-site Reports at position 2, index 1.
        libs.Remove("Reports")
        Assert.Equal(2, libs.Count)
        Assert.Equal(2, libs.IndexOf("Reports"))
        Assert.Equal("http://site/sub", libs(1).Path)
        Assert.Equal(-1, libs.IndexOf("Missing"))
    End Sub

    <Fact>
    Public Sub IsSame_IgnoresCaseAndTreatsTwoNothingsAsSame()
        ' IsSame ignores case, counts two Nothings as equal and a string against Nothing as
        ' different.
        Assert.True(IsSame("Shared Documents", "shared documents"))
        Assert.True(IsSame(Nothing, Nothing))
        Assert.False(IsSame("Docs", Nothing))
    End Sub

End Class
