''' <summary>
''' This class represents Tumblr account.
''' </summary>
''' <remarks></remarks>
Public Class tumblrAccount
    ''' <summary>
    ''' Every field starts as an empty string, which matters because tumblrPostAudio reads
    ''' group.Length, tags.Length and strDateOfPost.Length with no null check.
    ''' </summary>
    Private strEmail As String = ""
    Private strPassword As String = ""
    Private strGroup As String = ""
    Private booPrivate As Boolean = False
    Private strState As String = ""
    Private strTweet As String = ""
    Private booMarkdown As Boolean = False
    ''' <summary>
    ''' Holds the post date as "yyyy-MM-dd HH:mm:ss" text, or empty when no date is set; dateOfPost
    ''' and strDateOfPost both read and write this one field.
    ''' </summary>
    Private strDate As String = ""
    Private strTags As String = ""

    ''' <summary>
    ''' Email and password are stored as given; the request builders URL-encode them when they add
    ''' them to the body.
    ''' </summary>
    Public Property email() As String
        Set(ByVal value As String)
            strEmail = value
        End Set
        Get
            Return strEmail
        End Get
    End Property

    Public Property password() As String
        Set(ByVal value As String)
            strPassword = value
        End Set
        Get
            Return strPassword
        End Get
    End Property

    Public Property group() As String
        Set(ByVal value As String)
            strGroup = value
        End Set
        Get
            Return strGroup
        End Get
    End Property

    Public Property isPrivate() As Boolean
        Set(ByVal value As Boolean)
            booPrivate = value
        End Set
        Get
            Return booPrivate
        End Get
    End Property

    Public Property state() As String
        Set(ByVal value As String)
            strState = value
        End Set
        Get
            Return strState
        End Get
    End Property

    Public Property tweet() As String
        Set(ByVal value As String)
            strTweet = value
        End Set
        Get
            Return strTweet
        End Get
    End Property

    Private Property markdown() As Boolean
        Set(ByVal value As Boolean)
            booMarkdown = value
        End Set
        Get
            Return booMarkdown
        End Get
    End Property

    Public Property dateOfPost() As DateTime
        Set(ByVal value As DateTime)
            ' A date later than now clears the stored date instead of keeping it, so
            ' tumblrPostAudio then sees an empty strDateOfPost and sends no date parameter.
            If value > DateTime.Now Then
                strDate = ""
            Else
                ' Uses a 24-hour clock, so a time of 3:05:09 PM is stored as 15:05:09.
                strDate = value.ToString("yyyy-MM-dd HH:mm:ss")
            End If
        End Set
        Get
            ' Parses the stored text back with the current culture, so text set through
            ' strDateOfPost must be in a form that culture reads. No date (unset or future) reads
            ' as DateTime.MinValue.
            If strDate.Length = 0 Then Return DateTime.MinValue
            Return Convert.ToDateTime(strDate)
        End Get
    End Property

    ''' <summary>
    ''' Gives raw access to the same stored text with no check or formatting, so a value set here
    ''' skips the future-date rule and is sent as written.
    ''' </summary>
    Public Property strDateOfPost() As String
        Set(ByVal value As String)
            strDate = value
        End Set
        Get
            Return strDate
        End Get
    End Property

    ''' <summary>
    ''' Tags are kept unencoded; tumblrPostAudio URL-encodes them when it builds the request.
    ''' </summary>
    Public Property tags() As String
        Set(ByVal value As String)
            strTags = value
        End Set
        Get
            Return strTags
        End Get
    End Property
End Class
