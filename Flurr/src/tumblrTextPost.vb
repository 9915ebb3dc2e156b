' Holds a text post's title and body on top of the account fields, URL-encoding both as UTF-8 when
' set so the getters return text ready for a request body.
Imports System.Web

''' <summary>
''' This class represents Tumblr text post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrTextPost : Inherits tumblrAccount
    Private strTitle As String = ""
    Private strBody As String = ""

    Public Property title() As String
        Set(ByVal value As String)
            strTitle = HttpUtility.UrlEncode(value, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strTitle
        End Get
    End Property

    Public Property body() As String
        Set(ByVal value As String)
            ' Line breaks are removed before encoding, so paragraphs in the body run together on
            ' one line.
            Dim str As String = value.Replace(vbCr, "")
            str = str.Replace(vbLf, "")
            strBody = HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strBody
        End Get
    End Property
End Class
