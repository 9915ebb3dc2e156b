' Holds a chat post's title and conversation on top of the account fields. Each is URL-encoded as
' UTF-8 when set, so the getters return text ready for a request body, and line breaks in the
' conversation are encoded rather than removed.
Imports System.Web

''' <summary>
''' This class represents Tumblr chat post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrChatPost : Inherits tumblrAccount
    Private strTitle As String = ""
    Private strConversation As String = ""

    Public Property title() As String
        Set(ByVal value As String)
            strTitle = HttpUtility.UrlEncode(value, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strTitle
        End Get
    End Property

    Public Property conversation() As String
        Set(ByVal value As String)
            strConversation = HttpUtility.UrlEncode(value, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strConversation
        End Get
    End Property
End Class
