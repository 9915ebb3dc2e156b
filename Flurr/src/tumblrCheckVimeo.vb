Imports System.Text

''' <summary>
''' Tumblr check-vimeo class
''' </summary>
''' <remarks></remarks>
Public Class tumblrCheckVimeo : Inherits tumblrPostIt
    Public Delegate Function aCheckVimeo(ByVal account As tumblrAccount) As tumblrStatus 'creating delegate
    Public strGenerator As String = "Flurr"
    Public Function checkVimeo(ByVal account As tumblrAccount) As tumblrStatus
        Dim encoder As Encoder = System.Text.Encoding.UTF8.GetEncoder 'Creating encoder
        Dim strPost As String = "email=" & System.Net.WebUtility.UrlEncode(account.email) 'User's email
        strPost &= "&password=" & System.Net.WebUtility.UrlEncode(account.password) 'User's password
        ' This matches authenticate except for the action name.
        strPost &= "&action=check-vimeo" 'Your action that you want to do with Tumblr account
        strPost &= "&generator=" & strGenerator 'The name of your application
        Dim chPost() As Char = strPost.ToCharArray
        ' UTF-8 can need more bytes than there are characters. For example, "é" takes 2 bytes.
        Dim count As Integer = encoder.GetByteCount(chPost, 0, chPost.Length, True) 'Returns how much bytes data requires
        ' The array bound is the last index, so this gives exactly count bytes.
        Dim data(count - 1) As Byte 'Creating byte array
        encoder.GetBytes(chPost, 0, chPost.Length, data, 0, True) 'Stores the bytes in data
        Return postIt(data) 'Sending request
    End Function
End Class
