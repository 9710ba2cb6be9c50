Namespace ClsBackOffice
    Public Class News_SectionData
        Public Property SectionID As Integer
        Public Property SectionTitle As String
    End Class

    Public Class News_CategoryData
        Public Property CategoryID As Integer
        Public Property CategoryTitle As String
    End Class

    Public Class News_ContentData
        Public Property NewsID As Integer
        Public Property Title As String
        Public Property SectionTitle As String
        Public Property CategoryTitle As String
        Public Property published As Integer
        ' Both stay DBNull when the column is null, as the grid's RowDataBound expects.
        Public Property finishpublished As Object
        Public Property InsertStaffID As Object
    End Class

    ''' <summary>Lists for the news pages; -1 in any filter means "any".</summary>
    Public Class ManageBackOffice

        Public Shared Function News_ListSection(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sectionID As Integer) As List(Of News_SectionData)
            Dim objl As New List(Of News_SectionData)
            For Each dr As DataRow In objDB.List("SELECT SectionID, SectionTitle FROM news_section WHERE @p0 = -1 OR SectionID = @p0 ORDER BY SectionID", objCnn, sectionID).Rows
                objl.Add(New News_SectionData With {.SectionID = dr("SectionID"), .SectionTitle = dr("SectionTitle")})
            Next
            Return objl
        End Function

        ''' <summary>
        ''' The two filters are ANDed. For example, (1, -1) returns every category of section 1 in
        ''' CategoryID order, and (-1, 2) returns category 2 whatever its section.
        ''' </summary>
        Public Shared Function News_ListCategory(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sectionID As Integer, ByVal categoryID As Integer) As List(Of News_CategoryData)
            Dim objl As New List(Of News_CategoryData)
            For Each dr As DataRow In objDB.List("SELECT CategoryID, CategoryTitle FROM news_category WHERE (@p0 = -1 OR SectionID = @p0) AND (@p1 = -1 OR CategoryID = @p1) ORDER BY CategoryID", objCnn, sectionID, categoryID).Rows
                objl.Add(New News_CategoryData With {.CategoryID = dr("CategoryID"), .CategoryTitle = dr("CategoryTitle")})
            Next
            Return objl
        End Function

        Public Shared Function News_ListContent(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal sectionID As Integer, ByVal categoryID As Integer, ByVal published As Integer, ByVal newsID As Integer, ByVal insertStaffID As Integer) As List(Of News_ContentData)
            Dim objl As New List(Of News_ContentData)
            ' The inner joins leave out any item whose section or category row is missing. The
            ' five arguments bind @p0 to @p4 in order. Results come highest NewsID first: with
            ' published 1 and the rest -1, the published items are listed newest ID first.
            For Each dr As DataRow In objDB.List("SELECT n.NewsID, n.Title, s.SectionTitle, c.CategoryTitle, n.published, n.finishpublished, n.InsertStaffID" &
                    " FROM news_content n JOIN news_section s ON s.SectionID = n.SectionID JOIN news_category c ON c.CategoryID = n.CategoryID" &
                    " WHERE (@p0 = -1 OR n.SectionID = @p0) AND (@p1 = -1 OR n.CategoryID = @p1) AND (@p2 = -1 OR n.published = @p2)" &
                    " AND (@p3 = -1 OR n.NewsID = @p3) AND (@p4 = -1 OR n.InsertStaffID = @p4) ORDER BY n.NewsID DESC",
                    objCnn, sectionID, categoryID, published, newsID, insertStaffID).Rows
                ' finishpublished and InsertStaffID are copied as raw objects, so a null column
                ' arrives as DBNull rather than failing a conversion.
                objl.Add(New News_ContentData With {.NewsID = dr("NewsID"), .Title = dr("Title"), .SectionTitle = dr("SectionTitle"), .CategoryTitle = dr("CategoryTitle"),
                                                   .published = dr("published"), .finishpublished = dr("finishpublished"), .InsertStaffID = dr("InsertStaffID")})
            Next
            Return objl
        End Function
    End Class

    Public Class ClsNews

        ''' <summary>Gives the item the other published state than the one passed, its current one.</summary>
        Public Shared Sub ActevateNews(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal newsID As Integer, ByVal published As Integer)
            ' The stored state is never read: the new value is 1 minus the passed one. Passing 1
            ' stores 0 and passing 0 stores 1, so the caller must pass the item's current state.
            ' newsID binds @p0 and published binds @p1, although @p1 comes first in the SQL text.
            objDB.Execute("UPDATE news_content SET published = 1 - @p1 WHERE NewsID = @p0", objCnn, newsID, published)
        End Sub

        Public Shared Sub DeletedNews(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal newsID As Integer)
            ' An ID with no row affects zero rows and raises no error.
            objDB.Execute("DELETE FROM news_content WHERE NewsID = @p0", objCnn, newsID)
        End Sub

        Public Shared Function GetStaff(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer) As DataTable
            ' An unknown staffID gives a table with no rows, so callers must check Rows.Count
            ' before reading Rows(0).
            Return objDB.List("SELECT StaffName FROM staff WHERE StaffID = @p0", objCnn, staffID)
        End Function
    End Class
End Namespace
