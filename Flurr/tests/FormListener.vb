''' <summary>
''' One request as the listener read it, with its form fields decoded as a server decodes them.
''' </summary>
Friend Class FormRequest
    Public line As String
    Public ReadOnly headers As New NameValueCollection
    ''' <summary>The fields decoded as UTF-8 text.</summary>
    Public fields As NameValueCollection
    ''' <summary>The fields decoded as Latin-1, one character a byte, for binary data.</summary>
    Public rawFields As NameValueCollection
End Class

''' <summary>
''' Stands as the write API on 127.0.0.1 inside a test, one request a connection: it records each
''' request and answers with the chosen status. With asProxy it stands as a proxy instead and first
''' answers 407 to a request that brings no Proxy-Authorization.
''' </summary>
Friend Class FormListener
    Implements IDisposable

    Private Shared ReadOnly latin1 As Encoding = Encoding.GetEncoding(28591)
    Private ReadOnly tcp As New Sockets.TcpListener(IPAddress.Loopback, 0)
    Public ReadOnly port As Integer
    Public status As Integer = HttpStatusCode.Created
    Public asProxy As Boolean
    Public ReadOnly requests As New List(Of FormRequest)

    Sub New()
        tcp.Start()
        port = CType(tcp.LocalEndpoint, IPEndPoint).Port
        Dim thread As New Threading.Thread(AddressOf serve)
        thread.IsBackground = True
        thread.Start()
    End Sub

    Private Sub serve()
        Try
            Do
                Using client As Sockets.TcpClient = tcp.AcceptTcpClient()
                    answer(client.GetStream())
                End Using
            Loop
        Catch ex As Sockets.SocketException
            ' Dispose stopped the listener.
        End Try
    End Sub

    Private Sub answer(ByVal stream As Stream)
        ' Latin-1 gives one character a byte, so Content-Length counts the characters to read.
        Dim reader As New StreamReader(stream, latin1)
        Dim writer As New StreamWriter(stream, latin1)
        writer.AutoFlush = True
        Dim request As New FormRequest
        request.line = reader.ReadLine()
        Dim header As String = reader.ReadLine()
        Do While header <> ""
            Dim colon As Integer = header.IndexOf(":"c)
            request.headers(header.Substring(0, colon)) = header.Substring(colon + 1).Trim()
            header = reader.ReadLine()
        Loop
        If request.headers("Expect") = "100-continue" Then writer.Write("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
        Dim body(CInt(request.headers("Content-Length")) - 1) As Char
        reader.ReadBlock(body, 0, body.Length)
        request.rawFields = HttpUtility.ParseQueryString(New String(body), latin1)
        request.fields = HttpUtility.ParseQueryString(Encoding.UTF8.GetString(latin1.GetBytes(body)), Encoding.UTF8)
        Dim reply As String
        If asProxy AndAlso request.headers("Proxy-Authorization") Is Nothing Then
            reply = "407 Proxy Authentication Required" & vbCrLf & "Proxy-Authenticate: Basic realm=""proxy"""
        Else
            requests.Add(request)
            reply = status & " " & HttpWorkerRequest.GetStatusDescription(status)
        End If
        writer.Write("HTTP/1.1 " & reply & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tcp.Stop()
    End Sub
End Class
