''' <summary>
''' tumblrPostQuote handles posting of Quotes to the tumblr blogging service
''' </summary>
Public Class tumblrPostQuote
    Inherits tumblrPostIt
    Public strGenerator As String = "Flurr"

    ''' <summary>
    ''' Delegate type matching postQuote, so the method can be stored and called through a delegate.
    ''' </summary>
    Delegate Function aPostQuote(ByVal quote As tumblrQuotePost) As tumblrStatus
    ''' <summary>
    ''' postQuote sends a Quote to tumblr for posting
    ''' </summary>
    ''' <returns>Status object including code
    ''' </returns>
    Public Function postQuote(ByVal quote As tumblrQuotePost) As tumblrStatus
        Dim encoder As System.Text.Encoder = System.Text.Encoding.UTF8.GetEncoder
        Dim strBuilder As New System.Text.StringBuilder()
        ' Fields go in a fixed order (email, password, group, type, content, generator, date,
        ' private, tags) and are joined with & into one form string.
        strBuilder.Append("email=" & System.Net.WebUtility.UrlEncode(quote.email))
        strBuilder.Append("&password=" & System.Net.WebUtility.UrlEncode(quote.password))
        ' group is optional
        If quote.group.Length > 0 Then
            strBuilder.Append("&group=" & System.Net.WebUtility.UrlEncode(quote.group))
        End If
        strBuilder.Append("&type=quote")
        ' Quote text is required; an empty or Nothing quote throws before the form is finished, so
        ' no request or event follows.
        If quote.quote Is Nothing OrElse quote.quote = "" Then
            Throw New ArgumentNullException
        Else
            If quote.quote IsNot Nothing AndAlso quote.quote <> "" Then
                strBuilder.Append("&quote=" & quote.quote)
            End If
            If quote.source IsNot Nothing AndAlso quote.source <> "" Then
                ' Source is optional and is added after the quote text only when it is non-empty.
                strBuilder.Append("&source=" & quote.source)
            End If
        End If

        strBuilder.Append("&generator=" & System.Net.WebUtility.UrlEncode(strGenerator))
        ' dates are optional
        If quote.strDateOfPost.Length > 0 Then
            strBuilder.Append("&date=" & System.Net.WebUtility.UrlEncode(quote.strDateOfPost))
        End If
        If quote.isPrivate = True Then
            strBuilder.Append("&private=1")
        End If
        ' Tags are sent as one encoded string, so any separators inside it, such as commas, become
        ' %2C.
        If quote.tags.Length > 0 Then
            strBuilder.Append("&tags=" & System.Net.WebUtility.UrlEncode(quote.tags))
        End If

        Dim data() As Char = strBuilder.ToString.ToCharArray
        Dim count As Integer = encoder.GetByteCount(data, 0, data.Length, True)
        Dim byteData(count - 1) As Byte
        encoder.GetBytes(data, 0, data.Length, byteData, 0, True)

        ' Failures inside postIt are returned in the status rather than thrown to the caller.
        postQuote = postIt(byteData)
    End Function
End Class
