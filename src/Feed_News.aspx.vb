' Back-office page that lists news items in a paged grid, filtered by section, category and an
' activation drop-down, and lets staff switch an item's published flag or delete it. Page_Load
' opens a MySQL connection on every request. On first load it fills the section list, then the
' category list for the chosen section, then the grid, in that order because each step reads the
' selected values of the lists before it. Changing a filter or the grid page, or running a row
' command, rebinds the grid through ShowNews. RowDataBound stamps each row's buttons with the
' row's position, and RowCommand later uses that position to find the row and its key.
Imports System.Drawing
Imports System.Web.UI.WebControls

Partial Public Class Feed_News
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The database helper and connection are shared by every handler; the connection is assigned
    ''' in Page_Load and closed in Page_Unload, so handlers that run after Load can use it.
    ''' </summary>
    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim objCnn As New MySql.Data.MySqlClient.MySqlConnection
    ''' <summary>
    ''' Counts data rows as RowDataBound runs and starts at 0 for each request's page instance, so
    ''' the numbers written to CommandArgument match positions in gvResult.Rows only when the grid
    ''' is bound once per request.
    ''' </summary>
    Private Index As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If User.Identity.IsAuthenticated <= 0 Then
            ' A session without a positive StaffID is sent to the logout page.
            If Session("StaffID") <= 0 Then
                Response.Redirect("../Logout.aspx")
            End If
            ' Opened on postbacks too, because the event handlers that run after Load query the
            ' database; on postback the drop-down contents come back from view state instead of
            ' being reloaded.
            objCnn = objDB.EstablishConnection()
            If Not Page.IsPostBack Then
                GetSection()
                GetCategory()
                ShowNews()
            End If
        End If
    End Sub

    Sub GetSection()
        Dim objl As New List(Of ClsBackOffice.News_SectionData)
        objl = ClsBackOffice.ManageBackOffice.News_ListSection(objDB, objCnn, -1)
        ddlSection.DataTextField = "SectionTitle"
        ddlSection.DataValueField = "SectionID"
        ddlSection.DataSource = objl
        ddlSection.DataBind()
        ' The placeholder is inserted after binding, so with nothing chosen SelectedValue is -1,
        ' which GetCategory and ShowNews pass on as the section filter.
        ddlSection.Items.Insert(0, " -- Select -- ")
        ddlSection.Items(0).Value = -1
    End Sub

    Sub GetCategory()
        Dim objl As New List(Of ClsBackOffice.News_CategoryData)
        ' Depends on GetSection having run first, since the category list is filtered by the
        ' section currently selected.
        objl = ClsBackOffice.ManageBackOffice.News_ListCategory(objDB, objCnn, ddlSection.SelectedValue, -1)
        ddlCategory.DataTextField = "CategoryTitle"
        ddlCategory.DataValueField = "CategoryID"
        ddlCategory.DataSource = objl
        ddlCategory.DataBind()
        ddlCategory.Items.Insert(0, " -- Select -- ")
        ddlCategory.Items(0).Value = -1
    End Sub

    ''' <summary>
    ''' Rebuilds the categories for the new section, which resets the category choice to the -1
    ''' placeholder before the grid is refreshed, so a category from the old section is not kept as
    ''' a filter.
    ''' </summary>
    Protected Sub ddlSection_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlSection.SelectedIndexChanged
        Dim objl As New List(Of ClsBackOffice.News_CategoryData)
        objl = ClsBackOffice.ManageBackOffice.News_ListCategory(objDB, objCnn, ddlSection.SelectedValue, -1)
        ddlCategory.DataTextField = "CategoryTitle"
        ddlCategory.DataValueField = "CategoryID"
        ddlCategory.DataSource = objl
        ddlCategory.DataBind()
        ddlCategory.Items.Insert(0, " -- เลือกกลุ่มข่าว -- ")
        ddlCategory.Items(0).Value = -1
        ShowNews()
    End Sub

    Protected Sub ddlCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCategory.SelectedIndexChanged
        ShowNews()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Closes the connection opened in Page_Load at the end of each request.
        objCnn.Close()
    End Sub

    Protected Sub gvResult_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gvResult.PageIndexChanging
        ' The new page index must be set before rebinding, or the grid would redraw the old page.
        gvResult.PageIndex = e.NewPageIndex
        ShowNews()
    End Sub

    Protected Sub gvResult_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gvResult.RowCommand
        Dim intNewsID As Integer
        ' Pager links raise RowCommand too, with a page number as argument; PageIndexChanging handles them.
        If e.CommandName = "Page" Then Exit Sub
        ' CommandArgument is the row position written by RowDataBound; for example, the third data
        ' row on the current page carries 2, so Rows(2) and DataKeys(2) give its label and its
        ' news ID.
        Dim publish As Label = gvResult.Rows(Int32.Parse(e.CommandArgument.ToString)).Cells(0).FindControl("publishID")
        intNewsID = CInt(gvResult.DataKeys(Int32.Parse(e.CommandArgument.ToString)).Value)
        If e.CommandName = "CheckStatus" Then
            ' publish.Text carries the row's current 0 or 1 state, restored from view state, and
            ' is passed along with the ID; the grid is then rebound to show the change.
            ClsBackOffice.ClsNews.ActevateNews(objDB, objCnn, intNewsID, publish.Text)
            ShowNews()
        ElseIf e.CommandName = "Deleted" Then
            ClsBackOffice.ClsNews.DeletedNews(objDB, objCnn, intNewsID)
            ShowNews()
        End If
    End Sub

    Protected Sub gvResult_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gvResult.RowDataBound
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            Dim InsertByStaffName As Label
            Dim lblStatus As Label
            Dim lbtnDeleted As LinkButton
            Dim lbtnPublish As LinkButton
            Dim publish As Label
            Dim dtStaff As DataTable
            Dim intPublished As Integer = 0
            Dim InsertStaffID As Integer
            Dim lblFinishPublished As Label
            lblStatus = CType(e.Row.Cells(0).FindControl("StatusView"), Label)
            lbtnPublish = CType(e.Row.Cells(0).FindControl("lnkpublish"), LinkButton)
            lbtnDeleted = CType(e.Row.Cells(0).FindControl("lnkDeleted"), LinkButton)
            InsertByStaffName = CType(e.Row.Cells(0).FindControl("InsertBy"), Label)
            publish = CType(e.Row.Cells(0).FindControl("publishID"), Label)
            lblFinishPublished = CType(e.Row.Cells(0).FindControl("finishpublished"), Label)

            ' With no finish date, the published flag decides between Enable and Disable. A finish
            ' date before today marks the row Expired and disables the toggle. A finish date of
            ' today or later falls back to the published flag. If finishpublished and published
            ' are both null, the status controls keep their template defaults.
            If IsDBNull(DataBinder.Eval(e.Row.DataItem, "finishpublished")) Then 'Finish
                If Not (IsDBNull(DataBinder.Eval(e.Row.DataItem, "published"))) Then
                    intPublished = CInt(DataBinder.Eval(e.Row.DataItem, "published"))
                    If intPublished = 0 Then
                        lblStatus.Text = "<img alt=""Enable"" src=""../Images/crossbl.gif"" />"
                        lbtnPublish.Text = "Enable"
                        lbtnPublish.Attributes.Add("onclick", "javascript:return confirm('Do you want to use.')")
                        lbtnPublish.CommandArgument = Index.ToString
                        publish.Text = 0
                    Else
                        lblStatus.Text = "<img alt=""Disable"" src=""../Images/checkbl.gif"" />"
                        lbtnPublish.Text = "Disable"
                        lbtnPublish.Attributes.Add("onclick", "javascript:return confirm('Do you want to disable.')")
                        lbtnPublish.CommandArgument = Index.ToString
                        publish.Text = 1
                    End If
                End If
            Else
                If IsDate(DataBinder.Eval(e.Row.DataItem, "finishpublished")) Then
                    Dim FinishDay As Date = CDate(DataBinder.Eval(e.Row.DataItem, "finishpublished"))
                    ' A finish value equal to Date's default (Nothing) is treated as having no end
                    ' date and is shown as "-".
                    If FinishDay = Nothing Then
                        lblFinishPublished.Text = "-"
                        intPublished = CInt(DataBinder.Eval(e.Row.DataItem, "published"))
                        If intPublished = 0 Then
                            lblStatus.Text = "<img alt=""Enable"" src=""../Images/crossbl.gif"" />"
                            lbtnPublish.Text = "Enable"
                            lbtnPublish.Attributes.Add("onclick", "javascript:return confirm('Do you want to use')")
                            lbtnPublish.CommandArgument = Index.ToString
                            publish.Text = 0
                        Else
                            lblStatus.Text = "<img alt=""Disable"" src=""../Images/checkbl.gif"" />"
                            lbtnPublish.Text = "Disable"
                            lbtnPublish.Attributes.Add("onclick", "javascript:return confirm('Do you want to disable')")
                            lbtnPublish.CommandArgument = Index.ToString
                            publish.Text = 1
                        End If
                    ElseIf FinishDay < Today.Date Then
                        lblStatus.Text = "Expired"
                        lblStatus.ForeColor = System.Drawing.Color.Red
                        lbtnPublish.Text = "-"
                        lbtnPublish.Enabled = False
                    Else
                        intPublished = CInt(DataBinder.Eval(e.Row.DataItem, "published"))
                        If intPublished = 0 Then
                            lblStatus.Text = "<img alt=""Enable"" src=""../Images/crossbl.gif"" />"
                            lbtnPublish.Text = "Enable"
                            lbtnPublish.Attributes.Add("onclick", "javascript:return confirm('You want to publish')")
                            lbtnPublish.CommandArgument = Index.ToString
                            publish.Text = 0
                        Else
                            lblStatus.Text = "<img alt=""Disable"" src=""../Images/checkbl.gif"" />"
                            lbtnPublish.Text = "Disable"
                            lbtnPublish.Attributes.Add("onclick", "javascript:return confirm('Do you want to disable.')")
                            lbtnPublish.CommandArgument = Index.ToString
                            publish.Text = 1
                        End If
                    End If
                End If
            End If
            ' Delete carries the same row position as the toggle, so RowCommand resolves both in
            ' the same way.
            lbtnDeleted.Attributes.Add("onclick", "javascript:return confirm('You want to delete.')")
            lbtnDeleted.CommandArgument = Index.ToString

            InsertStaffID = 0
            If Not (IsDBNull(DataBinder.Eval(e.Row.DataItem, "InsertStaffID"))) Then
                InsertStaffID = CInt(DataBinder.Eval(e.Row.DataItem, "InsertStaffID"))
            End If
            ' One staff query runs per data row; a null InsertStaffID is looked up as 0, and when
            ' no staff row comes back the name is left blank.
            dtStaff = ClsBackOffice.ClsNews.GetStaff(objDB, objCnn, InsertStaffID)
            dtStaff.TableName = "Staff"
            If dtStaff.Rows.Count > 0 Then
                InsertByStaffName.Text = dtStaff.Rows(0)("StaffName")
            Else
                InsertByStaffName.Text = ""
            End If

            ' Advanced only for data rows, so header and footer rows do not shift the numbering.
            Index = Index + 1
        End If
    End Sub

    Protected Sub ddlActivated_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlActivated.SelectedIndexChanged
        ShowNews()
    End Sub

    ''' <summary>
    ''' Needs the bound source to produce at least one row, since row 0 is rewritten: its cells are
    ''' replaced by one red "No Data." cell spanning every declared column, for example ColumnSpan 6
    ''' for a six-column grid.
    ''' </summary>
    Private Sub ShowNoResultFound(ByVal source As List(Of ClsBackOffice.News_ContentData), ByVal gv As GridView)
        gv.DataSource = source
        gv.DataBind()
        Dim TotalColumns As Integer = gv.Columns.Count
        gv.Rows(0).Cells.Clear()
        gv.Rows(0).Cells.Add(New TableCell)
        gv.Rows(0).Cells(0).ColumnSpan = TotalColumns
        gv.Rows(0).Cells(0).HorizontalAlign = HorizontalAlign.Center
        gv.Rows(0).Cells(0).ForeColor = Drawing.Color.Red
        gv.Rows(0).Cells(0).Text = "No Data."
    End Sub

    Sub ShowNews()
        Dim objl As New List(Of ClsBackOffice.News_ContentData)
        ' Reads all three filter lists, so GetSection and GetCategory must have filled them first;
        ' the last two arguments are fixed at -1. The list is bound whether or not it is empty,
        ' which also clears rows left over from a previous filter.
        objl = ClsBackOffice.ManageBackOffice.News_ListContent(objDB, objCnn, ddlSection.SelectedValue, ddlCategory.SelectedValue, ddlActivated.SelectedValue, -1, -1)
        If objl.Count > 0 Then
            gvResult.DataSource = objl
            gvResult.DataBind()
        Else
            gvResult.DataSource = objl
            gvResult.DataBind()
        End If
    End Sub

End Class
