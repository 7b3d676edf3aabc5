Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the page as the host serves it, the way a browser does: the UpdatePanel's postbacks carry the
''' form's hidden fields, the list's value, the Order boxes and the ticked, enabled boxes.
''' </summary>
Public Class PageClient
    Public Const PagePath As String = "/EMR/DeptWiseVitalsMapping.aspx"
    Private ReadOnly _client As HttpClient
    Public Html As String
    Public Fields As Dictionary(Of String, String)
    Public Scripts As New List(Of String)

    Public Sub New()
        ' Redirects are not followed, so a test can see the sign-in redirect itself. The cookie
        ' container keeps the session cookie between requests, and a later postback depends on it
        ' to stay signed in.
        _client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})
        ' SITE_URL must hold an absolute address. Each path the client requests is resolved
        ' against it.
        _client.BaseAddress = New Uri(Environment.GetEnvironmentVariable("SITE_URL"))
        _client.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0 (X11; Linux x86_64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0 Safari/537.36")
    End Sub

    Public Function Open() As HttpResponseMessage
        ' Any state the page had before is replaced, so Html and Fields always describe the last
        ' full page that was read. If the server answers with a redirect, they hold the redirect's
        ' body instead.
        Dim response As HttpResponseMessage = _client.GetAsync(PagePath).Result
        Html = response.Content.ReadAsStringAsync().Result
        Fields = ReadFields(Html)
        Return response
    End Function

    Public Sub SignIn()
        ' The sign-in handler stores the user name in the session and redirects to ReturnUrl. Open
        ' then reads the page again, now signed in.
        _client.PostAsync("/SignIn.ashx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                          {"UserName", "tester"}, {"ReturnUrl", PagePath}})).Wait()
        Open()
    End Sub

    ''' <summary>An UpdatePanel postback from target; a change to Nothing clears a box.</summary>
    Public Sub PostBack(ByVal target As String, ByVal ParamArray changes() As KeyValuePair(Of String, String))
        ' The form starts as a copy of the fields from the last answer. A change replaces one
        ' value, and a change to Nothing removes a field the way an unticked box is left out of a
        ' browser's post.
        Dim form As New Dictionary(Of String, String)(Fields)
        form("__EVENTTARGET") = target
        ' Together with the X-MicrosoftAjax header, this value asks ScriptManager1 for a
        ' partial-rendering answer for UpdatePanel1 instead of a full page.
        form("ScriptManager1") = "UpdatePanel1|" & target
        form("__ASYNCPOST") = "true"
        For Each pair In changes
            If pair.Value Is Nothing Then form.Remove(pair.Key) Else form(pair.Key) = pair.Value
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, PagePath) With {.Content = New FormUrlEncodedContent(form)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Dim delta As String = _client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        ' The partial-rendering answer: length|type|id|content| again and again.
        Dim hidden As New Dictionary(Of String, String)
        ' Scripts only holds the startup scripts of the last postback, so a test's checks on
        ' messages see only what that postback sent.
        Scripts.Clear()
        Dim pos As Integer = 0
        While pos < delta.Length
            ' Each record is read by its declared length, not by splitting on '|', so content that
            ' holds '|' stays whole. For "5|hiddenField|__VIEWSTATE|abcde|" at pos 0, start is
            ' 0+1+11+11+3 = 26, the content is "abcde", and pos moves to 32.
            Dim parts() As String = delta.Substring(pos).Split("|"c)
            Dim length As Integer = CInt(parts(0))
            Dim start As Integer = pos + parts(0).Length + parts(1).Length + parts(2).Length + 3
            Dim content As String = delta.Substring(start, length)
            If parts(1) = "updatePanel" Then Html = content
            If parts(1) = "hiddenField" Then hidden(parts(2)) = content
            If parts(1) = "scriptStartupBlock" Then Scripts.Add(content)
            pos = start + length + 1
        End While
        ' The fields are read again from the panel's markup. The hidden fields returned in the
        ' same answer are then laid over them, so the next postback carries the page state the
        ' server just sent.
        Fields = ReadFields(Html)
        For Each field In hidden
            Fields(field.Key) = field.Value
        Next
    End Sub

    ''' <summary>What a browser posts: text and hidden inputs, ticked enabled boxes, the selected option.</summary>
    Private Shared Function ReadFields(ByVal page As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(page, "<input [^>]*>")
            Dim tag As String = input.Value
            Dim name As Match = Regex.Match(tag, "name=""([^""]+)""")
            ' Inputs without a name and disabled inputs are skipped, because a browser does not
            ' post either kind.
            If Not name.Success OrElse tag.Contains("disabled=") Then Continue For
            If tag.Contains("type=""checkbox""") Then
                ' An unticked box adds nothing to the form. A ticked box posts "on".
                If tag.Contains("checked=") Then result(name.Groups(1).Value) = "on"
            ElseIf Not tag.Contains("type=""button""") AndAlso Not tag.Contains("type=""submit""") Then
                result(name.Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(tag, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
        ' The pattern expects selected before value in the option tag. When no option is marked
        ' selected, the first option stands in, as a browser would post it.
        Dim selected As Match = Regex.Match(page, "<option selected=""selected"" value=""([^""]*)""")
        If Not selected.Success Then selected = Regex.Match(page, "<option value=""([^""]*)""")
        If selected.Success Then result("ddlDepartment") = selected.Groups(1).Value
        Return result
    End Function

    ''' <summary>The grid's rows: vital, Sl No, Order, and each box as ticked "Y", clear "N" or disabled "-".</summary>
    Public Function GridRows() As List(Of String)
        Dim rows As New List(Of String)
        ' When there is no "<tbody>", IndexOf gives -1, and Math.Max turns that into 0 so the
        ' whole page is searched.
        Dim body As String = Html.Substring(Math.Max(Html.IndexOf("<tbody>"), 0))
        For Each row As Match In Regex.Matches(body, "<tr[\s\S]*?</tr>")
            Dim text As String = row.Value
            Dim boxes As New List(Of String)
            For Each box As Match In Regex.Matches(text, "<input [^>]*type=""checkbox""[^>]*>")
                ' The boxes are kept in markup order, so the tests read them as OP first and IP
                ' second.
                boxes.Add(If(box.Value.Contains("disabled="), "-", If(box.Value.Contains("checked="), "Y", "N")))
            Next
            rows.Add(Regex.Match(text, "hdnVitalType[^>]*value=""([^""]*)""").Groups(1).Value & "|" &
                     Regex.Match(text, "hdnSlno[^>]*value=""([^""]*)""").Groups(1).Value & "|" &
                     Regex.Match(text, "txtVitalOrder[^>]*value=""([^""]*)""").Groups(1).Value & "|" & String.Join("|", boxes))
        Next
        Return rows
    End Function
End Class
