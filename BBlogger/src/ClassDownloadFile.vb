' Downloads a URL into a local file, returning an empty string on success or the exception message
' on failure; StartDownload runs the download on a thread-pool task.
Imports System.Net.Http
Imports System.IO.Compression
Public Class ClassDownloadFile

    Public Async Function StartDownload(url As String, filePath As String) As Task(Of String)
        Return Await Task.Run(Function() DownloadFileAsync(url, filePath))
    End Function

    Private Async Function DownloadFileAsync(url As String, filePath As String) As Task(Of String)
        Try
            Using httpClient As New HttpClient()
                ' Returns after headers, so the body streams to disk without full buffering.
                Using response As HttpResponseMessage = Await httpClient.GetAsync(url, HttpCompletionOption.ResponseHeadersRead)
                    ' Check if the response is successful
                    response.EnsureSuccessStatusCode()

                    ' Create overwrites any existing file.
                    Using fileStream As New IO.FileStream(filePath, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)

                        ' Copy the content to the file
                        Await response.Content.CopyToAsync(fileStream)
                    End Using
                End Using
            End Using
            Return ""
        Catch ex As Exception
            ' Non-success status codes also land here.
            Return ex.Message
        End Try
    End Function

End Class
