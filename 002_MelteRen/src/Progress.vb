Imports Microsoft.Win32
Imports System.Threading

Public Class Progress

    Private Shared panelInstance As Progress

    Dim myController As ServiceProcess.ServiceController
    Dim FrameWorkDirectory As String = InstUtilDir()
    Dim psInfo As New ProcessStartInfo(FrameWorkDirectory)
    Dim OfflineLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\Hotspot Finder"
    Dim RootLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex"
    Dim InstallerLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\Installer"
    Dim SystemLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\PelnoMexIE"
    Dim TempLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\Temp"
    Dim HelperLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\Hotspot Helper"
    Dim FFLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\PelnoMexFF"

    Private Finder As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Finder", False)
    Private IE As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\IE Toolbar", False)
    Private JiService As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Windows Service", False)

    Private JiService_r As New Label
    Private Finder_r As New Label
    Private Helper_r As New Label
    Private IE_r As New Label
    Private All_r As New Label

    Private positionTop As Integer = 158

    Dim m_clsThread As Thread

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Declare Function GetWindowsDirectoryA Lib "kernel32" (ByVal lpBuffer As String, ByVal uSize As Integer) As Integer

    ''' <summary>
    ''' There is a single shared instance, so FinishIT removes the same control that was added to
    ''' the parent.
    ''' </summary>
    Public Shared Function GetInstance() As Progress
        If panelInstance Is Nothing Then
            panelInstance = New Progress
        End If
        Return panelInstance
    End Function

    Private Sub Progress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        parent.refresh()
        Me.Refresh()

        ' Because the thread is a background thread, it does not keep the program alive if the
        ' window closes.
        m_clsThread = New Thread(AddressOf DoUnInstall)
        ' Give the thread a name -- useful if you're using multiple threads.
        m_clsThread.Name = "PelnoMex Background Thread"
        ' Set its background property (defaults to False).
        m_clsThread.IsBackground = True
        ' Start the thread -- behind the scenes,
        ' ThreadStart(AddressOf Proc) is called.
        m_clsThread.Start()


    End Sub

    ''' <summary>
    ''' Only the exact string "Yes" makes this wait for the process to exit. Any failure is
    ''' swallowed, and the first 10 of progress may already have been added. Close releases the
    ''' handle and does not end the process.
    ''' </summary>
    Private Sub CallProcess(ByVal path As String, ByVal wait As String)
        Try
            Dim myPro As New Process
            myPro.StartInfo.FileName = path
            myPro.StartInfo.CreateNoWindow = True
            myPro.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + 10)
            myPro.Start()
            If wait = "Yes" Then
                myPro.WaitForExit()
            End If
            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + 15)
            myPro.Close()
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    Public Sub DoUnInstall()

        ' Each product is weighted 25 on the bar: CallProcess adds 10 and then 15, and
        ' UnInstallService adds 5+5+5+10 when it succeeds. For example, 3 selected items give a
        ' maximum of 75; the suite's remover at the end adds its 25 to the maximum. This runs on a
        ' thread of its own, so what it shows is queued to the page's thread (BeginInvoke).
        BeginInvoke(Sub() XtraProgressBar2.BarMax = (Form1.NumberOfItems * 25))

        'The Firefox Reg key
        Dim FF As RegistryKey

        If Form1.Uninstall_Finder = True Then
            Try

                If CheckRunningProcess("jwFinderSvc") Then
                    KillRunningProcess("jwFinderSvc")
                End If


                BeginInvoke(Sub() Label1.Text = "Uninstalling PelnoMex Wi-Fi Hotspot Finder")
                CallProcess(OfflineLocation & "\Uninstall.exe", "Yes")
                'Die reg keys die!!!
                Registry.LocalMachine.DeleteSubKey("SOFTWARE\PelnoMex\Hotspot Finder", False)

            Catch ex As Exception
                ex = Nothing
            End Try

        End If

        If Form1.Uninstall_FF = True Then
            Try
                BeginInvoke(Sub() Label1.Text = "Uninstalling PelnoMex Toolbar for Firefox")
                CallProcess(FFLocation & "\Uninstall.exe", "Yes")
            Catch ex As Exception
                ex = Nothing
            End Try
        End If
        If Form1.Uninstall_IE = True Then

            If CheckRunningProcess("IEXPLORE") Then
                KillRunningProcess("IEXPLORE")
            End If

            ' IERemove and the folder delete run only if the DLL is present. The registry key
            ' below is deleted either way.
            If System.IO.File.Exists(SystemLocation & "\PelnoMexIE.dll") Then

                Try
                    BeginInvoke(Sub() Label1.Text = "Uninstalling Internet Explorer Wi-Fi Toolbar")
                    CallProcess(SystemLocation & "\IERemove.exe", "Yes")
                    System.IO.Directory.Delete(SystemLocation, True)
                Catch ex As Exception
                    ex = Nothing
                End Try
            End If

            Try
                Registry.LocalMachine.DeleteSubKey("SOFTWARE\PelnoMex\IE Toolbar", False)
            Catch ex As Exception
                ex = Nothing
            End Try
        End If


        If Form1.Uninstall_Service = True Then
            Try
                BeginInvoke(Sub() Label1.Text = "Uninstalling PelnoMex Windows Service...")
                Call UnInstallService()
                Registry.LocalMachine.DeleteSubKey("SOFTWARE\PelnoMex\Windows Service", False)
                ' The first two deletes are guarded one by one, so a failure there still lets the
                ' rest run. The last two share the outer Try, so if the log delete fails the
                ' service exe is left.
                Try
                    System.IO.File.Delete(RootLocation & "\SynoVik.exe")
                Catch ex2 As Exception
                End Try
                Try
                    System.IO.File.Delete(RootLocation & "\JiWiFiInfo.js")
                Catch ex2 As Exception
                End Try
                System.IO.File.Delete(RootLocation & "\SynoVik.InstallLog")
                System.IO.File.Delete(RootLocation & "\PelnoMexService.exe")

            Catch ex As Exception
                ex = Nothing
            End Try
        End If

        Try


            If Form1.Uninstall_Helper Then
                ' pelnomex-pluto is killed only when the helper process itself is found running.
                If CheckRunningProcess("PelnoMexHotspotHelper") Then
                    KillRunningProcess("PelnoMexHotspotHelper")
                    KillRunningProcess("pelnomex-pluto")
                End If

                BeginInvoke(Sub() Label1.Text = "Uninstalling PelnoMex Hotspot Helper Security")
                CallProcess(HelperLocation & "\Uninstall.exe", "Yes")
                Registry.LocalMachine.DeleteSubKey("SOFTWARE\PelnoMex\Hotspot Helper", False)
            End If
        Catch ex As Exception
            ex = Nothing
        End Try

        ' These keys are opened again here, after the deletions above. The fields of the same
        ' names were opened when the control was built, so they still show the state from before
        ' the uninstall.
        Dim Helper As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Helper", False)
        Dim Finder As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Finder", False)
        Dim IE As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\IE Toolbar", False)
        Dim JiService As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Windows Service", False)
        FF = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Firefox Toolbar", False)

        ' The suite's shared uninstall entry, shortcuts and remover are removed only when none of
        ' the five product keys remain. Any product left installed keeps them.
        If Finder Is Nothing And JiService Is Nothing And FF Is Nothing And IE Is Nothing And Helper Is Nothing Then

            Try
                Registry.LocalMachine.DeleteSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall\PelnoMexHotspotSuite")
                System.IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\Programs\PelnoMex Hotspot Helper\Uninstall Helper Components.lnk")
                System.IO.Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\Programs\PelnoMex Hotspot Helper", True)
                System.IO.File.Delete(RootLocation & "\PelnoMexRemove.exe")
                BeginInvoke(Sub() XtraProgressBar2.BarMax += 25)
                CallProcess(RootLocation & "\JHSUinstall.exe", "No")
            Catch ex As Exception
                ex = Nothing
            End Try
        End If
        For Each key As RegistryKey In New RegistryKey() {Helper, Finder, IE, JiService, FF, Me.Finder, Me.IE, Me.JiService}
            If Not key Is Nothing Then key.Close()
        Next

        Try
            ' FinishIT swaps controls on Parent, so it is queued to the UI thread rather than
            ' called from this worker.
            BeginInvoke(New MethodInvoker(AddressOf FinishIT))


        Catch ex As Exception
            ex = Nothing
        End Try

    End Sub
    Public Sub FinishIT()
        m_clsThread.Abort()
        ' Add comes before Remove because Parent becomes Nothing once this control is removed.
        Parent.Controls.Add(Finish.GetInstance())
        Parent.Controls.Remove(GetInstance())

    End Sub

    Public Sub UnInstallService()

        myController = New ServiceProcess.ServiceController("PelnoMex")
        BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + 5)
        ' The path is quoted so that spaces in Program Files reach InstallUtil as one argument. /u
        ' makes InstallUtil uninstall rather than install.
        psInfo.Arguments = """" & RootLocation & "\SynoVik.exe"" /u"
        Try
            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + 5)
            psInfo.WindowStyle = ProcessWindowStyle.Hidden
            Dim uninstallProcess As Process = Process.Start(psInfo)
            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + 5)

            uninstallProcess.WaitForExit()
            myController.Refresh()

            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + 10)

        Catch ex As Exception
            ' On failure the uninstall is tried once more, and then the message is shown. An
            ' exception from this retry leaves the method, and DoUnInstall then skips the key and
            ' file removal that follows the call.
            psInfo.WindowStyle = ProcessWindowStyle.Hidden
            Dim uninstallProcess As Process = Process.Start(psInfo)

            uninstallProcess.WaitForExit()
            myController.Refresh()

            MsgBox("Could not uninstall the PelnoMex Wi-Fi monitoring service" & vbCr & ex.Message, MsgBoxStyle.Critical, "PelnoMex Wi-Fi Services")
        End Try
    End Sub

    ''' <summary>
    ''' Looks for InstallUtil from the newest framework to the oldest: 2.0, then 1.1, then 1.0. If
    ''' none is found it shows a message and returns "". This runs while fields are initialised, so
    ''' the message appears at construction.
    ''' </summary>
    Private Function InstUtilDir() As String
        Dim winDir As String = GetWindowsDirectory() & "\Microsoft.NET\Framework\v"
        Dim returnString As String
        If System.IO.File.Exists(winDir & "2.0.50727\InstallUtil.exe") Then
            returnString = winDir & "2.0.50727\InstallUtil.exe"
        ElseIf System.IO.File.Exists(winDir & "1.1.4322\InstallUtil.exe") Then
            returnString = winDir & "1.1.4322\InstallUtil.exe"
        ElseIf System.IO.File.Exists(winDir & "1.0.3705\InstallUtil.exe") Then
            returnString = winDir & "1.0.3705\InstallUtil.exe"
        Else
            returnString = ""
        End If
        If returnString = "" Then
            MsgBox("We faild to find your .Net framework.  The .Net frameword is required to install this widget." & vbCr & "Please email us at support@vendor.example for support.")
            Return ""
        Else
            Return returnString
        End If
    End Function
    Private Function GetWindowsDirectory() As String
        Dim lpBuffer As String
        Dim nSize As Integer
        ' The buffer holds 260 characters. The call returns the length written, which the
        ' Substring uses to cut off the padding.
        lpBuffer = New String(Convert.ToChar(0), 260)
        nSize = GetWindowsDirectoryA(lpBuffer, 260)
        Return lpBuffer.Substring(0, nSize)
    End Function

    Public Function KillRunningProcess(ByVal strProcess)

        For Each clsProcess As Process In Process.GetProcessesByName(strProcess)

            ' The match ignores case. ProcessName carries no ".exe", so names are passed without
            ' it.
            If UCase(clsProcess.ProcessName) = UCase(strProcess) Then
                Try
                    clsProcess.Kill()
                Catch ex As Exception
                    ' It ended since it was listed, or it is another user's and may not be ended.
                End Try
            End If

        Next

    End Function

    Public Function CheckRunningProcess(ByVal strProcess) As Boolean

        For Each clsProcess As Process In Process.GetProcessesByName(strProcess)

            If UCase(clsProcess.ProcessName) = UCase(strProcess) Then

                ' When nothing matches, the function returns its default of False.
                CheckRunningProcess = True
                Exit Function

            End If

        Next

        Return CheckRunningProcess

    End Function
End Class
