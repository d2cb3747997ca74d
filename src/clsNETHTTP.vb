Imports System.Net

''' <summary>
''' Downloads over HTTP in the background, through the platform's default proxy setting. The
''' completion event is raised on the thread that started the download.
''' </summary>
Public Class clsNETHTTP

    Public Event GetFileCompleted(ByVal Result As Boolean, ByVal ErrorMessage As String)
    Public Event GetStringCompleted(ByVal Result As Boolean, ByVal ErrorMessage As String, ByVal ResultSouce As String)

    ''' <summary>
    ''' Saves Uri to LocalPath. GetFileCompleted follows when it has finished, well or not.
    ''' </summary>
    Public Sub GetFile(ByVal Uri As Uri, ByVal LocalPath As String)
        Dim client As New WebClient
        AddHandler client.DownloadFileCompleted, AddressOf DownloadFileCompleted
        client.DownloadFileAsync(Uri, LocalPath)
    End Sub

    Private Sub DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        Dim strMessage As String = ""
        If e.Error IsNot Nothing Then strMessage = e.Error.Message
        DirectCast(sender, WebClient).Dispose()
        RaiseEvent GetFileCompleted(e.Error Is Nothing And Not e.Cancelled, strMessage)
    End Sub

End Class
