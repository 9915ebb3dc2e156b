' Holds a photo post's caption, link, source and file data on top of the account fields. The
' caption is flattened and URL-encoded when set, and data reads the file named by a path and
' stores its bytes URL-encoded. Link and source are kept as given.
Imports System.IO
Imports System.Web

''' <summary>
''' This class represents Tumblr photo post.
''' </summary>
''' <remarks></remarks>
Public Class tumblrPhotoPost : Inherits tumblrAccount
    Private strCaption As String = ""
    Private strLink As String = ""
    Private strSource As String = ""
    Private strData As String = ""

    Public Property caption() As String
        Set(ByVal value As String)
            ' Carriage returns and line feeds are dropped, not encoded, so the caption always
            ' reaches the request as one line.
            Dim str As String = value.Replace(vbCr, "")
            str = str.Replace(vbLf, "")
            strCaption = HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)
        End Set
        Get
            Return strCaption
        End Get
    End Property

    Public Property link() As String
        Set(ByVal value As String)
            ' Kept raw; no encoding is applied to link or source.
            strLink = value
        End Set
        Get
            Return strLink
        End Get
    End Property

    Public Property source() As String
        Set(ByVal value As String)
            strSource = value
        End Set
        Get
            Return strSource
        End Get
    End Property

    Public Property data() As String
        Set(ByVal value As String)
            ' An empty path leaves the stored data unchanged, and a path to a file that doesn't
            ' exist raises an exception. Otherwise the whole file is read into memory and
            ' URL-encoded, so the getter returns encoded bytes rather than the path.
            If value.Length > 0 Then
                If File.Exists(value) Then
                    Try
                        Dim photo() As Byte = File.ReadAllBytes(value) 'Reading photo file
                        strData = HttpUtility.UrlEncode(photo)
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
