' Stand-in for the sign-in of the larger program: a form where the user gives hospital, lab, user code and user name.
' It sets the session that the lab pages read and returns to the page that sent the user here.
Public Class SignIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim fields() As String = {"HoCode", "LbCode", "UserCode", "UserName"}
        If context.Request.HttpMethod = "POST" Then
            For Each field As String In fields
                context.Session(field) = context.Request.Form(field)
            Next
            context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<html><body><h3>Sign in</h3><form method=""post"">")
        For Each field As String In fields
            context.Response.Write("<p>" & field & " <input name=""" & field & """ /></p>")
        Next
        context.Response.Write("<input type=""submit"" value=""Sign in"" /></form></body></html>")
    End Sub
End Class
