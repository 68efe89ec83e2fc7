Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The vendor web server stand-in (stubs/VendorServer), started once on a free port of 127.0.0.1
''' and reached, as by the programs, through http_proxy.
''' </summary>
Public Module VendorServer

    Public ReadOnly Feedback As String = IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-feedback-test")
    Private server As Process
    ''' <summary>The requests the server has answered, each with its status, as it logs them.</summary>
    Public ReadOnly Requests As New List(Of String)

    Public Sub Start()
        If server IsNot Nothing Then Return
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        If IO.Directory.Exists(Feedback) Then IO.Directory.Delete(Feedback, True)
        Dim program As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(VendorServer).Assembly.Location), "VendorServer.exe")
        server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", program, port, Feedback)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim listening As New Threading.ManualResetEvent(False)
        AddHandler server.OutputDataReceived, Sub(sender, e)
                                                  SyncLock Requests
                                                      Requests.Add(e.Data)
                                                  End SyncLock
                                                  listening.Set()
                                              End Sub
        server.BeginOutputReadLine()
        listening.WaitOne(20000)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() server.Kill()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
    End Sub

End Module
