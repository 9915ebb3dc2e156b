Imports System.Text

''' <summary>
''' Tumblr authentication class
''' </summary>
''' <remarks></remarks>
Public Class tumblrAuth : Inherits tumblrPostIt
    Public Delegate Function aAuthenticate(ByVal account As tumblrAccount) As tumblrStatus 'creating delegate
    Public strGenerator As String = "Flurr"

    Public Function authenticate(ByVal account As tumblrAccount) As tumblrStatus
        Dim encoder As Encoder = System.Text.Encoding.UTF8.GetEncoder 'Creating encoder
        Dim strPost As String = "email=" & System.Net.WebUtility.UrlEncode(account.email) 'User's email
        strPost &= "&password=" & System.Net.WebUtility.UrlEncode(account.password) 'User's password
        strPost &= "&action=authenticate" 'Your action that you want to do with Tumblr account
        strPost &= "&generator=" & strGenerator 'The name of your application
        Dim chPost() As Char = strPost.ToCharArray
        ' UTF-8 can need more bytes than there are characters. For example, "é" takes 2 bytes, so
        ' the count comes from the encoder.
        Dim count As Integer = encoder.GetByteCount(chPost, 0, chPost.Length, True) 'Returns how much bytes data requires
        ' A VB array bound is the last index, so count - 1 gives exactly count bytes.
        Dim data(count - 1) As Byte 'Creating byte array
        ' Passing True flushes the encoder, so the bytes written match the count taken above.
        encoder.GetBytes(chPost, 0, chPost.Length, data, 0, True) 'Stores the bytes in data
        Return postIt(data) 'Sending request
    End Function
End Class
