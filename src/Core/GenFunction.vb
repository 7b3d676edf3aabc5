Imports System.Configuration
Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction

        ''' <summary>
        ''' With no signed-in user in the session, sends the browser to the sign-in page (Web.config
        ''' "LoginUrl") with the address to return to, and ends the request.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserName") Is Nothing Then
                context.Response.Redirect(VirtualPathUtility.ToAbsolute(ConfigurationManager.AppSettings("LoginUrl")) &
                                          "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>
        ''' Runs the script in the browser after a full or an UpdatePanel postback.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal strScript As String, ByVal blnAddScriptTags As Boolean)
            ScriptManager.RegisterStartupScript(page, page.GetType(), strScript, strScript, blnAddScriptTags)
        End Sub

        ''' <summary>
        ''' Appends a dated entry to the day's log file in the folder Web.config names ("LogFolder"). Never throws.
        ''' </summary>
        Public Sub AddToLogFile(ByVal strMessage As String, ByVal ex As Exception, ByVal strInfo1 As String, ByVal strInfo2 As String)
            Try
                Dim strFolder As String = HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFolder"))
                Directory.CreateDirectory(strFolder)
                File.AppendAllText(Path.Combine(strFolder, "Log_" & Now.ToString("yyyyMMdd") & ".txt"),
                                   Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & strMessage & vbCrLf &
                                   ex.GetType().FullName & ": " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf &
                                   strInfo1 & " " & strInfo2 & vbCrLf & vbCrLf)
            Catch
            End Try
        End Sub

    End Class
End Namespace
