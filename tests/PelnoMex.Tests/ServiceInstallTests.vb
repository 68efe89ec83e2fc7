Imports Microsoft.Win32

Public Class ServiceInstallTests

    Private Shared ReadOnly Output As String = IO.Path.GetDirectoryName(GetType(ServiceInstallTests).Assembly.Location)
    ''' <summary>The Windows folder stand-in, which holds the InstallUtil stand-in.</summary>
    Public Shared ReadOnly WindowsFolder As String = IO.Path.GetFullPath(IO.Path.Combine(Output, "../../../../stubs/InstallUtil/bin/Windows"))

    ''' <summary>The ServiceController stand-in for the PelnoMex service, as the programs use it.</summary>
    Public Shared Function Controller() As Object
        Return Activator.CreateInstance(Type.GetType("System.ServiceProcess.ServiceController, PelnoMex.Stubs.ServiceProcess"), "PelnoMex")
    End Function

    Public Shared Function InstallUtil(ByVal ParamArray args() As String) As Integer
        Dim run As Process = Process.Start("mono", """" & WindowsFolder & "/Microsoft.NET/Framework/v2.0.50727/InstallUtil.exe"" " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        run.WaitForExit()
        Return run.ExitCode
    End Function

    <Fact>
    Public Sub InstallRegistersTheServiceWithItsDescriptionAndUninstallRemovesIt()
        Dim service As String = IO.Path.Combine(Output, "SynoVik.exe")

        Assert.Equal(0, InstallUtil(service))
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\PelnoMex")
            Assert.Equal("PelnoMex Wi-Fi Service © 2006 - Version 092506", key.GetValue("Description"))
            Assert.Equal("""" & service & """", key.GetValue("ImagePath"))
            Assert.Equal("PelnoMex Wi-Fi info collection", key.GetValue("DisplayName"))
        End Using

        Assert.Equal(0, InstallUtil(service, "/u"))
        Assert.Null(Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\PelnoMex"))
    End Sub

    <Fact>
    Public Sub TheControllerStartsAndStopsTheInstalledService()
        Service.Prepare()
        Environment.SetEnvironmentVariable("PELNOMEX_WMI_REPOSITORY", Nothing)
        Dim controller As Object = ServiceInstallTests.Controller()
        Assert.Throws(Of InvalidOperationException)(Function() controller.Status)
        Assert.Equal(0, InstallUtil(IO.Path.Combine(Output, "SynoVik.exe")))
        Try
            Assert.Equal("Stopped", controller.Status.ToString())
            controller.Start()
            controller.WaitForStatus(4)
            Dim watch As Stopwatch = Stopwatch.StartNew()
            While Not IO.File.Exists(Service.InfoFile) AndAlso watch.ElapsedMilliseconds < 20000
                Threading.Thread.Sleep(100)
            End While
            Assert.Equal("PelnoCafe", Service.Slots()(0))
            controller.Stop()
            controller.WaitForStatus(1)
            Assert.Equal("Stopped", controller.Status.ToString())
        Finally
            InstallUtil(IO.Path.Combine(Output, "SynoVik.exe"), "/u")
        End Try
        Assert.Throws(Of InvalidOperationException)(Function() controller.Status)
    End Sub

End Class
