' Stand-in for the program's sign-in, which is not rebuilt: a form that signs a user in for a try.
' It sets the session keys the pages read, then returns to the path it was given in ReturnUrl.
Public Class SignIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim request As HttpRequest = context.Request
        If request.HttpMethod = "POST" Then
            context.Session("UserID") = request.Form("UserName")
            context.Session("UserIsAdministrator") = If(request.Form("Administrator") = "on", "True", "False")
            context.Session("PassiveNode") = request.Form("PassiveNode") = "on"
            context.Response.Redirect(request.Form("ReturnUrl"))
        End If
        context.Response.Write("<!DOCTYPE html><html><body><form method=""post""><h3>Sign in (stand-in)</h3>" &
            "<p>User name <input name=""UserName"" value=""admin"" /></p>" &
            "<p><label><input type=""checkbox"" name=""Administrator"" checked /> Administrator</label></p>" &
            "<p><label><input type=""checkbox"" name=""PassiveNode"" /> This node is passive</label></p>" &
            "<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(If(request.QueryString("ReturnUrl"), "/help/queuedemails.aspx")) & """ />" &
            "<p><input type=""submit"" value=""Sign in"" /></p></form></body></html>")
    End Sub
End Class
