' Holds a quote post's quote and source on top of the account fields, URL-encoding both as UTF-8
' when set. Line breaks are kept in the quote but removed from the source.
Imports System.Web
''' <summary>
''' This class represents Tumblr quote post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrQuotePost : Inherits tumblrAccount
    Private strQuote As String = ""
    Private strSource As String = ""

    Public Property quote() As String
        Set(ByVal value As String)
            strQuote = HttpUtility.UrlEncode(value, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strQuote
        End Get
    End Property

    Public Property source() As String
        Set(ByVal value As String)
            ' Carriage returns and line feeds are dropped before encoding, so a multi-line source
            ' becomes a single line.
            Dim str As String = value.Replace(vbCr, "")
            str = str.Replace(vbLf, "")
            strSource = HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strSource
        End Get
    End Property
End Class
