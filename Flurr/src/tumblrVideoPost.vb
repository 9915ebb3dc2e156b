' Holds a video post's caption, embed text and file data on top of the account fields. The caption
' is flattened and URL-encoded when set, data turns a file path into the URL-encoded bytes of that
' file, and the embed text is kept as given.
Imports System.IO
Imports System.Web

''' <summary>
''' This class represents Tumblr video post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrVideoPost : Inherits tumblrAccount
    Private strCaption As String = ""
    Private strEmbed As String = ""
    Private strData As String = ""

    Public Property caption() As String
        Set(ByVal value As String)
            ' Carriage returns and line feeds are dropped, not encoded, so the caption is sent as
            ' one line.
            Dim str As String = value.Replace(vbCr, "")
            str = str.Replace(vbLf, "")
            strCaption = HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strCaption
        End Get
    End Property

    Public Property embed() As String
        Set(ByVal value As String)
            strEmbed = value
        End Set
        Get
            Return strEmbed
        End Get
    End Property

    Public Property data() As String
        Set(ByVal value As String)
            ' An empty path leaves the stored data unchanged, and a missing file raises an
            ' exception. Otherwise the whole file is loaded into memory and URL-encoded, so the
            ' getter returns encoded bytes, never the path.
            If value.Length > 0 Then
                If File.Exists(value) Then
                    Try
                        Dim video() As Byte = File.ReadAllBytes(value) 'Reading video file
                        strData = HttpUtility.UrlEncode(video)
                    Catch ex As Exception
                        Throw ex 'Throw error
                    End Try
                Else
                    Throw New Exception("Oops! Something went wrong.")
                End If
            End If
        End Set
        Get
            Return strData
        End Get
    End Property
End Class
