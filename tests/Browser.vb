''' <summary>
''' Goes through the running site as a browser does: signs in through the sign-in stand-in, keeps
''' the session cookie, and posts the page back with the fields of its form. SITE_URL (set by
''' run.sh) is the site's address.
''' </summary>
Public Class Browser
    Public Const PagePath As String = "/LabResult/WorkListStatusFromLeftMenu.aspx?Module="
    Public ReadOnly Client As HttpClient
    Public Html As String
    Private pageUri As Uri

    Sub New(Optional followRedirects As Boolean = True)
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = followRedirects}) With
            {.BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080"))}
    End Sub

    ''' <summary>Signs in with a head office code and outlet OUT1, and lands on the page of the module.</summary>
    Sub Open(ho As String, Optional moduleCode As String = "")
        Keep(Client.GetAsync("/Login.aspx?HoCode=" & ho & "&OutletCode=OUT1&ReturnUrl=" & Uri.EscapeDataString(PagePath & moduleCode)).Result)
    End Sub

    ''' <summary>
    ''' Posts the form back with the changes given (name and value pairs): a submit button goes by its
    ''' name, any other target in __EVENTTARGET.
    ''' </summary>
    Sub PostBack(target As String, ParamArray changes() As String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim name As String = Attribute(input.Value, "name")
            If name <> "" AndAlso Not {"submit", "button"}.Contains(Attribute(input.Value, "type")) Then fields(name) = Attribute(input.Value, "value")
        Next
        For i As Integer = 0 To changes.Length - 1 Step 2
            fields(changes(i)) = changes(i + 1)
        Next
        If target.StartsWith("btnSearch") Then fields(target) = "x" Else fields("__EVENTTARGET") = target
        Dim action As String = Attribute(Regex.Match(Html, "<form\b[^>]*>").Value, "action")
        Keep(Client.PostAsync(New Uri(pageUri, action), New FormUrlEncodedContent(fields)).Result)
    End Sub

    ''' <summary>The value of the page's input of that name.</summary>
    Function Value(name As String) As String
        Return Attribute(Regex.Match(Html, "<input\b[^>]*\bname=""" & name & """[^>]*>").Value, "value")
    End Function

    ''' <summary>The cells' contents of each row of the list.</summary>
    Function Rows() As String()()
        Dim list As String = Regex.Match(Html, "<table id=""tblResultStatus"".*?</table>", RegexOptions.Singleline).Value
        Return Regex.Matches(list, "<tr>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match)().Select(
            Function(r) Regex.Matches(r.Groups(1).Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast(Of Match)().Select(Function(c) c.Groups(1).Value).ToArray()).ToArray()
    End Function

    ''' <summary>The work list numbers of the list's rows, joined by commas.</summary>
    Function Listed() As String
        Return String.Join(",", Rows().Select(Function(r) r(1)))
    End Function

    Private Sub Keep(response As HttpResponseMessage)
        response.EnsureSuccessStatusCode()
        pageUri = response.RequestMessage.RequestUri
        Html = response.Content.ReadAsStringAsync().Result
    End Sub

    Private Shared Function Attribute(tag As String, name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\s" & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class
