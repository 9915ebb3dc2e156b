''' <summary>
''' Starts the client with the account given on the command line: email, then password.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Application.Run(New textForm(New Flurr.tumblrAccount With {.email = args(0), .password = args(1)}))
    End Sub
End Module
