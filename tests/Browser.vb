' Drives the running site over HTTP as a browser would, keeping the session's cookie.
Public Class Browser
    ''' <summary>
    ''' The shared cookie container carries the session cookie from one request to the next, and the
    ''' default handler follows redirects, so a login post returns the page it redirects to.
    ''' </summary>
    Private ReadOnly Http As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    ''' <summary>
    ''' Holds the final address of the last response and serves as the target of the next Post.
    ''' </summary>
    Private Url As String
    Public Html As String = ""

    Public Function Open(ByVal page As String) As String
        Return Send(New HttpRequestMessage(HttpMethod.Get, "http://127.0.0.1:8080/" & page))
    End Function

    ' Posts the current page back with its own fields, then the given name/value pairs over them.
    Public Function Post(ByVal ParamArray pairs As String()) As String
        Dim fields As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input[^>]*>")
            ' Submit inputs are left out so that only the button named in pairs counts as clicked,
            ' while hidden fields such as the view state go back as they came.
            If Not tag.Value.Contains("type=""submit""") Then fields(Attr(tag.Value, "name")) = WebUtility.HtmlDecode(Attr(tag.Value, "value"))
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""(\w+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim item = Regex.Match(list.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            ' When no option is marked selected, the first option's value is posted.
            If Not item.Success Then item = Regex.Match(list.Groups(2).Value, "value=""([^""]*)""")
            fields(list.Groups(1).Value) = item.Groups(1).Value
        Next
        ' Pairs are read as name then value, and an odd trailing item is ignored.
        For i = 0 To pairs.Length - 2 Step 2
            fields(pairs(i)) = pairs(i + 1)
        Next
        Return Send(New HttpRequestMessage(HttpMethod.Post, Url) With {.Content = New FormUrlEncodedContent(fields)})
    End Function

    Private Function Send(ByVal request As HttpRequestMessage) As String
        Dim response = Http.Send(request)
        ' After redirects, RequestUri is the page that actually answered, not the one asked for.
        Url = response.RequestMessage.RequestUri.ToString
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        ' Finds only a double-quoted attribute preceded by a space and returns "" when there is
        ' none.
        Return Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value
    End Function
End Class
