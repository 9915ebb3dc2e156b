''' <summary>
''' tumblrPostText handles posting of Texts to the tumblr blogging service
''' </summary>
Public Class tumblrPostText
    Inherits tumblrPostIt
    Public strGenerator As String = "Flurr"

    ''' <summary>
    ''' Delegate with postText's signature, for holding the method as a value.
    ''' </summary>
    Delegate Function aPostText(ByVal text As tumblrTextPost) As tumblrStatus
    ''' <summary>
    ''' postText sends a Text to tumblr for posting
    ''' </summary>
    ''' <returns>Status object including code
    ''' </returns>
    Public Function postText(ByVal text As tumblrTextPost) As tumblrStatus
        Dim encoder As System.Text.Encoder = System.Text.Encoding.UTF8.GetEncoder
        Dim strBuilder As New System.Text.StringBuilder()
        strBuilder.Append("email=" & System.Net.WebUtility.UrlEncode(text.email))
        strBuilder.Append("&password=" & System.Net.WebUtility.UrlEncode(text.password))
        ' group is optional
        If text.group.Length > 0 Then
            strBuilder.Append("&group=" & System.Net.WebUtility.UrlEncode(text.group))
        End If
        ' Text posts go out with the type value regular.
        strBuilder.Append("&type=regular")
        ' Title and body are each optional, but at least one must be non-empty, and a post with
        ' neither throws ArgumentNullException; for example, title "Hi" with an empty body sends
        ' only &title=Hi.
        If (text.title IsNot Nothing AndAlso text.title <> "") OrElse (text.body IsNot Nothing AndAlso text.body <> "") Then
            If text.title IsNot Nothing AndAlso text.title <> "" Then
                strBuilder.Append("&title=" & text.title)
            End If
            If text.body IsNot Nothing AndAlso text.body <> "" Then
                strBuilder.Append("&body=" & text.body)
            End If
        Else
            Throw New ArgumentNullException
        End If

        strBuilder.Append("&generator=" & System.Net.WebUtility.UrlEncode(strGenerator))
        ' dates are optional
        If text.strDateOfPost.Length > 0 Then
            strBuilder.Append("&date=" & System.Net.WebUtility.UrlEncode(text.strDateOfPost))
        End If
        If text.isPrivate = True Then
            ' Only True adds private=1; a False value sends no private field at all.
            strBuilder.Append("&private=1")
        End If
        If text.tags.Length > 0 Then
            strBuilder.Append("&tags=" & System.Net.WebUtility.UrlEncode(text.tags))
        End If

        Dim data() As Char = strBuilder.ToString.ToCharArray
        ' GetByteCount with flush True counts the bytes for the whole char array in one pass,
        ' matching the GetBytes call below.
        Dim count As Integer = encoder.GetByteCount(data, 0, data.Length, True)
        Dim byteData(count - 1) As Byte
        encoder.GetBytes(data, 0, data.Length, byteData, 0, True)

        ' On success the returned status carries the HTTP status code and its description, for
        ' example 200 and its text.
        postText = postIt(byteData)
    End Function
End Class
