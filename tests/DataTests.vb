Imports ClsBackOffice

Public Class DataTests
    Private ReadOnly objDB As New POSMySQL.POSControl.CDBUtil
    Private ReadOnly objCnn As MySqlConnection

    ''' <summary>
    ''' Seed runs before the connection opens, so every test starts from the same rows.
    ''' </summary>
    Public Sub New()
        Seed()
        objCnn = objDB.EstablishConnection()
    End Sub

    ''' <summary>
    ''' Joins at most the first three titles, highest NewsID first, with the news and staff filters
    ''' left at -1.
    ''' </summary>
    Private Function Titles(ByVal section As Integer, ByVal category As Integer, ByVal published As Integer) As String
        Return String.Join(",", ManageBackOffice.News_ListContent(objDB, objCnn, section, category, published, -1, -1).Select(Function(n) n.Title).Take(3))
    End Function

    <Fact>
    Public Sub FilterAtMinusOneMatchesAnyAndAValueNarrows()
        Assert.Equal(2, ManageBackOffice.News_ListSection(objDB, objCnn, -1).Count)
        Assert.Equal({"Football", "Tennis"}, ManageBackOffice.News_ListCategory(objDB, objCnn, 1, -1).Select(Function(c) c.CategoryTitle))
        Assert.Equal(11, ManageBackOffice.News_ListContent(objDB, objCnn, -1, -1, -1, -1, -1).Count)
        ' Section 1 holds items 1 and 2; descending ID order puts "Open final" (2) first.
        Assert.Equal("Open final,Cup final", Titles(1, -1, -1))
        Assert.Equal("Open final", Titles(-1, 2, -1))
        Assert.Equal("Stocks up,Cup final", Titles(-1, -1, 1))
        ' Filtering on NewsID 3 leaves exactly one row, so Single succeeds.
        Dim expired = ManageBackOffice.News_ListContent(objDB, objCnn, -1, -1, -1, 3, -1).Single()
        Assert.Equal(New Date(2020, 1, 1), expired.finishpublished)
        Assert.True(IsDBNull(ManageBackOffice.News_ListContent(objDB, objCnn, -1, -1, -1, 1, -1).Single().finishpublished))
    End Sub

    <Fact>
    Public Sub ActevateNewsFlipsTheStateItIsGivenBothWays()
        ' Item 1 is passed as published 1, so it becomes 0 and only item 3 stays published.
        ClsNews.ActevateNews(objDB, objCnn, 1, 1)
        Assert.Equal("Stocks up", Titles(-1, -1, 1))
        ' Item 2 is passed as 0, so it becomes 1; descending ID order then lists 3 before 2.
        ClsNews.ActevateNews(objDB, objCnn, 2, 0)
        Assert.Equal("Stocks up,Open final", Titles(-1, -1, 1))
    End Sub

    <Fact>
    Public Sub DeletedNewsRemovesTheItem()
        ClsNews.DeletedNews(objDB, objCnn, 2)
        Assert.Equal("Cup final", Titles(1, -1, -1))
    End Sub

    <Fact>
    Public Sub GetStaffHasNoRowForAnUnknownID()
        Assert.Equal("Alice", ClsNews.GetStaff(objDB, objCnn, 1).Rows(0)("StaffName"))
        ' Staff 9 exists only as item 3's InsertStaffID, not in the staff table.
        Assert.Equal(0, ClsNews.GetStaff(objDB, objCnn, 9).Rows.Count)
    End Sub
End Class
