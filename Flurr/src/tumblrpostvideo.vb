''' <summary>
''' tumblrPostVideo handles posting of Videos to the tumblr blogging service
''' </summary>
Public Class tumblrPostVideo
    Inherits tumblrPostIt
    ''' <summary>
    ''' Value for the generator form field, encoded before sending; it belongs to each instance
    ''' because it is not Shared.
    ''' </summary>
    Public strGenerator As String = "Flurr"
    ''' <summary>
    ''' Delegate type whose signature matches postVideo.
    ''' </summary>
    Delegate Function aPostVideo(ByVal video As tumblrVideoPost) As tumblrStatus

    ''' <summary>
    ''' postVideo sends a Video to tumblr for posting
    ''' </summary>
    ''' <returns>Status object including code
    ''' </returns>
    Public Function postVideo(ByVal video As tumblrVideoPost) As tumblrStatus
        Dim encoder As System.Text.Encoder = System.Text.Encoding.UTF8.GetEncoder
        Dim strBuilder As New System.Text.StringBuilder()
        strBuilder.Append("email=" & System.Net.WebUtility.UrlEncode(video.email))
        strBuilder.Append("&password=" & System.Net.WebUtility.UrlEncode(video.password))
        ' group is optional
        If video.group.Length > 0 Then
            strBuilder.Append("&group=" & System.Net.WebUtility.UrlEncode(video.group))
        End If
        strBuilder.Append("&type=video")
        ' Embed is mandatory for a video; Nothing or an empty string throws ArgumentNullException,
        ' and postIt is never called.
        If video.embed Is Nothing OrElse video.embed = "" Then
            Throw New ArgumentNullException
        Else
            If video.embed IsNot Nothing AndAlso video.embed <> "" Then
                ' Embed goes through UrlEncode, so markup such as <iframe> is sent as
                ' %3Ciframe%3E.
                strBuilder.Append("&embed=" & System.Net.WebUtility.UrlEncode(video.embed))
            End If
            If video.caption IsNot Nothing AndAlso video.caption <> "" Then
                ' Caption is added after the embed, and only when it is non-empty.
                strBuilder.Append("&caption=" & video.caption)
            End If
        End If

        strBuilder.Append("&generator=" & System.Net.WebUtility.UrlEncode(strGenerator))
        ' dates are optional
        If video.strDateOfPost.Length > 0 Then
            strBuilder.Append("&date=" & System.Net.WebUtility.UrlEncode(video.strDateOfPost))
        End If
        If video.isPrivate = True Then
            strBuilder.Append("&private=1")
        End If
        If video.tags.Length > 0 Then
            strBuilder.Append("&tags=" & System.Net.WebUtility.UrlEncode(video.tags))
        End If

        Dim data() As Char = strBuilder.ToString.ToCharArray
        Dim count As Integer = encoder.GetByteCount(data, 0, data.Length, True)
        Dim byteData(count - 1) As Byte
        ' Fills byteData with the UTF-8 body; its length is what postIt writes and reports as
        ' ContentLength.
        encoder.GetBytes(data, 0, data.Length, byteData, 0, True)

        ' Returns whatever status postIt builds, including code 0 when the request fails before a
        ' response arrives.
        postVideo = postIt(byteData)
    End Function
End Class
