' Stand-in for .NET's InstallUtil.exe and the service registration of the Windows Service Control
' Manager, which Mono's ServiceInstaller does not do. "InstallUtil <assembly>" registers each
' ServiceInstaller's service under HKLM\System\CurrentControlSet\Services\<ServiceName>, then runs
' the assembly's RunInstaller classes (so their AfterInstall handlers run); "InstallUtil <assembly>
' /u" runs their uninstall, stops each service that runs and removes the keys. The exit code is 0
' on success, 1 on failure.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports Microsoft.Win32

Module InstallUtil

    Const ServicesKey As String = "System\CurrentControlSet\Services\"

    Function Main(ByVal args() As String) As Integer
        Dim uninstall As Boolean = args.Any(Function(a) a.Equals("/u", StringComparison.OrdinalIgnoreCase) OrElse a.Equals("/uninstall", StringComparison.OrdinalIgnoreCase))
        Dim path As String = args.FirstOrDefault(Function(a) Not a.StartsWith("/") OrElse IO.File.Exists(a))
        Try
            path = IO.Path.GetFullPath(path.Replace("\", "/"))
            Dim installers As List(Of Installer) = RunInstallers(path)
            Dim services As New List(Of ServiceInstaller)
            installers.ForEach(Sub(i) Collect(i, services))
            If uninstall Then
                installers.ForEach(Sub(i) Run(i, "Uninstall", New Hashtable()))
                For Each service As ServiceInstaller In services
                    StopService(service.ServiceName)
                    Registry.LocalMachine.DeleteSubKeyTree(ServicesKey & service.ServiceName, False)
                Next
            Else
                For Each service As ServiceInstaller In services
                    Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(ServicesKey & service.ServiceName)
                        key.SetValue("DisplayName", service.DisplayName)
                        key.SetValue("ImagePath", """" & path & """")
                        key.SetValue("Start", CInt(service.StartType))
                        key.SetValue("DependOnService", If(service.ServicesDependedOn, New String() {}))
                    End Using
                Next
                installers.ForEach(Sub(i) Run(i, "Install", New Hashtable()))
            End If
            Console.WriteLine("The {0} of {1} completed.", If(uninstall, "uninstall", "install"), path)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("An exception occurred: " & ex.ToString())
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Stops a running service before it is deleted, as the Service Control Manager does: the
    ''' ServiceController stand-in's lock file, &lt;temp&gt;/&lt;name&gt;.lock, holds the id of its
    ''' mono-service process, which calls OnStop on SIGTERM. Waits up to 30 s for the process to end.
    ''' </summary>
    Private Sub StopService(ByVal name As String)
        Dim lock As String = IO.Path.Combine(IO.Path.GetTempPath(), name & ".lock")
        Dim id As Integer
        If Not IO.File.Exists(lock) OrElse Not Integer.TryParse(IO.File.ReadAllText(lock).Trim(), id) OrElse Not Running(id) Then Return
        Process.Start("kill", "-TERM " & id).WaitForExit()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Running(id) AndAlso watch.ElapsedMilliseconds < 30000
            Threading.Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>True while the process runs (it is neither gone nor a zombie awaiting its parent).</summary>
    Private Function Running(ByVal id As Integer) As Boolean
        Try
            Return Not IO.File.ReadAllText("/proc/" & id & "/stat").Contains(") Z ")
        Catch ex As IO.IOException
            Return False
        End Try
    End Function

    ''' <summary>An instance of each RunInstaller(True) class of the assembly.</summary>
    Private Function RunInstallers(ByVal path As String) As List(Of Installer)
        Dim found As New List(Of Installer)
        For Each type As Type In Reflection.Assembly.LoadFrom(path).GetTypes()
            Dim run As RunInstallerAttribute = CType(Attribute.GetCustomAttribute(type, GetType(RunInstallerAttribute)), RunInstallerAttribute)
            If run IsNot Nothing AndAlso run.RunInstaller AndAlso GetType(Installer).IsAssignableFrom(type) Then
                found.Add(CType(Activator.CreateInstance(type), Installer))
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Runs a stage (Install or Uninstall) of an installer and of those it holds, between its Before
    ''' and After events, as the framework's Installer does (Mono's does nothing).
    ''' </summary>
    Private Sub Run(ByVal installer As Installer, ByVal stage As String, ByVal state As IDictionary)
        Raise(installer, "OnBefore" & stage, state)
        ' The service installers' own work is the registry key written here; Mono's throws.
        If Not TypeOf installer Is ServiceInstaller AndAlso Not TypeOf installer Is ServiceProcessInstaller Then
            CallByName(installer, stage, CallType.Method, state)
        End If
        For Each child As Installer In installer.Installers
            Run(child, stage, state)
        Next
        Raise(installer, "OnAfter" & stage, state)
    End Sub

    Private Sub Raise(ByVal installer As Installer, ByVal handler As String, ByVal state As IDictionary)
        GetType(Installer).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(installer, New Object() {state})
    End Sub

    ''' <summary>The ServiceInstallers among an installer and those it holds.</summary>
    Private Sub Collect(ByVal installer As Installer, ByVal found As List(Of ServiceInstaller))
        If TypeOf installer Is ServiceInstaller Then found.Add(CType(installer, ServiceInstaller))
        For Each child As Installer In installer.Installers
            Collect(child, found)
        Next
    End Sub

End Module
