''' <summary>
''' tumblrPostLink handles posting of Links to the tumblr blogging service
''' </summary>
Public Class tumblrPostLink
    Inherits tumblrPostIt
    Public strGenerator As String = "Flurr"

    ''' <summary>
    ''' Delegate type with postLink's signature, so the method can be passed around or invoked
    ''' through a delegate.
    ''' </summary>
    Delegate Function aPostLink(ByVal link As tumblrLinkPost) As tumblrStatus

    ''' <summary>
    ''' postLink sends a link to tumblr for posting
    ''' </summary>
    ''' <returns>Status object including code
    ''' </returns>
    Public Function postLink(ByVal link As tumblrLinkPost) As tumblrStatus
        Dim encoder As System.Text.Encoder = System.Text.Encoding.UTF8.GetEncoder
        Dim strBuilder As New System.Text.StringBuilder()
        ' WebUtility.UrlEncode turns reserved characters into form-safe text; for example, "a b@c"
        ' becomes "a+b%40c".
        strBuilder.Append("email=" & System.Net.WebUtility.UrlEncode(link.email))
        strBuilder.Append("&password=" & System.Net.WebUtility.UrlEncode(link.password))
        ' group is optional
        If link.group.Length > 0 Then
            strBuilder.Append("&group=" & System.Net.WebUtility.UrlEncode(link.group))
        End If
        strBuilder.Append("&type=link")
        If link.url Is Nothing OrElse link.url = "" Then
            ' The url is the one required field for a link; without it the method throws before
            ' finishing the form or contacting the server.
            Throw New ArgumentNullException
        Else
            If link.title IsNot Nothing AndAlso link.title <> "" Then
                ' The link's title is sent under the form name "name", not "title".
                strBuilder.Append("&name=" & link.title)
            End If
            If link.url IsNot Nothing AndAlso link.url <> "" Then
                strBuilder.Append("&url=" & System.Net.WebUtility.UrlEncode(link.url))
            End If
            If link.description IsNot Nothing AndAlso link.description <> "" Then
                strBuilder.Append("&description=" & link.description)
            End If
        End If

        strBuilder.Append("&generator=" & System.Net.WebUtility.UrlEncode(strGenerator))
        ' dates are optional
        If link.strDateOfPost.Length > 0 Then
            strBuilder.Append("&date=" & System.Net.WebUtility.UrlEncode(link.strDateOfPost))
        End If
        If link.isPrivate = True Then
            ' Private is sent only as private=1 when isPrivate is True; a False value adds nothing
            ' to the form.
            strBuilder.Append("&private=1")
        End If
        If link.tags.Length > 0 Then
            strBuilder.Append("&tags=" & System.Net.WebUtility.UrlEncode(link.tags))
        End If

        Dim data() As Char = strBuilder.ToString.ToCharArray
        Dim count As Integer = encoder.GetByteCount(data, 0, data.Length, True)
        Dim byteData(count - 1) As Byte
        ' GetBytes fills the array that GetByteCount sized exactly; flush True ends the
        ' conversion, so no character is held back in the encoder.
        encoder.GetBytes(data, 0, data.Length, byteData, 0, True)

        ' postIt raises tumblrEvent with the same status object it returns, so subscribers and the
        ' caller see one result.
        postLink = postIt(byteData)
    End Function
End Class
