''' <summary>
''' This class represents proxy data.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class tumblrProxy
    ''' <summary>
    ''' All fields are Shared, so one proxy configuration is held for the whole process and a change
    ''' made through any caller is seen by every reader.
    ''' </summary>
    Private Shared booUse As Nullable(Of Boolean) = False
    Private Shared strUsername As String = ""
    ''' <summary>
    ''' The proxy password is kept as plain text, just as it was set.
    ''' </summary>
    Private Shared strPassword As String = ""
    Private Shared strURL As String = ""
    Private Shared strPort As String = ""
    Private Shared strDomain As String = ""

    ''' <summary>
    ''' Nullable, so besides True and False it can hold Nothing; it starts as False.
    ''' </summary>
    Public Shared Property useProxy() As Nullable(Of Boolean)
        Set(ByVal value As Nullable(Of Boolean))
            booUse = value
        End Set
        Get
            Return booUse
        End Get
    End Property

    Public Shared Property username() As String
        Set(ByVal value As String)
            strUsername = value
        End Set
        Get
            Return strUsername
        End Get
    End Property

    Public Shared Property password() As String
        Set(ByVal value As String)
            strPassword = value
        End Set
        Get
            Return strPassword
        End Get
    End Property

    Public Shared Property serverURL() As String
        Set(ByVal value As String)
            strURL = value
        End Set
        Get
            Return strURL
        End Get
    End Property

    ''' <summary>
    ''' The port is stored as text with no check that it is numeric.
    ''' </summary>
    Public Shared Property serverPort() As String
        Set(ByVal value As String)
            strPort = value
        End Set
        Get
            Return strPort
        End Get
    End Property

    Public Shared Property domain() As String
        Set(ByVal value As String)
            strDomain = value
        End Set
        Get
            Return strDomain
        End Get
    End Property
End Class
