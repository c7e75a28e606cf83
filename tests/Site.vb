''' <summary>The browser's part in the tests: keeps the session cookie and carries the page's hidden fields back.</summary>
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://localhost:8080")
    Public Const PagePath As String = "/Indent/IndentSearch.aspx"
    Private ReadOnly _client As New HttpClient()
    Public Url As String
    Public Html As String

    ''' <summary>Opens the page, which sends a new session to the sign-in stand-in, and signs in at an outlet.</summary>
    Public Shared Function SignIn(Optional ByVal Query As String = "") As Site
        Dim _site As New Site()
        _site.Send(HttpMethod.Get, BaseUrl & PagePath & Query, Nothing)
        _site.PostBack("txtOutletCode=OU1", "txtOutletName=MAIN", "btnSignIn=Sign in")
        Return _site
    End Function

    ''' <summary>Posts the form back with its hidden fields and the given name=value pairs.</summary>
    Public Sub PostBack(ParamArray ByVal Fields As String())
        Dim _form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            _form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each f As String In Fields
            _form(f.Split("="c)(0)) = f.Substring(f.IndexOf("="c) + 1)
        Next
        Send(HttpMethod.Post, Url, New FormUrlEncodedContent(_form))
    End Sub

    Private Sub Send(ByVal Method As HttpMethod, ByVal Address As String, ByVal Content As HttpContent)
        Dim _response = _client.Send(New HttpRequestMessage(Method, Address) With {.Content = Content})
        Assert.Equal(HttpStatusCode.OK, _response.StatusCode)
        Url = _response.RequestMessage.RequestUri.ToString()
        Html = _response.Content.ReadAsStringAsync().Result
    End Sub

    ''' <summary>The html of the select with this name.</summary>
    Public Function SelectHtml(ByVal Name As String) As String
        Return Regex.Match(Html, "<select name=""" & Name & """.*?</select>", RegexOptions.Singleline).Value
    End Function

    ''' <summary>The cells of the result table's rows, as text.</summary>
    Public Function Rows() As List(Of String())
        Dim _rows As New List(Of String())
        For Each tr As Match In Regex.Matches(Regex.Match(Html, "<tbody>(.*?)</tbody>", RegexOptions.Singleline).Value, "<tr>(.*?)</tr>", RegexOptions.Singleline)
            _rows.Add((From td As Match In Regex.Matches(tr.Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline)
                       Select WebUtility.HtmlDecode(Regex.Replace(td.Groups(1).Value, "<[^>]+>", "").Trim())).ToArray())
        Next
        Return _rows
    End Function

    ''' <summary>The names (third column) of the items found.</summary>
    Public Function Names() As String()
        Return (From r In Rows() Select r(2)).ToArray()
    End Function
End Class
