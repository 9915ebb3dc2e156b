''' <summary>
''' A stand-in for Tumblr's write API, which can't be reached from here, so that the library and the
''' client can be run. It knows one account, whose email and password it takes on its command line,
''' listens on 127.0.0.1:4580 for POST /api/write with a form as the library sends it, answers with
''' the API's status codes, and prints each accepted post on one line.
''' </summary>
Module TumblrWriteApi
    Private Const port As Integer = 4580
    Private ReadOnly latin1 As Encoding = Encoding.GetEncoding(28591)
    Private ReadOnly accountActions() As String = {"authenticate", "check-audio", "check-vimeo"}
    ''' <summary>Each post type and its fields, of which at least one must be given.</summary>
    Private ReadOnly required As New Dictionary(Of String, String()) From {
        {"regular", {"title", "body"}}, {"photo", {"source", "data"}}, {"quote", {"quote"}}, {"link", {"url"}},
        {"conversation", {"conversation"}}, {"video", {"embed"}}, {"audio", {"embed"}}}
    ''' <summary>Fields that are printed first or not at all.</summary>
    Private ReadOnly printedFirst() As String = {"email", "password", "generator", "type", "group", "private", "date", "tags"}
    Private lastId As Integer = 0

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Write API stand-in for " & args(0) & " at http://127.0.0.1:" & port & "/api/write")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim reply As String = ""
            context.Response.StatusCode = answer(context.Request, args(0), args(1), reply)
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(reply)
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>Returns the status code for a request, and sets reply to the body to send.</summary>
    Private Function answer(ByVal request As HttpListenerRequest, ByVal email As String, ByVal password As String, ByRef reply As String) As Integer
        If request.HttpMethod <> "POST" OrElse request.Url.AbsolutePath <> "/api/write" Then Return HttpStatusCode.NotFound
        Dim stream As New MemoryStream
        request.InputStream.CopyTo(stream)
        Dim body() As Byte = stream.ToArray()
        Dim form As NameValueCollection = HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body), Encoding.UTF8)
        If form("email") <> email OrElse form("password") <> password Then Return HttpStatusCode.Forbidden
        If accountActions.Contains(form("action")) Then Return HttpStatusCode.OK
        Dim keys() As String = Nothing
        If Not required.TryGetValue(If(form("type"), ""), keys) OrElse Not keys.Any(Function(key) form(key) <> "") Then Return HttpStatusCode.BadRequest

        lastId += 1
        Dim line As String = String.Format("post {0} type={1} group={2} private={3} date={4} tags={5}",
            lastId, form("type"), shown(form("group")), If(form("private"), "0"), shown(form("date")), shown(form("tags")))
        For Each key As String In form.AllKeys.Except(printedFirst)
            If key = "data" Then
                ' Latin-1 gives one character a byte, so the length counts the bytes of the file.
                line &= " data=" & HttpUtility.ParseQueryString(latin1.GetString(body), latin1)("data").Length & " bytes"
            Else
                line &= " " & key & "=" & shown(form(key))
            End If
        Next
        Console.WriteLine(line)
        reply = lastId.ToString()
        Return HttpStatusCode.Created
    End Function

    ''' <summary>Quotes a value and writes its line breaks as \r and \n, so a post stays on one line.</summary>
    Private Function shown(ByVal value As String) As String
        Return """" & If(value, "").Replace(vbCr, "\r").Replace(vbLf, "\n") & """"
    End Function
End Module
