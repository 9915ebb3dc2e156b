''' <summary>
''' Each job of the library, sent through its own classes to a FormListener that the API address
''' setting points at. The tests share that setting and tumblrProxy, so they stay in one class.
''' </summary>
Public Class FlurrTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own listener on a free loopback port. Unless a test changes it, the
    ''' listener answers 201 Created.
    ''' </summary>
    Private ReadOnly server As New FormListener

    Public Sub New()
        ' The API address is set again in every constructor, so the host that the proxy test
        ' points it at does not carry over into the next test.
        Global.Flurr.My.Settings("apiURL") = "http://127.0.0.1:" & server.port & "/api/write"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' tumblrProxy is shared state, so it is switched off here; otherwise any later test would
        ' send its post through a proxy listener that has already been disposed.
        tumblrProxy.useProxy = False
        server.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the same object as its own type T, so a post can be signed in inline. The password
    ''' holds &amp;, =, +, a space and %, which form encoding must escape; sentPost checks that they
    ''' arrive unchanged.
    ''' </summary>
    Private Shared Function signIn(Of T As tumblrAccount)(ByVal post As T) As T
        post.email = "ann+tea@example.com"
        post.password = "s&c=r+t 1%"
        Return post
    End Function

    ''' <summary>
    ''' The fields of the only request the server received, once its type (Nothing for an account
    ''' action), account and generator are checked.
    ''' </summary>
    Private Function sentPost(ByVal type As String) As NameValueCollection
        ' Assert.Single fails on zero or on several recorded requests. A request that the proxy
        ' answers with 407 is never recorded.
        Dim fields As NameValueCollection = Assert.Single(server.requests).fields
        ' Account actions send no type, and a missing key reads as Nothing, so passing Nothing
        ' checks that the field is absent.
        Assert.Equal(type, fields("type"))
        Assert.Equal("ann+tea@example.com", fields("email"))
        Assert.Equal("s&c=r+t 1%", fields("password"))
        Assert.Equal("Flurr", fields("generator"))
        Return fields
    End Function

    <Theory>
    <InlineData("authenticate")>
    <InlineData("check-audio")>
    <InlineData("check-vimeo")>
    Public Sub accountActionSendsActionEmailPasswordAndGenerator(ByVal action As String)
        ' Account actions are expected to answer 200 OK, not the listener's default of 201
        ' Created.
        server.status = HttpStatusCode.OK
        Dim account As tumblrAccount = signIn(New tumblrAccount)
        Dim status As tumblrStatus
        Select Case action
            Case "authenticate" : status = New tumblrAuth().authenticate(account)
            Case "check-audio" : status = New tumblrCheckAudio().checkAudio(account)
            Case Else : status = New tumblrCheckVimeo().checkVimeo(account)
        End Select
        Assert.Equal(Of Integer)(tumblrStatus.codes.ok, status.code)
        Assert.Equal(action, sentPost(Nothing)("action"))
    End Sub

    <Fact>
    Public Sub postTextSendsTitleAndBodyAsTyped()
        Dim text As tumblrTextPost = signIn(New tumblrTextPost)
        text.title = "Hello World"
        text.body = "Fish & chips," & vbCrLf & "100% é"
        Dim status As tumblrStatus = New tumblrPostText().postText(text)
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, status.code)
        Dim fields As NameValueCollection = sentPost("regular")
        Assert.Equal("Hello World", fields("title"))
        ' The expected body has no CRLF: the test requires the line break to be gone from the body
        ' that the server receives.
        Assert.Equal("Fish & chips,100% é", fields("body"))
    End Sub

    <Fact>
    Public Sub postPhotoSendsSourceCaptionAndClickThroughUrl()
        Dim photo As tumblrPhotoPost = signIn(New tumblrPhotoPost)
        photo.source = "http://example.com/a b.png?x=1&y=2"
        photo.caption = "Sea & sky"
        photo.link = "http://example.com/?a=1&b=2"
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostPhoto().postPhoto(photo).code)
        Dim fields As NameValueCollection = sentPost("photo")
        Assert.Equal("http://example.com/a b.png?x=1&y=2", fields("source"))
        Assert.Equal("Sea & sky", fields("caption"))
        Assert.Equal("http://example.com/?a=1&b=2", fields("click-through-url"))
        ' When a source URL is given, no file data field is sent at all.
        Assert.Null(fields("data"))
    End Sub

    <Fact>
    Public Sub postPhotoSendsTheFileBytesAsData()
        ' Every byte value from 0 to 255 is present, so any byte that a text encoding alters makes
        ' the comparison fail.
        Dim bytes(255) As Byte
        For i As Integer = 0 To 255
            bytes(i) = CByte(i)
        Next
        Dim path As String = IO.Path.GetTempFileName()
        Try
            File.WriteAllBytes(path, bytes)
            Dim photo As tumblrPhotoPost = signIn(New tumblrPhotoPost)
            photo.data = path
            Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostPhoto().postPhoto(photo).code)
        Finally
            ' The request is already recorded before the file is deleted, so the checks after the
            ' Finally still work.
            File.Delete(path)
        End Try
        ' Called only for its checks of type and account; the fields it returns are decoded as
        ' UTF-8, which would alter bytes above 127.
        sentPost("photo")
        ' rawFields decodes the form as Latin-1, one character per byte. Encoding those characters
        ' back as Latin-1 gives the bytes exactly as sent, e.g. byte 200 becomes character 200 and
        ' then byte 200 again.
        Assert.Equal(bytes, Encoding.GetEncoding(28591).GetBytes(server.requests(0).rawFields("data")))
    End Sub

    <Fact>
    Public Sub postQuoteSendsQuoteAndSource()
        Dim quote As tumblrQuotePost = signIn(New tumblrQuotePost)
        quote.quote = "To be + not to be"
        quote.source = "Hamlet & co"
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostQuote().postQuote(quote).code)
        Dim fields As NameValueCollection = sentPost("quote")
        Assert.Equal("To be + not to be", fields("quote"))
        Assert.Equal("Hamlet & co", fields("source"))
    End Sub

    <Fact>
    Public Sub postLinkSendsTitleAsName()
        Dim link As tumblrLinkPost = signIn(New tumblrLinkPost)
        link.title = "Tea & cake"
        link.url = "http://example.com/?a=1&b=2"
        link.description = "A good place"
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostLink().postLink(link).code)
        Dim fields As NameValueCollection = sentPost("link")
        ' The link's title goes out under the field name "name".
        Assert.Equal("Tea & cake", fields("name"))
        Assert.Equal("http://example.com/?a=1&b=2", fields("url"))
        Assert.Equal("A good place", fields("description"))
    End Sub

    <Fact>
    Public Sub postChatSendsTitleAndConversation()
        Dim chat As tumblrChatPost = signIn(New tumblrChatPost)
        chat.title = "At lunch"
        chat.conversation = "Ann: tea & cake?" & vbCrLf & "Bob: yes"
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostChat().postChat(chat).code)
        ' A chat post is sent with the type "conversation", and its CRLF is kept, unlike the text
        ' body above.
        Dim fields As NameValueCollection = sentPost("conversation")
        Assert.Equal("At lunch", fields("title"))
        Assert.Equal("Ann: tea & cake?" & vbCrLf & "Bob: yes", fields("conversation"))
    End Sub

    <Fact>
    Public Sub postVideoSendsEmbedAndCaption()
        Dim video As tumblrVideoPost = signIn(New tumblrVideoPost)
        video.embed = "<iframe src=""http://example.com/v?a=1&b=2""></iframe>"
        video.caption = "Cats & dogs"
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostVideo().postVideo(video).code)
        Dim fields As NameValueCollection = sentPost("video")
        Assert.Equal("<iframe src=""http://example.com/v?a=1&b=2""></iframe>", fields("embed"))
        Assert.Equal("Cats & dogs", fields("caption"))
    End Sub

    <Fact>
    Public Sub postudioSendsExternalUrlAsEmbed()
        Dim audio As tumblrAudioPost = signIn(New tumblrAudioPost)
        audio.externalURL = "http://example.com/song.mp3?id=7&k=2"
        audio.caption = "Rock & roll"
        Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostAudio().postudio(audio).code)
        Dim fields As NameValueCollection = sentPost("audio")
        ' The audio externalURL goes out under the field name "embed".
        Assert.Equal("http://example.com/song.mp3?id=7&k=2", fields("embed"))
        Assert.Equal("Rock & roll", fields("caption"))
    End Sub

    <Fact>
    Public Sub tumblrEventCarriesTheStatusMessage()
        Dim poster As New tumblrPostText
        Dim message As String = Nothing
        AddHandler poster.tumblrEvent, Sub(sender, e) message = e.strMessage
        Dim text As tumblrTextPost = signIn(New tumblrTextPost)
        text.title = "Hi"
        Dim status As tumblrStatus = poster.postText(text)
        ' "Created" is the description of status 201 in the listener's reply line, so the message
        ' comes from the HTTP status line.
        Assert.Equal("Created", status.message)
        Assert.Equal(status.message, message)
    End Sub

    <Fact>
    Public Sub postGoesThroughTheProxyWithItsCredentials()
        ' The proxy listener answers 407 to a request that has no Proxy-Authorization. A recorded
        ' request therefore shows that the credentials were sent once challenged.
        Using proxy As New FormListener
            proxy.asProxy = True
            tumblrProxy.useProxy = True
            tumblrProxy.serverURL = "http://127.0.0.1"
            tumblrProxy.serverPort = proxy.port.ToString()
            tumblrProxy.username = "proxyuser"
            tumblrProxy.password = "proxy pass"
            ' Mono sends a request for a loopback address past any proxy, so the API is named by
            ' another host, which only the proxy would resolve.
            Global.Flurr.My.Settings("apiURL") = "http://api.flurr.test/api/write"
            Dim text As tumblrTextPost = signIn(New tumblrTextPost)
            text.title = "Via proxy"
            Assert.Equal(Of Integer)(tumblrStatus.codes.created, New tumblrPostText().postText(text).code)
            Dim request As FormRequest = Assert.Single(proxy.requests)
            ' A proxy receives the absolute URL in the request line, which shows the API host was
            ' reached through the proxy.
            Assert.Equal("POST http://api.flurr.test/api/write HTTP/1.1", request.line)
            ' Basic credentials are the Base64 form of "username:password" in UTF-8.
            Assert.Equal("Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes("proxyuser:proxy pass")), request.headers("Proxy-Authorization"))
            Assert.Equal("Via proxy", request.fields("title"))
        End Using
        ' The API listener saw nothing, so the post did not go past the proxy.
        Assert.Empty(server.requests)
    End Sub

    <Fact>
    Public Sub missingRequiredFieldThrowsAndSendsNothing()
        ' Each post carries only the account fields and lacks the one field its type requires.
        ' Each call must throw before it sends anything.
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostText().postText(signIn(New tumblrTextPost)))
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostPhoto().postPhoto(signIn(New tumblrPhotoPost)))
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostQuote().postQuote(signIn(New tumblrQuotePost)))
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostLink().postLink(signIn(New tumblrLinkPost)))
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostChat().postChat(signIn(New tumblrChatPost)))
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostVideo().postVideo(signIn(New tumblrVideoPost)))
        Assert.Throws(Of ArgumentNullException)(Sub() Call New tumblrPostAudio().postudio(signIn(New tumblrAudioPost)))
        Assert.Empty(server.requests)
    End Sub

    <Fact>
    Public Sub forbiddenLeavesCodeZeroWithTheErrorAndStillRaisesTheEvent()
        ' A 403 makes the request fail on the client side.
        server.status = HttpStatusCode.Forbidden
        Dim poster As New tumblrPostText
        Dim message As String = Nothing
        AddHandler poster.tumblrEvent, Sub(sender, e) message = e.strMessage
        Dim text As tumblrTextPost = signIn(New tumblrTextPost)
        ' For a text post, a body alone is enough to pass the required-field check.
        text.body = "Hi"
        Dim status As tumblrStatus = poster.postText(text)
        ' On a failure the code stays 0, no member of codes is set, and the message carries the
        ' error text.
        Assert.Equal(0, status.code)
        Assert.Contains("403", status.message)
        Assert.Equal(status.message, message)
    End Sub

    ''' <summary>
    ''' Sends one post of each type with its required field, after setAccount has set the fields
    ''' that every type shares, and returns the fields that the server received.
    ''' </summary>
    Private Function postEachType(ByVal setAccount As Action(Of tumblrAccount)) As IEnumerable(Of NameValueCollection)
        ' Each post gets only the single field its type needs, so the shared fields are the only
        ' other things sent.
        Dim text As New tumblrTextPost : text.title = "t"
        Dim photo As New tumblrPhotoPost : photo.source = "http://example.com/p.png"
        Dim quote As New tumblrQuotePost : quote.quote = "q"
        Dim link As New tumblrLinkPost : link.url = "http://example.com/"
        Dim chat As New tumblrChatPost : chat.conversation = "c"
        Dim video As New tumblrVideoPost : video.embed = "e"
        Dim audio As New tumblrAudioPost : audio.externalURL = "http://example.com/a.mp3"
        ' Every post type is used as a tumblrAccount, so one loop can set the shared fields on all
        ' seven.
        For Each post As tumblrAccount In New tumblrAccount() {text, photo, quote, link, chat, video, audio}
            setAccount(signIn(post))
        Next
        Call New tumblrPostText().postText(text)
        Call New tumblrPostPhoto().postPhoto(photo)
        Call New tumblrPostQuote().postQuote(quote)
        Call New tumblrPostLink().postLink(link)
        Call New tumblrPostChat().postChat(chat)
        Call New tumblrPostVideo().postVideo(video)
        Call New tumblrPostAudio().postudio(audio)
        ' Exactly seven requests are expected, one per type, so leftovers from an earlier call
        ' would fail here.
        Assert.Equal(7, server.requests.Count)
        ' Select is deferred, so server.requests is read while the caller loops over the result,
        ' not when this function returns.
        Return server.requests.Select(Function(request) request.fields)
    End Function

    <Fact>
    Public Sub groupDatePrivateAndTagsAreSentOnlyWhenSet()
        ' With isPrivate False and nothing else set, none of the four optional fields may be sent.
        For Each fields As NameValueCollection In postEachType(Sub(post) post.isPrivate = False)
            Assert.Null(fields("group"))
            Assert.Null(fields("date"))
            Assert.Null(fields("private"))
            Assert.Null(fields("tags"))
        Next
        ' The first loop has already finished reading the deferred result, so clearing is safe
        ' here. Clearing keeps the second call's count at seven.
        server.requests.Clear()
        For Each fields As NameValueCollection In postEachType(
            Sub(post)
                post.group = "side.example.com"
                post.dateOfPost = New DateTime(2020, 5, 6, 17, 8, 9)
                post.isPrivate = True
                post.tags = "tea & cake, crème"
            End Sub)
            Assert.Equal("side.example.com", fields("group"))
            ' The date is sent as year-month-day and a 24-hour time: 6 May 2020 17:08:09 becomes
            ' "2020-05-06 17:08:09".
            Assert.Equal("2020-05-06 17:08:09", fields("date"))
            ' A private post is sent with the value "1".
            Assert.Equal("1", fields("private"))
            Assert.Equal("tea & cake, crème", fields("tags"))
        Next
    End Sub

    <Fact>
    Public Sub futureDateOfPostSendsNoDate()
        ' A date one day ahead produces no date field on any post type.
        For Each fields As NameValueCollection In postEachType(Sub(post) post.dateOfPost = DateTime.Now.AddDays(1))
            Assert.Null(fields("date"))
        Next
        Dim account As New tumblrAccount
        account.dateOfPost = DateTime.Now.AddDays(1)
        ' Reading back a future dateOfPost gives DateTime.MinValue. The setter does not keep the
        ' future value.
        Assert.Equal(DateTime.MinValue, account.dateOfPost)
    End Sub
End Class
