''' <summary>
''' Drives the running Feed_News.aspx page over HTTP through Browser and checks the returned HTML.
''' Each test instance reseeds the database, then Browser signs in as staff 1, so Page.Html starts
''' as the page's first response. PostBack copies hidden fields and selected drop-down values from
''' the previous response, so a filter stays applied until it is changed; this is why the category
''' is set back to -1 before filtering by state. Click posts a row's link button found by its text,
''' and Row then reads the refreshed HTML.
''' </summary>
Public Class PageTests
    Private ReadOnly Page As Browser

    Public Sub New()
        Seed()
        Page = New Browser
    End Sub

    <Fact>
    Public Sub ListsItemsWithSectionCategoryStateEndDateAndStaff()
        Dim row = Page.Row("Open final")
        For Each part In {"Sport", "Tennis", "2099-01-01", "Alice", "crossbl.gif", ">Enable<"}
            Assert.Contains(part, row)
        Next
        row = Page.Row("Stocks up")
        For Each part In {"Economy", "Markets", "2020-01-01", "Expired", "class=""aspNetDisabled"">-</a>"}
            Assert.Contains(part, row)
        Next
        Assert.DoesNotContain("Alice", row)
    End Sub

    <Fact>
    Public Sub SessionWithoutStaffIDGoesToLogout()
        Using client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
            Dim response = client.GetAsync(Site & "Feed_News.aspx").Result
            Assert.Equal(HttpStatusCode.Found, response.StatusCode)
            Assert.Equal("/Logout.aspx", response.Headers.Location.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub SectionNarrowsCategoriesAndGrid()
        Dim html = Page.PostBack("ddlSection", value:="1")
        Assert.Contains(">Tennis</option>", html)
        Assert.DoesNotContain("Markets", html)
        Assert.Contains("Cup final", html)
    End Sub

    <Fact>
    Public Sub CategoryAndStateFilterTheGrid()
        Dim html = Page.PostBack("ddlCategory", value:="2")
        Assert.Contains("Open final", html)
        Assert.DoesNotContain("Stocks up", html)
        Page.PostBack("ddlCategory", value:="-1")
        html = Page.PostBack("ddlActivated", value:="1")
        Assert.Contains("Stocks up", html)
        Assert.Contains("Cup final", html)
        Assert.DoesNotContain("Note", html)
    End Sub

    <Fact>
    Public Sub EnableAndDisableFlipAnItem()
        Page.Click("Open final", "Enable")
        Assert.Contains(">Disable<", Page.Row("Open final"))
        Page.Click("Open final", "Disable")
        Assert.Contains(">Enable<", Page.Row("Open final"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesAnItem()
        Page.Click("Stocks up", "Delete")
        Assert.DoesNotContain("Stocks up", Page.Html)
        Assert.Contains("Open final", Page.Html)
    End Sub

    <Fact>
    Public Sub PagerMovesBetweenPages()
        ' Item 1 has the lowest of eleven IDs, so newest-first order leaves it alone on page 2;
        ' "Page$N" is the pager's postback argument.
        Assert.DoesNotContain("Cup final", Page.Html)
        Assert.Contains("Cup final", Page.PostBack("gvResult", "Page$2"))
        Assert.Contains("Note 11", Page.PostBack("gvResult", "Page$1"))
    End Sub
End Class
