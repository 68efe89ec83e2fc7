' Stand-in for the vendor's web servers, on 127.0.0.1; the programs reach it through the http_proxy
' setting, so requests arrive as "GET http://<vendor host>/<path> HTTP/1.1".
'   /cgi-bin/installeremail.cgi?from=&version=&body=   keeps each feedback as feedback-<n>.txt in the
'                                                      feedback folder and answers 200
'   /HelperInstaller/1.0/HotspotHelperSetup[99|2].exe, /HelperInstaller/1.0/HotspotFinderSetup.exe
'                                                      the vendor program stand-in (VendorProgram.exe)
'   /finder/1/<id>/finderdb.zip                        a zip with db/offline.db and db/updatepref.db
'   /install-track.htm                                 a small page
' Anything else gets 404. Usage: VendorServer.exe <port> [<feedback folder>]
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web

Module VendorServer

    Private feedbackFolder As String
    Private feedbackCount As Integer

    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, Integer.Parse(args(0)), 8082)
        feedbackFolder = If(args.Length > 1, args(1), IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-feedback"))
        IO.Directory.CreateDirectory(feedbackFolder)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Vendor server on 127.0.0.1:{0}, feedback in {1}", port, feedbackFolder)
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        End While
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
            Dim requestLine As String = reader.ReadLine()
            While Not String.IsNullOrEmpty(reader.ReadLine())
            End While
            If requestLine Is Nothing Then Return
            Dim target As String = requestLine.Split(" "c)(1)
            Dim url As New Uri(If(target.StartsWith("/"), "http://localhost" & target, target))
            Dim status As String = "200 OK"
            Dim body As Byte() = Answer(url)
            If body Is Nothing Then
                status = "404 Not Found"
                body = Encoding.ASCII.GetBytes("Not Found")
            End If
            Console.WriteLine("{0} {1}", requestLine, status)
            Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(body, 0, body.Length)
        End Using
    End Sub

    ''' <summary>The body for a request, or Nothing for a path the vendor does not serve.</summary>
    Private Function Answer(ByVal url As Uri) As Byte()
        Dim path As String = url.AbsolutePath
        If path = "/cgi-bin/installeremail.cgi" Then
            Dim query As Specialized.NameValueCollection = HttpUtility.ParseQueryString(url.Query)
            Dim file As String = IO.Path.Combine(feedbackFolder, "feedback-" & Threading.Interlocked.Increment(feedbackCount) & ".txt")
            IO.File.WriteAllText(file, "From: " & query("from") & vbCrLf & "Version: " & query("version") & vbCrLf & vbCrLf & query("body"))
            Return Encoding.ASCII.GetBytes("1")
        ElseIf Text.RegularExpressions.Regex.IsMatch(path, "^/HelperInstaller/1\.0/(HotspotHelperSetup(99|2)?|HotspotFinderSetup)\.exe$") Then
            Return IO.File.ReadAllBytes(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VendorProgram.exe"))
        ElseIf Text.RegularExpressions.Regex.IsMatch(path, "^/finder/1/[^/]+/finderdb\.zip$") Then
            Using zip As New IO.MemoryStream()
                Using archive As New ZipArchive(zip, ZipArchiveMode.Create, True)
                    For Each name As String In {"db/offline.db", "db/updatepref.db"}
                        Using entry As New IO.StreamWriter(archive.CreateEntry(name).Open())
                            entry.Write("PelnoMex hotspot database " & path)
                        End Using
                    Next
                End Using
                Return zip.ToArray()
            End Using
        ElseIf path = "/install-track.htm" Then
            Return Encoding.ASCII.GetBytes("<html><body>Thank you</body></html>")
        End If
        Return Nothing
    End Function

End Module
