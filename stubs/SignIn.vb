' Stand-in for the larger program's sign-in page. A plain form puts into the session what sign-in
' would (UserID, CultureInfo: the system's culture name, UserCultureInfo: the user's own, possibly
' empty) and returns to the page named by ReturnUrl. It checks no password.
Public Class SignIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest

        If context.Request.HttpMethod = "POST" Then
            For Each name As String In New String() {"UserID", "CultureInfo", "UserCultureInfo"}
                context.Session(name) = context.Request.Form(name)
            Next
            context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
        Else
            context.Response.Write("<!DOCTYPE html>" & vbCrLf & "<html><head><title>Sign In</title></head><body><form method=""post"">" &
                "<p><label>User ID <input name=""UserID"" /></label></p>" &
                "<p><label>System culture <input name=""CultureInfo"" value=""en-US"" /></label></p>" &
                "<p><label>Your culture <input name=""UserCultureInfo"" value="""" /></label></p>" &
                "<p><input type=""submit"" value=""Sign In"" /></p></form></body></html>")
        End If

    End Sub

End Class
