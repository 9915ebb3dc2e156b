''' <summary>
''' tumblrPostChat handles posting of Chats to the tumblr blogging service
''' </summary>
Public Class tumblrPostChat
    Inherits tumblrPostIt
    ''' <summary>
    ''' Sent as the generator form field; since it is a public field, a caller can change it before
    ''' posting.
    ''' </summary>
    Public strGenerator As String = "Flurr"

    Delegate Function aPostChat(ByVal chat As tumblrChatPost) As tumblrStatus
    ''' <summary>
    ''' postChat sends a Chat to tumblr for posting
    ''' </summary>
    ''' <returns>Status object including code
    ''' </returns>
    Public Function postChat(ByVal chat As tumblrChatPost) As tumblrStatus
        Dim encoder As System.Text.Encoder = System.Text.Encoding.UTF8.GetEncoder
        Dim strBuilder As New System.Text.StringBuilder()
        ' Group, strDateOfPost and tags must be non-null strings, because their Length is read
        ' directly; when one is empty it is left out of the form.
        strBuilder.Append("email=" & System.Net.WebUtility.UrlEncode(chat.email))
        strBuilder.Append("&password=" & System.Net.WebUtility.UrlEncode(chat.password))
        ' group is optional
        If chat.group.Length > 0 Then
            strBuilder.Append("&group=" & System.Net.WebUtility.UrlEncode(chat.group))
        End If
        strBuilder.Append("&type=conversation")
        If chat.conversation Is Nothing OrElse chat.conversation = "" Then
            ' An empty conversation stops here, before any request is made, so postIt never runs
            ' and no tumblrEvent is raised.
            Throw New ArgumentNullException
        Else
            If chat.title IsNot Nothing AndAlso chat.title <> "" Then
                strBuilder.Append("&title=" & chat.title)
            End If
            If chat.conversation IsNot Nothing AndAlso chat.conversation <> "" Then
                strBuilder.Append("&conversation=" & chat.conversation)
            End If
        End If

        strBuilder.Append("&generator=" & System.Net.WebUtility.UrlEncode(strGenerator))
        ' dates are optional
        If chat.strDateOfPost.Length > 0 Then
            strBuilder.Append("&date=" & System.Net.WebUtility.UrlEncode(chat.strDateOfPost))
        End If
        If chat.isPrivate = True Then
            strBuilder.Append("&private=1")
        End If
        If chat.tags.Length > 0 Then
            strBuilder.Append("&tags=" & System.Net.WebUtility.UrlEncode(chat.tags))
        End If

        Dim data() As Char = strBuilder.ToString.ToCharArray
        ' Sizing from GetByteCount matters because a non-ASCII character, such as é in the title,
        ' takes 2 UTF-8 bytes, and postIt uses the array length as ContentLength.
        Dim count As Integer = encoder.GetByteCount(data, 0, data.Length, True)
        Dim byteData(count - 1) As Byte
        encoder.GetBytes(data, 0, data.Length, byteData, 0, True)

        ' Network failures do not throw from here: postIt catches them and returns a status whose
        ' code stays 0 and whose message holds the exception text.
        postChat = postIt(byteData)
    End Function
End Class
