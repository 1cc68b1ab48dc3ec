' Stand-in for the site's sign-in page ~/Obsalia/Login.aspx, which this repository does not hold.
' It keeps no passwords: a user name posted here gets the forms-authentication cookie and is sent
' on to Step2.aspx.
Public Class LoginHandler
    Implements IHttpHandler

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userName As String = context.Request.Form("UserName")
        If String.IsNullOrEmpty(userName) Then
            context.Response.ContentType = "text/html"
            context.Response.Write("<html><head><title>Sign in</title></head><body><form method=""post"">" &
                                   "<label>User name <input name=""UserName"" /></label> <input type=""submit"" value=""Sign in"" /></form></body></html>")
        Else
            FormsAuthentication.SetAuthCookie(userName, False)
            context.Response.Redirect("~/Step2.aspx", False)
        End If
    End Sub
End Class
