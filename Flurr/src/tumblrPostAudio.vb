Imports System.Text

''' <summary>
''' Tumblr post-audio class
''' </summary>
''' <remarks></remarks>
Public Class tumblrPostAudio : Inherits tumblrPostIt
    Public Delegate Function aPostAudio(ByVal audio As tumblrAudioPost) As tumblrStatus 'creating delegate
    Public strGenerator As String = "Flurr"

    ''' <summary>
    ''' Builds an audio post from an external URL. The data property is never sent by this method.
    ''' </summary>
    Public Function postudio(ByVal audio As tumblrAudioPost) As tumblrStatus
        Dim encoder As Encoder = System.Text.Encoding.UTF8.GetEncoder 'Creating encoder
        Dim strPost As String = "email=" & System.Net.WebUtility.UrlEncode(audio.email) 'User's email
        strPost &= "&password=" & System.Net.WebUtility.UrlEncode(audio.password) 'User's password
        ' The group is sent only when it is non-empty.
        If audio.group.Length > 0 Then strPost &= "&group=" & audio.group 'User's group
        strPost &= "&type=audio" 'Post supposed to be audio
        ' An empty or missing external URL throws before any request is sent.
        If audio.externalURL Is Nothing OrElse audio.externalURL = "" Then Throw New ArgumentNullException 'Throw error if external URL is empty
        If Not audio.externalURL Is Nothing AndAlso audio.externalURL <> "" Then strPost &= "&embed=" & System.Net.WebUtility.UrlEncode(audio.externalURL)
        ' The caption is already URL-encoded by its setter.
        If Not audio.caption Is Nothing AndAlso audio.caption <> "" Then strPost &= "&caption=" & audio.caption 'Caption
        strPost &= "&generator=" & strGenerator 'The name of your application
        ' The date is left out when it is empty, which is the case for unset or future dates.
        If audio.strDateOfPost.Length > 0 Then strPost &= "&date=" & audio.strDateOfPost 'Date of post
        ' Only private=1 is ever sent. A public post sends no private field.
        If audio.isPrivate Then strPost &= "&private=1" 'Boolean param that set post view to private (1 - private, 0 - public)
        If audio.tags.Length > 0 Then strPost &= "&tags=" & System.Net.WebUtility.UrlEncode(audio.tags) 'Tags
        Dim chPost() As Char = strPost.ToCharArray
        Dim count As Integer = encoder.GetByteCount(chPost, 0, chPost.Length, True) 'Returns how much bytes data requires
        Dim data(count - 1) As Byte 'Creating byte array
        encoder.GetBytes(chPost, 0, chPost.Length, data, 0, True) 'Stores the bytes in data
        Return postIt(data) 'Sending request
    End Function
End Class
