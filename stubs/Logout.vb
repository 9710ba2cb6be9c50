' Stand-in for the back office's sign-in and sign-out page, which is not part of this project.
' Registered in Web.config at /Logout.aspx: it clears the session, and with ?StaffID=N it signs
' that staff member in and goes on to Feed_News.aspx.
Public Class Logout
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session.Clear()
        If context.Request.QueryString("StaffID") Is Nothing Then
            context.Response.Write("Signed out. Sign in with Logout.aspx?StaffID=N")
        Else
            context.Session("StaffID") = CInt(context.Request.QueryString("StaffID"))
            context.Response.Redirect("Feed_News.aspx")
        End If
    End Sub
End Class
