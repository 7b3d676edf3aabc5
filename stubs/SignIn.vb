' Stand-in for the larger program's sign-in page, which is not part of this code. It checks no
' password: it stores the user name it is given under the session key that GenFunction.CheckSession
' reads, and returns to the address it was given. Registered in Web.config at the "LoginUrl" address.
Imports System.Web
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim strReturnUrl As String = context.Request("ReturnUrl")
        If context.Request.HttpMethod = "POST" Then
            context.Session("UserName") = context.Request.Form("UserName")
            context.Response.Redirect(strReturnUrl, False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><form method=""post"">" &
                               "<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(strReturnUrl) & """ />" &
                               "User name <input name=""UserName"" /> <input type=""submit"" value=""Sign in"" /></form></body></html>")
    End Sub
End Class
