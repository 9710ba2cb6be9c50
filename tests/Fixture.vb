' Both test classes reseed the one database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Fixture
    Public Const Site As String = "http://127.0.0.1:8080/"

    ''' <summary>
    ''' Sections Sport (1) and Economy (2); categories Football and Tennis in Sport, Markets in
    ''' Economy; items 1 "Cup final" (Football, enabled, no end date), 2 "Open final" (Tennis,
    ''' disabled, ends 2099), 3 "Stocks up" (Markets, enabled, expired, unknown staff) and
    ''' 4 to 11 "Note N" (Markets, disabled), so the grid's second page holds item 1 alone.
    ''' </summary>
    Public Sub Seed()
        Dim objDB As New POSMySQL.POSControl.CDBUtil
        Using objCnn = objDB.EstablishConnection()
            objDB.Execute("DELETE FROM staff; DELETE FROM news_section; DELETE FROM news_category; DELETE FROM news_content;
                INSERT INTO staff VALUES (1, 'Alice');
                INSERT INTO news_section VALUES (1, 'Sport'), (2, 'Economy');
                INSERT INTO news_category VALUES (1, 1, 'Football'), (2, 1, 'Tennis'), (3, 2, 'Markets');
                INSERT INTO news_content VALUES (1, 1, 1, 'Cup final', 1, NULL, 1), (2, 1, 2, 'Open final', 0, '2099-01-01', 1),
                    (3, 2, 3, 'Stocks up', 1, '2020-01-01', 9);
                INSERT INTO news_content SELECT seq, 2, 3, CONCAT('Note ', seq), 0, NULL, 1 FROM seq_4_to_11;", objCnn)
        End Using
    End Sub
End Module

''' <summary>A signed-in browser on Feed_News.aspx that posts the form back as a browser does.</summary>
Public Class Browser
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Public Html As String

    Public Sub New()
        Html = Client.GetStringAsync(Site & "Logout.aspx?StaffID=1").Result
    End Sub

    Public Function PostBack(ByVal target As String, Optional ByVal argument As String = "", Optional ByVal value As String = Nothing) As String
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = m.Groups(2).Value
        Next
        For Each m As Match In Regex.Matches(Html, "<select name=""(\w+)"".*?<option selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline)
            form(m.Groups(1).Value) = m.Groups(2).Value
        Next
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        If value IsNot Nothing Then form(target) = value
        Html = Client.PostAsync(Site & "Feed_News.aspx", New FormUrlEncodedContent(form)).Result.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>The grid row that shows the given title.</summary>
    Public Function Row(ByVal title As String) As String
        Return Regex.Match(Html, "<tr>(?:(?!</tr>).)*>" & title & "<.*?</tr>", RegexOptions.Singleline).Value
    End Function

    ''' <summary>Clicks the row's link button that shows the given text.</summary>
    Public Function Click(ByVal title As String, ByVal text As String) As String
        Return PostBack(Regex.Match(Row(title), "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & text & "<").Groups(1).Value)
    End Function
End Class
