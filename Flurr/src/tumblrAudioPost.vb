' Holds the fields of an audio post on top of the account fields, keeping each value in the form
' it will take in the request body. The caption is flattened and URL-encoded when set, and data
' turns a file path into the URL-encoded bytes of that file. tumblrPostAudio reads externalURL and
' caption when it builds its request, encoding externalURL itself.
Imports System.IO
Imports System.Web

''' <summary>
''' This class represents Tumblr audio post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrAudioPost : Inherits tumblrAccount
    Private strCaption As String = ""
    Private strExternalURL As String = ""
    Private strData As String = ""

    Public Property caption() As String
        Set(ByVal value As String)
            ' Carriage returns and line feeds are dropped rather than encoded, so a two-line
            ' caption is joined into a single line before UTF-8 URL encoding.
            Dim str As String = value.Replace(vbCr, "")
            str = str.Replace(vbLf, "")
            strCaption = HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strCaption
        End Get
    End Property

    Public Property externalURL() As String
        Set(ByVal value As String)
            strExternalURL = value
        End Set
        Get
            Return strExternalURL
        End Get
    End Property

    Public Property data() As String
        Set(ByVal value As String)
            ' An empty path leaves the stored data as it was, and a path to a missing file raises
            ' an exception; the getter returns the encoded bytes, never the path.
            If value.Length > 0 Then
                If File.Exists(value) Then
                    Try
                        Dim audio() As Byte = File.ReadAllBytes(value) 'Reading audio file
                        strData = HttpUtility.UrlEncode(audio)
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
