' Holds a link post's title, URL and description on top of the account fields. Title and
' description are URL-encoded as UTF-8 when set, while the URL is kept exactly as given.
Imports System.Web

''' <summary>
''' This class represents Tumblr link post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrLinkPost : Inherits tumblrAccount
    Private strTitle As String = ""
    Private strURL As String = ""
    Private strDescription As String = ""

    Public Property title() As String
        Set(ByVal value As String)
            strTitle = HttpUtility.UrlEncode(value, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strTitle
        End Get
    End Property

    Public Property url() As String
        Set(ByVal value As String)
            ' Stored without encoding, unlike the title and description.
            strURL = value
        End Set
        Get
            Return strURL
        End Get
    End Property

    Public Property description() As String
        Set(ByVal value As String)
            ' Line breaks are removed before encoding, so a multi-line description becomes a
            ' single line.
            Dim str As String = value.Replace(vbCr, "")
            str = str.Replace(vbLf, "")
            strDescription = HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strDescription
        End Get
    End Property
End Class
