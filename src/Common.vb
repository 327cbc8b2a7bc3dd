Namespace Passwordstate

    ' The session check and styling that the site's pages share.
    Public Class Common

        ' Sends the browser to sign in when the session holds no signed-in user; sign-in returns
        ' it to PagePath.
        Public Shared Sub QuerySessionStatus(ByVal PagePath As String)

            Dim context As HttpContext = HttpContext.Current
            If CStr(context.Session("UserID")) = "" Then
                context.Response.Redirect("~/signin.aspx?ReturnUrl=" & HttpUtility.UrlEncode(PagePath))
            End If

        End Sub

        ' The styling markup for a page's head: the base colour that classes such as BaseColor use.
        Public Shared Function ReturnCSSStyling() As String

            Return "<style type=""text/css"">.BaseColor { background-color: #0072c6; color: #ffffff; }</style>"

        End Function

    End Class

End Namespace
