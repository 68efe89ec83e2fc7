' Stand-in for the Windows Service Control Manager as System.ServiceProcess.ServiceController
' reaches it, which Mono does not implement: only the members the installer and the uninstaller
' call. A service is installed while HKLM\System\CurrentControlSet\Services\<name> exists (the
' InstallUtil stand-in writes it); Start runs its ImagePath under mono-service, whose lock file
' <temp>/<name>.lock holds the process id; the service is Running while that process runs.
Imports Microsoft.Win32

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController
        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        ''' <summary>Throws InvalidOperationException when the service is not installed.</summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                ImagePath()
                Return If(ProcessId() > 0, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End Get
        End Property

        ''' <summary>Nothing is cached: Status is read afresh each time.</summary>
        Public Sub Refresh()
        End Sub

        Public Sub Start()
            Dim image As String = ImagePath()
            If ProcessId() > 0 Then Throw New InvalidOperationException("An instance of the service " & name & " is already running.")
            ' mono-service leaves its lock file behind when it ends before it handles signals, and
            ' refuses to start while the file exists: a file whose process has ended goes.
            IO.File.Delete(LockFile)
            ' Not as a daemon: the service stays a child of this process, which reaps it when it ends.
            Dim host As New ProcessStartInfo("mono-service", String.Format("--no-daemon -l:""{0}"" -d:""{1}"" ""{2}""", LockFile, IO.Path.GetDirectoryName(image), image))
            host.UseShellExecute = False
            Process.Start(host)
        End Sub

        ''' <summary>Sends the service's process SIGTERM, on which mono-service calls OnStop.</summary>
        Public Sub [Stop]()
            Dim id As Integer = ProcessId()
            If id = 0 Then Throw New InvalidOperationException("The service " & name & " has not been started.")
            Process.Start("kill", "-TERM " & id).WaitForExit()
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus)
            While Status <> desiredStatus
                Threading.Thread.Sleep(100)
            End While
        End Sub

        Private ReadOnly Property LockFile As String
            Get
                Return IO.Path.Combine(IO.Path.GetTempPath(), name & ".lock")
            End Get
        End Property

        Private Function ImagePath() As String
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\" & name)
                If key Is Nothing Then Throw New InvalidOperationException("Service " & name & " was not found on computer '.'.")
                Return CStr(key.GetValue("ImagePath", "")).Trim(""""c).Replace("\", "/")
            End Using
        End Function

        ''' <summary>The id of the service's running process, or 0.</summary>
        Private Function ProcessId() As Integer
            Dim id As Integer
            If IO.File.Exists(LockFile) AndAlso Integer.TryParse(IO.File.ReadAllText(LockFile).Trim(), id) AndAlso IO.Directory.Exists("/proc/" & id) Then Return id
            Return 0
        End Function
    End Class

End Namespace
