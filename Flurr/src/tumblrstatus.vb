''' <summary>
''' tumblrStatus is a class specifying the status and codes to be returned from tumblr.
''' </summary>
''' <remarks>codes from tumblr are specified by
'''           the protocol for HTTP and are:
'''           200 ok New item created                  True           Good
'''           201 created
'''           400 Bad request invalid request value    False          Bad
'''           403 Forbidden The username/password      False          Bad
'''                   combination you provided
'''                   is incorrect. (or sometimes a WebException)
'''           500 Internal Server error.               False          Bad
''' </remarks>
Public Class tumblrStatus
    ''' <remarks>Tumblr returns either 200 or 201
    ''' for success.</remarks>
    Public Enum codes
        ''' <summary>
        ''' Only these two codes mean success; any other value, including the default 0, is a
        ''' failure.
        ''' </summary>
        ok = 200
        created = 201
    End Enum

    ''' <summary>
    ''' 0 is never an HTTP status. postIt only replaces it after reading a response, so 0 marks a
    ''' request that got none.
    ''' </summary>
    Private intCode As Integer = 0
    ''' <summary>code contains the return code from tumblr</summary>
    ''' <value>Integer representing the http Status Code</value>
    ''' <returns>Integer representing the http Status Code</returns>
    ''' <remarks>
    ''' <ul><li>200 success Created a new item In the case of write, and deleted = False in the case of delete.
    ''' </li><li>201 success Created a new item In the case of write, and deleted = False in the case of delete.
    ''' </li><li>400 Bad request The request was invalid, try a different value.
    ''' </li><li>403 Forbidden The username/password combination you provided is incorrect.
    ''' </li><li>500 Internal server error. This is a rare occurence, but if it does happen, please try your request later.
    ''' </li></ul>
    ''' </remarks>
    Public Property code() As Integer
        Get
            Return intCode
        End Get
        Set(ByVal Value As Integer)
            ' Any integer is stored as given, with no range check.
            intCode = Value
        End Set
    End Property

    ''' <summary>
    ''' This starts empty rather than Nothing, so readers can use message without a Nothing check.
    ''' </summary>
    Private strMessage As String = ""
    ''' <summary>message contains a literal message from tumblr</summary>
    ''' <value>String representing a message Status</value>
    ''' <returns>String representing a message Status</returns>
    Public Property message() As String
        Get
            Return strMessage
        End Get
        Set(ByVal Value As String)
            strMessage = Value
        End Set
    End Property
End Class
