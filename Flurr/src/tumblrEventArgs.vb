''' <summary>
''' This class represents EventArgs
''' </summary>
''' <remarks></remarks>
Public Class tumblrEventArgs : Inherits EventArgs
    ''' <summary>
    ''' Holds only the status message text.
    ''' </summary>
    Public strMessage As String
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="status">Any Tumblr status to initiate event.</param>
    ''' <remarks></remarks>
    Sub New(ByVal status As tumblrStatus)
        ' Only the message is copied. Nothing else from the status is kept.
        strMessage = status.message
    End Sub
End Class 
