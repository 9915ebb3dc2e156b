Imports System.Net
' This part of the program handles the tumblr posting.

Public Class tumblrPostIt

    Public Event tumblrEvent As tumblrEventHandler
    ''' <summary>
    ''' This runs on the caller's thread; RaiseEvent with no handlers does nothing.
    ''' </summary>
    Public Sub activateTumblrEvent(ByVal status As tumblrStatus)
        Dim teArgs As New tumblrEventArgs(status)
        RaiseEvent tumblrEvent(Me, teArgs)
    End Sub


    Public Delegate Sub tumblrEventHandler(ByVal sender As Object, ByVal tea As tumblrEventArgs)


    ''' <summary>
    ''' postIt is the generic posting engine for all tumblr postType subclasses
    ''' </summary>
    ''' <returns>Status object containing a code and status message
    ''' <para> Multiple Return Codes are inherited from tumblrStatus</para>
    ''' </returns>
    Public Function postIt(ByVal data() As Byte) As tumblrStatus
        Dim response As HttpWebResponse = Nothing
        Dim postStream As System.IO.Stream = Nothing
        ' code stays 0 unless a response is read, so a 0 afterwards means message holds an
        ' exception text.
        postIt = New tumblrStatus

        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(My.Settings.apiURL), HttpWebRequest)

        If tumblrProxy.useProxy Then
            Try
                Dim proxy As New WebProxy()
                Dim uri As New Uri(String.Concat(tumblrProxy.serverURL, ":", tumblrProxy.serverPort))
                proxy.Address = uri
                If tumblrProxy.domain IsNot Nothing AndAlso tumblrProxy.domain.Length > 0 Then
                    proxy.Credentials = New Net.NetworkCredential(tumblrProxy.username, tumblrProxy.password, tumblrProxy.domain)
                Else
                    proxy.Credentials = New Net.NetworkCredential(tumblrProxy.username, tumblrProxy.password)
                End If
                request.Proxy = proxy
            Catch ex As Exception
                postIt.message = ex.Message
            End Try
        End If

        request.Credentials = CredentialCache.DefaultCredentials
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded; charset=utf-8"
        request.ReadWriteTimeout = 600000
        ' Both timeouts are 600000 ms, which is ten minutes.
        request.Timeout = 600000
        ' Determine length of the posting data.
        request.ContentLength = data.Length

        Try
            ' Open the request stream for posting data
            postStream = request.GetRequestStream

            postStream.WriteTimeout = 600000

            ' Now Write the posting data
            postStream.Write(data, 0, data.Length)

            ' GetResponse throws WebException for 4xx and 5xx, so a 403 lands in a catch with code
            ' left at 0.
            response = DirectCast(request.GetResponse, HttpWebResponse)
            postIt.code = Convert.ToInt32(response.StatusCode)
            postIt.message = response.StatusDescription

        Catch ex As ProtocolViolationException
            postIt.message = ex.Message
        Catch ex As NotSupportedException
            postIt.message = ex.Message
        Catch ex As WebException
            postIt.message = ex.Message
            ' An error status comes with its response, which holds the connection until closed.
            If ex.Response IsNot Nothing Then ex.Response.Close()
        Catch ex As Exception
            postIt.message = ex.Message
        Finally
            ' This runs on every path, so listeners also get failure statuses, after the response
            ' and stream are closed.
            If response IsNot Nothing Then response.Close()
            If postStream IsNot Nothing Then postStream.Close()

            ' %NOTICE% remember postIt is not defined as an event so we need to activate it here
            activateTumblrEvent(postIt)
        End Try
    End Function
End Class
