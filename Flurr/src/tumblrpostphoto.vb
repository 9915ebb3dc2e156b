''' <summary>
''' tumblrPostPhoto handles posting of Photos to the tumblr blogging service
''' </summary>
Public Class tumblrPostPhoto
    Inherits tumblrPostIt
    Public strGenerator As String = "Flurr"

    ''' <summary>
    ''' Has the same shape as postPhoto, so the method can be referenced through this delegate type.
    ''' </summary>
    Delegate Function aPostPhoto(ByVal photo As tumblrPhotoPost) As tumblrStatus
    ''' <summary>
    ''' postPhoto sends a Photo to tumblr for posting
    ''' </summary>
    ''' <returns>Status object including code
    ''' </returns>
    Public Function postPhoto(ByVal photo As tumblrPhotoPost) As tumblrStatus
        Dim encoder As System.Text.Encoder = System.Text.Encoding.UTF8.GetEncoder
        Dim strBuilder As New System.Text.StringBuilder()
        strBuilder.Append("email=" & System.Net.WebUtility.UrlEncode(photo.email))
        strBuilder.Append("&password=" & System.Net.WebUtility.UrlEncode(photo.password))
        ' group is optional
        If photo.group.Length > 0 Then
            strBuilder.Append("&group=" & System.Net.WebUtility.UrlEncode(photo.group))
        End If
        strBuilder.Append("&type=photo")
        ' Either a source URL or inline data must be present; with neither, the method throws
        ' ArgumentNullException and nothing is sent.
        If (photo.source IsNot Nothing AndAlso photo.source <> "") OrElse (photo.data IsNot Nothing AndAlso photo.data <> "") Then
            ' When both are set, source takes precedence and data is not sent at all.
            If photo.source IsNot Nothing AndAlso photo.source <> "" Then
                strBuilder.Append("&source=" & System.Net.WebUtility.UrlEncode(photo.source))
            ElseIf photo.data IsNot Nothing AndAlso photo.data <> "" Then
                strBuilder.Append("&data=" & photo.data)
            End If
            If photo.caption IsNot Nothing AndAlso photo.caption <> "" Then
                strBuilder.Append("&caption=" & photo.caption)
            End If
            If photo.link IsNot Nothing AndAlso photo.link <> "" Then
                ' The photo's link property is sent under the form name click-through-url.
                strBuilder.Append("&click-through-url=" & System.Net.WebUtility.UrlEncode(photo.link))
            End If
        Else
            Throw New ArgumentNullException
        End If

        strBuilder.Append("&generator=" & System.Net.WebUtility.UrlEncode(strGenerator))
        ' dates are optional
        If photo.strDateOfPost.Length > 0 Then
            ' The date text is passed through without parsing; only its encoding changes, so the
            ' format is left to the caller.
            strBuilder.Append("&date=" & System.Net.WebUtility.UrlEncode(photo.strDateOfPost))
        End If
        If photo.isPrivate = True Then
            strBuilder.Append("&private=1")
        End If
        If photo.tags.Length > 0 Then
            strBuilder.Append("&tags=" & System.Net.WebUtility.UrlEncode(photo.tags))
        End If

        Dim data() As Char = strBuilder.ToString.ToCharArray
        Dim count As Integer = encoder.GetByteCount(data, 0, data.Length, True)
        ' The array's upper bound is count - 1, giving exactly count bytes; for an all-ASCII body
        ' of 120 characters, count is 120 and the indices run from 0 to 119.
        Dim byteData(count - 1) As Byte
        encoder.GetBytes(data, 0, data.Length, byteData, 0, True)

        ' The result code is the HTTP status as an integer, for example 201 for created; an
        ' exception inside postIt leaves it at 0 with the message set.
        postPhoto = postIt(byteData)
    End Function
End Class
