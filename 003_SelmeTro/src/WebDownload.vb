Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Downloads RemoteFile to LocalFile over HTTP on a thread of its own, named ThreadName, reading
''' Buffersize bytes at a time with Timeout milliseconds to wait. The events are raised on that
''' thread: DownloadStarted once FileLength is known, DownloadProgress after each read,
''' DownloadComplete once the file is closed, and DownloadError with the message on failure.
''' </summary>
Public Class WebDownload

    Public RemoteFile As String
    Public LocalFile As String
    Public Timeout As Integer = 100000
    Public Buffersize As Integer = 4096
    Public ThreadName As String = "WebDownload"
    Public FileLength As Integer
    Public FilePosition As Integer

    Public Event DownloadStarted()
    Public Event DownloadProgress(ByVal iByteCount As Integer, ByVal iPosition As Integer, ByVal iLength As Integer)
    Public Event DownloadComplete()
    Public Event DownloadError(ByVal sErr As String)

    Public Sub DownloadToFile()
        Dim worker As New Thread(AddressOf Download)
        worker.Name = ThreadName
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Download()
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(RemoteFile), HttpWebRequest)
            request.Timeout = Timeout
            request.ReadWriteTimeout = Timeout
            Using response As WebResponse = request.GetResponse(), body As Stream = response.GetResponseStream(), file As FileStream = IO.File.Create(LocalFile)
                FileLength = CInt(response.ContentLength)
                FilePosition = 0
                RaiseEvent DownloadStarted()
                Dim buffer(Buffersize - 1) As Byte
                Dim count As Integer = body.Read(buffer, 0, buffer.Length)
                While count > 0
                    file.Write(buffer, 0, count)
                    FilePosition += count
                    RaiseEvent DownloadProgress(count, FilePosition, FileLength)
                    count = body.Read(buffer, 0, buffer.Length)
                End While
            End Using
        Catch ex As Exception
            RaiseEvent DownloadError(ex.Message)
            Return
        End Try
        RaiseEvent DownloadComplete()
    End Sub

End Class
