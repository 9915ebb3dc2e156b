Imports Flurr

Partial Public Class textForm

#Region "Variables"
    Private tumblrData As tumblrPostText
    Private acct As New tumblrAccount
#End Region

#Region "Constructor"
    Public Sub New(ByVal account As tumblrAccount)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        acct = account

        AddHandler createButton.Click, AddressOf createButton_Click
    End Sub
#End Region

#Region "Callback Method"
    ''' <summary>
    ''' The post call must pass its aPostText delegate as the async state, or the cast below fails.
    ''' </summary>
    Private Sub CallbackMethod(ByVal ar As IAsyncResult)
        'thread-safe callback method for posting
        If Me.InvokeRequired Then
            ' Re-enters this method on the UI thread with the same result, so EndInvoke and the
            ' control updates never run on the worker thread.
            Me.BeginInvoke(New AsyncCallback(AddressOf CallbackMethod), New Object() {ar})
        Else
            ' Retrieve the delegate. 
            Dim dlgt As tumblrPostText.aPostText = CType(ar.AsyncState, tumblrPostText.aPostText)
            ' Call EndInvoke to get the return value from the delegate.                    
            Dim result As New tumblrStatus
            Try
                result = dlgt.EndInvoke(ar)
            Catch ex As ArgumentNullException
                ' postText throws when both title and post are empty; shown below like any error.
                result.message = "Write a title or a post first."
            End Try

            ' 200 and 201 are the success codes of tumblrStatus.codes; any other code is shown as an error.
            If result.code <> tumblrStatus.codes.ok AndAlso result.code <> tumblrStatus.codes.created Then
                'print error message.
                MsgBox(result.message)
            Else
                'print success
                MsgBox("Post Created")
                'close window
                Me.Close()
                'clear textboxes
                titleTextBox.Clear()
                postTextBox.Clear()
                tagsTextBox.Clear()
            End If

            ' Runs after failure too, so the post can be retried.
            createButton.Text = "Create Post"
            cancelButton.Enabled = True
            createButton.Enabled = True
        End If
    End Sub
#End Region

#Region "Button Click Handlers"

    Private Sub createButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim post As New tumblrTextPost
        post.email = acct.email
        post.password = acct.password
        post.group = acct.group
        post.title = titleTextBox.Text
        post.body = postTextBox.Text
        post.tags = tagsTextBox.Text
        post.isPrivate = privatePostCheckBox.Checked
        tumblrData = New tumblrPostText
        createButton.Text = "Posting..."
        cancelButton.Enabled = False
        createButton.Enabled = False
        ' CallbackMethod takes the delegate back from the async state to call EndInvoke.
        Dim dlgt As New tumblrPostText.aPostText(AddressOf tumblrData.postText)
        dlgt.BeginInvoke(post, AddressOf CallbackMethod, dlgt)
    End Sub

    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        If MsgBox("Cancel editing this post? All unpublished changes will be lost.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'close window
            Me.Close()
            'clear textboxes
            titleTextBox.Clear()
            postTextBox.Clear()
            tagsTextBox.Clear()
        End If
    End Sub
#End Region

End Class
