Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Security
Imports System.Timers
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.ServiceProcess
Imports System.Threading
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net

Public Class Install
    Inherits System.Windows.Forms.UserControl
    Private Shared WithEvents panelInstance As Install

    ' unzip 
    Private _Password As String
    Private _Zip_File As String
    Private _Compression As eCompression = 6
    Enum eCompression
        None = 0
        Standard = 5
        Maximum = 10
    End Enum
    'files in ZIP
    Structure sFiles
        Dim PhysicalFile As String
        Dim MappedFile As String
    End Structure

    Private Files() As sFiles
    Private NbFiles As Integer
    Private UnByte As Long = 1024

    'Multi - threading for install of the PelnoMex Wi-Fi service
    Private m_clsThread As System.Threading.Thread

    'PelnoMex Wi-Fi Services
    Private myController As System.ServiceProcess.ServiceController
    Private PelnoMexServicesIsInstalled As String = ""
    Private FrameWorkDirectory As String = InstUtilDir()
    Private psInfo As New System.Diagnostics.ProcessStartInfo(FrameWorkDirectory)

    'Offline Directory
    Private OfflineLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex\Hotspot Finder"
    Private RootLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex"
    Private InstallerLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex\Installer"
    Private SystemLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex\PelnoMexIE"
    Private TempLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex\Temp"
    Private HelperLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex\Hotspot Helper"

    Public Const InternetIsOffline As Integer = 32
    Private Intialize As Integer = 0
    Private TheAction As String = ""
    Private DownloadSize As Integer = 0
    Private CompleteSize As Integer = 0
    ' Downlaod info
    Private downloadStartTime As DateTime
    Private progressTime As DateTime
    Private fileStartTime As DateTime
    Private secondsremaining As Double
    Private bytespersecond As Double
    Private completiontime As DateTime
    Private downloadedBytes As Integer = 0
    Private dlprogress1 As Integer
    Private dlprogress2 As Integer
    Private dlstring1 As String
    Private dlstring2 As String

    'WebDownload
    Dim WithEvents FinderDownload As New WebDownload
    Dim WithEvents OfflineDownload As New WebDownload
    Dim WithEvents HelperDownload As New WebDownload

    'detect internet connection
    Public Declare Function InternetGetConnectedState Lib "wininet.dll" _
    (ByRef lpdwFlags As Integer, ByVal dwReserved As Integer) As Integer
    Private Declare Function GetWindowsDirectoryA Lib "kernel32" (ByVal lpBuffer As String, ByVal uSize As Integer) As Integer

    Public Shared Function GetInstance() As Install
        If panelInstance Is Nothing Then
            panelInstance = New Install()
        End If
        Return panelInstance
    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub CallProcess(ByVal path As String, ByVal wait As String, Optional ByVal arguments As String = "")
        Try
            Dim p As New Process
            p.StartInfo.FileName = path
            p.StartInfo.Arguments = arguments
            p.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            BeginInvoke(Sub() XtraProgressBar1.BarValue += XtraProgressBar1.BarValue * 0.02)
            p.Start()
            If wait = "Yes" Then
                p.WaitForExit()
            End If
            BeginInvoke(Sub() XtraProgressBar1.BarValue += XtraProgressBar1.BarValue * 0.02)
            p.Close()
        Catch exExcute As Exception

        End Try
    End Sub

    Public Function GetDownloadSize(ByVal sURL As String)
        Dim fWebRequest As HttpWebRequest
        Dim fWebResponse As HttpWebResponse
        Dim lFileSize As Long
        Try
            fWebRequest = HttpWebRequest.Create(sURL)
            fWebResponse = fWebRequest.GetResponse
            fWebResponse.Close()
            lFileSize = fWebResponse.ContentLength
            Return lFileSize
        Catch
            Return 0
        End Try
    End Function

    Private Sub OpenURL(ByVal URL As String)
        Diagnostics.Process.Start(URL)
    End Sub

    Public Function EstimateTime(ByVal currentVal As Integer)

        progressTime = Now.ToLocalTime()

        'start time, this time, completed so far
        bytespersecond = currentVal / progressTime.ToLocalTime().Subtract(downloadStartTime.ToLocalTime()).TotalSeconds
        secondsremaining = (DownloadSize - currentVal) / bytespersecond
        Dim ts As New TimeSpan(0, 0, CInt(secondsremaining))

        Return FormatTimeSpan(ts, True) & " remaining download time"
    End Function

    Public Function TransferRate(ByVal currentVal As Integer)
        Dim kbpersecond As Double
        progressTime = Now.ToLocalTime()

        'start time, this time, completed so far
        bytespersecond = currentVal / progressTime.ToLocalTime().Subtract(downloadStartTime.ToLocalTime()).TotalSeconds
        kbpersecond = bytespersecond / 1024

        Return kbpersecond.ToString("##.00'kb/sec.'")
    End Function

    Private Function FormatTimeSpan(ByVal time_span As TimeSpan, Optional ByVal whole_seconds As Boolean = True) As String
        Dim result As String = ""

        ' Get the non-empty time parts.
        If time_span.Days > 0 Then
            result &= time_span.Days.ToString() & " days"
            time_span = time_span.Subtract(New TimeSpan(time_span.Days, 0, 0, 0))
        End If
        If time_span.Hours > 0 Then
            result &= time_span.Hours.ToString()
            time_span = time_span.Subtract(New TimeSpan(0, time_span.Hours, 0, 0))
        End If
        If time_span.Minutes > 1 Then
            result &= ":" & time_span.Minutes.ToString("0#") & ":"
            time_span = time_span.Subtract(New TimeSpan(0, 0, time_span.Minutes, 0))
        Else
            result &= ":" & time_span.Minutes.ToString("0#") & ":"
        End If
        If whole_seconds Then
            If time_span.Seconds > 1 Then
                result &= time_span.Seconds.ToString("0#") & ""
            Else
                result &= time_span.Seconds.ToString("0#") & ""
            End If
        Else
            result &= time_span.TotalSeconds.ToString() & ""
        End If

        ' Trim the leading separator from the result if it is present.
        If result.StartsWith(":") Then result = result.Substring(1)

        Return result
    End Function

    Private Sub Install_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        theForms.MainForm.CurrentTab = "Install"
    End Sub

    Private Sub Install_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlRemoved
        theForms.MainForm.CurrentTab = ""
    End Sub

    Private Sub Install_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Calculating download size..."

        'Get the size of the helper file to download
        Dim helpersize As Integer
        Dim offlinesize As Integer
        Dim countrysize As Integer
        If theForms.MainForm.Helper = "Install" Then
            helpersize = GetDownloadSize(theForms.MainForm.HelperURL)
            If helpersize > 0 Then
                DownloadSize += helpersize
            Else
                theForms.MainForm.DoMessage("Sorry, unable to download PelnoMex Hotspot Helper from hotspot-vendor.example.  Please try again later.")
                Application.ExitThread()
                Application.Exit()
                Exit Sub
            End If
        End If

        'Get the download size for the Finder and offline directory
        If theForms.MainForm.OfflineDirectory = "Install" Then

            'get the download size of the installer for the Wi-Fi Hotspot Finder
            offlinesize = GetDownloadSize(theForms.MainForm.FinderURL)
            'get the download size for the offline database for the user's selected country
            countrysize = GetDownloadSize(theForms.MainForm.CountryURL)

            'add the download size of the full hotspot finder product
            If offlinesize > 0 Then
                DownloadSize += offlinesize
            Else
                theForms.MainForm.DoMessage("Sorry, unable to download PelnoMex Wi-Fi Hotspot Finder from hotspot-vendor.example.  Please try again later.")
                Application.ExitThread()
                Application.Exit()
                Exit Sub
            End If

            'add the download size of the users selected offline database
            If countrysize > 0 Then
                DownloadSize += countrysize
            Else
                theForms.MainForm.DoMessage("Sorry, unable to download the offline hotspot database for " & theForms.MainForm.SelectedCountry & " from hotspot-vendor.example.  Please try again later.")
            End If
        End If

        'start timer
        downloadStartTime = Now.ToLocalTime()

        'thread off the services
        m_clsThread = New System.Threading.Thread(AddressOf Me.DoPelnoMexServices)
        m_clsThread.Name = "PelnoMex Background Thread"
        m_clsThread.IsBackground = True
        m_clsThread.Start()

        Timer1.Enabled = True
        PictureBox1.Visible = True
        'add for the progress bar at the end of the very last big push of files to the users machine
        CompleteSize = CInt(DownloadSize + (DownloadSize * 0.24))
        DownloadSize = CInt(DownloadSize + (DownloadSize * 0.145))
        Timer3.Enabled = True

        ' Try and track usage information
        Try
            GetDownloadSize("http://www.hotspot-vendor.example/install-track.htm?installer=true")
        Catch ex As Exception

        End Try
    End Sub

#Region "PelnoMex Services"
    ' This runs on the thread started in Load, and the downloads' events on threads of their own, so
    ' what they show is queued to the page's thread (BeginInvoke).
    Public Sub DoPelnoMexServices()
        If theForms.MainForm.FFToolbar <> "Install" And theForms.MainForm.IEToolbar <> "Install" Then
            BeginInvoke(Sub() XtraProgressBar1.BarMax = DownloadSize)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 0)

            'start the offline db and wifi hotspot finder download
            If theForms.MainForm.OfflineDirectory = "Skipped" Then
                If theForms.MainForm.Helper = "Install" Then
                    DoDownloadHelper()
                Else
                    If theForms.MainForm.IEToolbar = "Install" Then
                        IEInstallerRunning()
                    Else
                        'Use a methodinvoker
                        Dim mi As New MethodInvoker(AddressOf Me.FinishIt)
                        Me.BeginInvoke(mi)
                    End If
                End If
            Else
                DoDownloadFinder()
            End If
        Else
            'Get the Framework info
            TheAction = GetFrameworkVersion()

            'add a check for the existence of SynoVikTemp.exe in the programfiles directory
            If Not File.Exists(InstallerLocation & "\SynoVikTemp.exe") Then
                BeginInvoke(Sub() Label1.Text = "Could not find the PelnoMex Wi-Fi service.  Setup file maybe corrput.")
            End If

            'Pelnomex Service
            BeginInvoke(Sub() Label1.Text = "Checking for prior installation of the PelnoMex Wi-Fi Service...")
            BeginInvoke(Sub() Label2.Text = "Seaching for PelnoMex Wi-Fi Service...")
            BeginInvoke(Sub() XtraProgressBar2.BarValue = 20)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 1)
            myController = New System.ServiceProcess.ServiceController("PelnoMex")

            'start the installation of the service.
            If Not File.Exists(SystemLocation & "\SynoVik.exe") Then
                'uninstall
                psInfo.Arguments = """" & RootLocation & "\SynoVik.exe" & """" & " /u"
                Try
                    psInfo.WindowStyle = ProcessWindowStyle.Hidden
                    Dim myProcess As Process = Process.Start(psInfo)
                    myProcess.WaitForExit()
                    myController.Refresh()
                Catch eUninstall As Exception

                End Try
            End If

            'Let's find out if PelnoMex Wi-Fi service has already installed
            psInfo.Arguments = """" & RootLocation & "\SynoVik.exe" & """"
            Try
                PelnoMexServicesIsInstalled = myController.Status.ToString
            Catch exServiceTest As Exception
                PelnoMexServicesIsInstalled = "Not Installed"
            End Try

            'is PelnoMex Wi-Fi service installed
            If PelnoMexServicesIsInstalled = "Not Installed" Or PelnoMexServicesIsInstalled = "" Then
                BeginInvoke(Sub() Label1.Text = "Installing the PelnoMex Wi-Fi Service...")
                BeginInvoke(Sub() Label2.Text = ".Net Framework version: " & TheAction)
                BeginInvoke(Sub() XtraProgressBar2.BarValue = 30)
                BeginInvoke(Sub() XtraProgressBar1.BarValue = 2)

                'Intially install the services 
                InstallService()
            Else
                ' Unintstall and install.
                BeginInvoke(Sub() Label1.Text = "Removing prior installation of PelnoMex Wi-Fi Service...")
                BeginInvoke(Sub() Label2.Text = "Searching for installed version of the .Net framework...")
                BeginInvoke(Sub() XtraProgressBar2.BarValue = 30)
                BeginInvoke(Sub() XtraProgressBar1.BarValue = 3)
                UnInstallService()

                BeginInvoke(Sub() Label1.Text = "Installing the PelnoMex Wi-Fi Service...")
                BeginInvoke(Sub() Label2.Text = "Using .Net Framework version: " & TheAction)
                BeginInvoke(Sub() XtraProgressBar2.BarValue = 30)
                BeginInvoke(Sub() XtraProgressBar1.BarValue = 4)

                'install service
                psInfo.Arguments = """" & RootLocation & "\SynoVik.exe" & """"

                'Intially install the services 
                InstallService()
            End If

            Try
                If TheAction = "Stop" Then
                    myController.Stop()
                    myController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
                End If
                If TheAction = "Start" Then
                    myController.Start()
                    myController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
                End If
                If TheAction = "Uninstall" Then
                    UnInstallService()
                End If

            Catch exService As Exception
                Console.WriteLine("This Program can only be run by a PelnoMex plugin.")
            End Try
        End If
    End Sub
#End Region


#Region "OfflineDirectory"
    Sub DoDownloadFinder()
        BeginInvoke(Sub() Label4.Visible = True)
        'kill process and remove old directory and files for Finder
        If System.IO.Directory.Exists(OfflineLocation) Then
            KillRunningProcess("jwFinderSvc")
            BeginInvoke(Sub() Label2.Text = "Removing prior installation of PelnoMex Wi-Fi Hotspot Finder...")
            Try
                CallProcess(OfflineLocation & "\Uninstall.exe", "Yes")
            Catch ex As Exception

            End Try
        End If

        'Download Finder
        FinderDownload.RemoteFile = theForms.MainForm.FinderURL
        FinderDownload.Timeout = 50000
        FinderDownload.Buffersize = 15000
        FinderDownload.ThreadName = "MyDownloaderFinder"
        FinderDownload.LocalFile = InstallerLocation & "\HotspotFinderSetup.exe"
        FinderDownload.DownloadToFile()
    End Sub

    Private Sub FinderDownload_DownloadStarted() Handles FinderDownload.DownloadStarted
        fileStartTime = Now.ToLocalTime

        BeginInvoke(Sub() XtraProgressBar1.BarMax = DownloadSize)
        BeginInvoke(Sub() XtraProgressBar2.BarMin = 0)
        BeginInvoke(Sub() XtraProgressBar2.BarMax = FinderDownload.FileLength)
        BeginInvoke(Sub() XtraProgressBar2.BarValue = FinderDownload.FilePosition)
    End Sub

    Private Sub FinderDownload_DownloadProgress(ByVal iByteCount As Integer, ByVal iPosition As Integer, ByVal iLength As Integer) Handles FinderDownload.DownloadProgress
        Try
            'track progress

            downloadedBytes += iByteCount
            BeginInvoke(Sub() Label3.Text = EstimateTime(downloadedBytes))
            BeginInvoke(Sub() Label4.Text = TransferRate(FinderDownload.FilePosition))

            dlprogress1 = CInt(FinderDownload.FilePosition / 1024)
            dlprogress2 = CInt(FinderDownload.FileLength / 1024)
            If dlprogress1 > 1000 Then
                dlstring1 = Math.Round((dlprogress1 / 1024), 2).ToString("##.00'MB'")
            Else
                dlstring1 = Math.Round(dlprogress1, 2).ToString & "KB"
            End If

            If dlprogress2 > 1000 Then
                dlstring2 = Math.Round((dlprogress2 / 1024), 2).ToString("##.00'MB'")
            Else
                dlstring2 = Math.Round(dlprogress2, 2).ToString & "KB"
            End If

            BeginInvoke(Sub() Label2.Text = "Download Progress: " & dlstring1 & " of " & dlstring2)
            BeginInvoke(Sub() Label1.Text = "Downloading PelnoMex Wi-Fi Hotspot Finder...")
            BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarValue + FinderDownload.FilePosition / 100 / 3)  ' arbitraty it must be overiden later
            BeginInvoke(Sub() XtraProgressBar2.BarValue = FinderDownload.FilePosition)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FinderDownload_DownloadComplete() Handles FinderDownload.DownloadComplete
        BeginInvoke(Sub() Label1.Text = "Installing PelnoMex Wi-Fi Hotspot Finder...")

        'install the WiFi Hotspot Finder
        Try
            BeginInvoke(Sub() Label2.Text = "Please wait while installing Wi-Fi Hotspot Finder drivers...")
            Dim p As New System.Diagnostics.Process
            p.StartInfo.FileName = InstallerLocation & "\HotspotFinderSetup.exe"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.CreateNoWindow = True
            p.EnableRaisingEvents = True
            p.Start()
            p.WaitForExit()
            p.Close()

            'start the offline db and wifi hotspot finder download
            DoDownload()

            'delete finder installer
            File.Delete(InstallerLocation & "\HotspotFinderSetup.exe")
        Catch eInstaller As Exception
            MsgBox("Unable to install Wi-Fi Hotspot Finder" & Chr(13) & "Sorry, please try to install the PelnoMex Wi-Fi Hotspot Finder later.")
            Application.ExitThread()
            Application.Exit()
        End Try

    End Sub

    Private Sub FinderDownload_DownloadError(ByVal sErr As String) Handles FinderDownload.DownloadError
        MsgBox("Unable to download Hotspot Finder from hotspot-vendor.example" & Chr(13) & "Sorry, please try to install the PelnoMex Helper later.")
        BeginInvoke(Sub() Label1.Text = "Unable to download  Wi-Fi Hotspot Finder from hotspot-vendor.example from hotspot-vendor.example")
        BeginInvoke(Sub() Label2.Text = "Sorry, please try to install the PelnoMex Wi-Fi Hotspot Finder later.")
        Application.ExitThread()
        Application.Exit()
    End Sub

    Sub DoDownload()
        'Install Offline Directory
        If Not System.IO.Directory.Exists(OfflineLocation) Then
            System.IO.Directory.CreateDirectory(OfflineLocation)
        End If

        'Download Offline Directory
        If System.IO.File.Exists(RootLocation & "\JiOffLine.zip") Then
            System.IO.File.Delete(RootLocation & "\JiOffLine.zip")
        End If

        OfflineDownload.RemoteFile = theForms.MainForm.CountryURL
        OfflineDownload.Timeout = 50000
        OfflineDownload.Buffersize = 15000
        OfflineDownload.ThreadName = "MyDownload"
        OfflineDownload.LocalFile = RootLocation & "\JiOffLine.zip"
        OfflineDownload.DownloadToFile()
    End Sub

    Private Sub OfflineDownload_DownloadStarted() Handles OfflineDownload.DownloadStarted
        fileStartTime = Now.ToLocalTime

        BeginInvoke(Sub() XtraProgressBar2.BarMin = 0)
        BeginInvoke(Sub() XtraProgressBar2.BarMax = OfflineDownload.FileLength)
        BeginInvoke(Sub() XtraProgressBar2.BarValue = OfflineDownload.FilePosition)
        BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarValue + OfflineDownload.FilePosition / 100 / 2) ' arbitraty it must be overiden later

    End Sub

    Private Sub OfflineDownload_DownloadProgress(ByVal iByteCount As Integer, ByVal iPosition As Integer, ByVal iLength As Integer) Handles OfflineDownload.DownloadProgress
        Try
            'track progress
            downloadedBytes += iByteCount
            BeginInvoke(Sub() Label3.Text = EstimateTime(downloadedBytes))
            BeginInvoke(Sub() Label4.Text = TransferRate(OfflineDownload.FilePosition))

            dlprogress1 = CInt(OfflineDownload.FilePosition / 1024)
            dlprogress2 = CInt(OfflineDownload.FileLength / 1024)
            If dlprogress1 > 1000 Then
                dlstring1 = Math.Round((dlprogress1 / 1024), 2).ToString("##.00'MB'")
            Else
                dlstring1 = Math.Round(dlprogress1, 2).ToString & "KB"
            End If

            If dlprogress2 > 1000 Then
                dlstring2 = Math.Round((dlprogress2 / 1024), 2).ToString("##.00'MB'")
            Else
                dlstring2 = Math.Round(dlprogress2, 2).ToString & "KB"
            End If

            BeginInvoke(Sub() Label2.Text = "Download Progress: " & dlstring1 & " of " & dlstring2)
            BeginInvoke(Sub() Label1.Text = "Downloading " & theForms.MainForm.SelectedCountry & " hotspots offline database...")
            BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarValue + OfflineDownload.FilePosition / 100 / 4) ' arbitraty it must be overiden later
            BeginInvoke(Sub() XtraProgressBar2.BarValue = OfflineDownload.FilePosition)

            If XtraProgressBar2.BarValue = XtraProgressBar2.BarMax Then
                BeginInvoke(Sub() Label1.Text = "Extracting " & theForms.MainForm.SelectedCountry & " hotspots database...")
                BeginInvoke(Sub() Label2.Text = "Please wait...")
            End If

            CompleteSize = CInt(CompleteSize - OfflineDownload.FilePosition / 100 / 5)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OfflineDownload_DownloadComplete() Handles OfflineDownload.DownloadComplete
        BeginInvoke(Sub() Label4.Visible = False)
        BeginInvoke(Sub() Label1.Text = "Expanding PelnoMex's offline hotspots directory...")

        'Expand, save directory, record file info and delete file.
        ExtractAll(OfflineLocation & "\cgi-bin", OfflineDownload.LocalFile)
    End Sub

    Private Sub OfflineDownload_DownloadError(ByVal sErr As String) Handles OfflineDownload.DownloadError
        MsgBox("Unable to download " & OfflineDownload.RemoteFile & " from hotspot-vendor.example" & Chr(13) & "Sorry, please try to install the PelnoMex Helper later.")
        BeginInvoke(Sub() Label1.Text = "Unable to download offline directory for " & theForms.MainForm.SelectedCountry & " from hotspot-vendor.example")
        BeginInvoke(Sub() Label2.Text = "Sorry, please try to install the PelnoMex Helper later.")
        Application.ExitThread()
        Application.Exit()
    End Sub

    Sub DoDownloadHelper()
        HelperDownload.RemoteFile = theForms.MainForm.HelperURL
        HelperDownload.Timeout = 50000
        HelperDownload.Buffersize = 15000
        HelperDownload.ThreadName = "MyDownloader"
        HelperDownload.LocalFile = InstallerLocation & "\HotspotHelperSetup.exe"
        HelperDownload.DownloadToFile()
    End Sub

    Private Sub HelperDownload_DownloadStarted() Handles HelperDownload.DownloadStarted
        BeginInvoke(Sub() Label4.Visible = True)
        fileStartTime = Now.ToLocalTime
        If theForms.MainForm.OfflineDirectory = "Skipped" Then
            BeginInvoke(Sub() XtraProgressBar1.BarValue = CInt(XtraProgressBar1.BarMax * 0.45))
        End If
        BeginInvoke(Sub() XtraProgressBar2.BarMin = 0)
        BeginInvoke(Sub() XtraProgressBar2.BarMax = HelperDownload.FileLength)
        BeginInvoke(Sub() XtraProgressBar2.BarValue = HelperDownload.FilePosition)

    End Sub

    Private Sub HelperDownload_DownloadProgress(ByVal iByteCount As Integer, ByVal iPosition As Integer, ByVal iLength As Integer) Handles HelperDownload.DownloadProgress
        'track progress
        downloadedBytes += iByteCount
        BeginInvoke(Sub() Label3.Text = EstimateTime(downloadedBytes))
        BeginInvoke(Sub() Label4.Text = TransferRate(HelperDownload.FilePosition))

        dlprogress1 = CInt(HelperDownload.FilePosition / 1024)
        dlprogress2 = CInt(HelperDownload.FileLength / 1024)
        If dlprogress1 > 1000 Then
            dlstring1 = Math.Round((dlprogress1 / 1024), 2).ToString("##.00'MB'")
        Else
            dlstring1 = Math.Round(dlprogress1, 2).ToString & "KB"
        End If

        If dlprogress2 > 1000 Then
            dlstring2 = Math.Round((dlprogress2 / 1024), 2).ToString("##.00'MB'")
        Else
            dlstring2 = Math.Round(dlprogress2, 2).ToString & "KB"
        End If

        BeginInvoke(Sub() Label2.Text = "Download Progress: " & dlstring1 & " of " & dlstring2)
        BeginInvoke(Sub() Label1.Text = "Downloading PelnoMex Hotspot Helper Security...")
        BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarValue + HelperDownload.FilePosition / 100 / 1.5) ' arbitraty we'll fake it later
        BeginInvoke(Sub() XtraProgressBar2.BarValue = HelperDownload.FilePosition)
    End Sub

    Private Sub HelperDownload_DownloadComplete() Handles HelperDownload.DownloadComplete
        'install helper
        BeginInvoke(Sub() Label4.Visible = False)
        BeginInvoke(Sub() Label3.Text = "")
        BeginInvoke(Sub() Label1.Text = "Installing PelnoMex Hotspot Helper Security...")
        BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.1))
        If theForms.MainForm.OfflineDirectory = "Skipped" Then
            BeginInvoke(Sub() XtraProgressBar1.BarValue = CInt(XtraProgressBar1.BarValue + XtraProgressBar1.BarValue * 0.22))
        End If
        BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.15))

        'see if process is running and kill it before proceeding
        KillRunningProcess("PelnoMexHotspotHelper")
        BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.17))

        If System.IO.Directory.Exists(HelperLocation) Then
            BeginInvoke(Sub() Label2.Text = "Removing prior installation of PelnoMex Helper...")
            Try
                CallProcess(HelperLocation & "\Uninstall.exe", "Yes")
            Catch ex As Exception

            End Try
        End If

        BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.27))

        Try
            Dim helperSetup As Process
            Dim params As String = ""
            If theForms.MainForm.HelperAcive = "1" Then
                params = "/UN=" & theForms.MainForm.PelnoMexID & " /PW=" & theForms.MainForm.PelnoMexPassword
            End If
            BeginInvoke(Sub() XtraProgressBar1.BarValue = CInt(XtraProgressBar1.BarValue + XtraProgressBar1.BarValue * 0.15))
            BeginInvoke(Sub() Label2.Text = "Configuring login information for " & theForms.MainForm.PelnoMexID)
            BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.28))
            CallProcess(InstallerLocation & "\Notify1.exe", "No")
            BeginInvoke(Sub() XtraProgressBar1.BarValue = CInt(XtraProgressBar1.BarValue + XtraProgressBar1.BarValue * 0.1))
            BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.39))
            BeginInvoke(Sub() Label2.Text = "Please wait while installing security software...")
            BeginInvoke(Sub() XtraProgressBar1.BarValue = CInt(XtraProgressBar1.BarMax * 0.84))
            BeginInvoke(Sub() Label1.Text = "Installing PelnoMex security software, this will take up to 2 minutes...")
            BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.49))

            helperSetup = New System.Diagnostics.Process
            helperSetup.StartInfo.FileName = InstallerLocation & "\HotspotHelperSetup.exe"
            helperSetup.StartInfo.Arguments = params
            helperSetup.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            helperSetup.StartInfo.CreateNoWindow = True
            helperSetup.EnableRaisingEvents = True
            helperSetup.Start()
            helperSetup.WaitForExit()
            helperSetup.Close()

            BeginInvoke(Sub() XtraProgressBar2.BarValue = CInt(XtraProgressBar2.BarMax * 0.58))
            BeginInvoke(Sub() XtraProgressBar1.BarValue = CInt(XtraProgressBar1.BarValue + XtraProgressBar1.BarValue * 0.18))
        Catch exHelperSetup As Exception
            MsgBox("Unable to install PelnoMex Hotspot Helper" & Chr(13) & "Sorry, please try to install the PelnoMex Helper later.")
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        End Try

        If theForms.MainForm.IEToolbar = "Install" Then
            IEInstallerRunning()
        Else
            ' Use a methodinvoker
            Dim mi As New MethodInvoker(AddressOf Me.FinishIt)
            Me.BeginInvoke(mi)
        End If

    End Sub

    Private Sub HelperDownload_DownloadError(ByVal sErr As String) Handles HelperDownload.DownloadError
        MsgBox("Unable to download " & HelperDownload.RemoteFile & " from hotspot-vendor.example" & Chr(13) & "Sorry, please try to install the PelnoMex Helper later.")
        BeginInvoke(Sub() Label1.Text = "Unable to download offline directory for " & theForms.MainForm.SelectedCountry & " from hotspot-vendor.example")
        BeginInvoke(Sub() Label2.Text = "Sorry, please try to install the PelnoMex Helper later.")
        Application.ExitThread()
        Application.Exit()
    End Sub

    Sub ExtractAll(ByVal Folder As String, ByVal Zip_File As String)
        _Zip_File = Zip_File
        _Password = ""

        Dim Entry As String
        'SharpZipLib interface
        Dim zipStream As ZipInputStream
        'information files in zip
        Dim currentEntry As ZipEntry
        Dim theDirArray() As String
        Dim partIndex As Integer
        Dim progressCounter As Integer
        Dim entryFolder As String = ""
        Dim objStream As FileStream

        'initialise array
        NbFiles = 0

        ReDim Files(NbFiles)

        Try
            'folder is not yet specified
            If Folder = "" Then Exit Sub

            'add backslash?
            If Not (Folder.EndsWith("\")) Then Folder &= "\"

            'start treating each file in the zip
            zipStream = New ZipInputStream(IO.File.OpenRead(_Zip_File))

            'Add the password, if any
            zipStream.Password = _Password

            'Get file list
            currentEntry = zipStream.GetNextEntry

            'if no more file, quit the loop
            Do While Not (currentEntry Is Nothing)
                'Initialize the progress bar for the extraction for each file in the download.
                BeginInvoke(Sub() XtraProgressBar2.BarValue = 0)

                'file name
                Entry = currentEntry.Name
                ' An entry whose name leads out of the folder fails the extraction.
                If Not IO.Path.GetFullPath(Folder & Entry).StartsWith(IO.Path.GetFullPath(Folder)) Then
                    Throw New IO.IOException("The entry " & Entry & " lies outside " & Folder)
                End If

                theDirArray = Entry.Split("\")

                'create folders if not existing
                'copy file
                Dim theDir As String = Folder
                For partIndex = 0 To theDirArray.Length - 2
                    theDir += theDirArray(partIndex)
                    If Not theDir.EndsWith("\") Then theDir &= "\"
                    If Not System.IO.Directory.Exists(theDir) Then
                        'Create the folder
                        IO.Directory.CreateDirectory(theDir)
                    End If
                Next
                If System.IO.File.Exists(Folder & Entry) Then
                    Try
                        System.IO.File.Delete(Folder & Entry)
                    Catch eDeletFile As Exception
                        Throw eDeletFile
                    End Try
                End If

                Dim entryParts() As Object = Entry.Split("/")

                For partIndex = 0 To entryParts.Length - 2
                    If partIndex = 0 Then
                        entryFolder &= entryParts(partIndex)
                    Else
                        entryFolder &= "\" & entryParts(partIndex)
                    End If

                    BeginInvoke(Sub() Label2.Text = "Expanding: " & entryParts(entryParts.Length - 1))
                    If Not System.IO.Directory.Exists(Folder & entryFolder) Then
                        'Create the folder
                        IO.Directory.CreateDirectory(Folder & entryFolder)
                    End If
                Next 'partIndex
                entryFolder = ""
                'the file might have already been deleted
                objStream = File.Create(Folder & Entry)

                Dim bytesRead As Integer = 2048
                Dim data(2048) As Byte
                'Update is slower 
                BeginInvoke(Sub() XtraProgressBar2.BarMax = CInt(currentEntry.Size))
                BeginInvoke(Sub() XtraProgressBar2.BarMin = 0)
                While True
                    bytesRead = zipStream.Read(data, 0, data.Length)
                    If bytesRead > 0 Then
                        objStream.Write(data, 0, bytesRead)
                        'Update Progress Bar
                        If progressCounter > 15 Then
                            BeginInvoke(Sub() XtraProgressBar2.BarValue += (bytesRead * progressCounter))
                            Dim barValue As Integer = XtraProgressBar1.BarValue + 70
                            BeginInvoke(Sub() XtraProgressBar1.BarValue = barValue)
                        End If
                        If progressCounter < 16 Then
                            progressCounter += 1
                        Else
                            progressCounter = 0
                        End If
                    Else
                        Exit While
                    End If
                End While
                objStream.Close()
                'next file
                currentEntry = zipStream.GetNextEntry
            Loop
            'finish
            zipStream.Close()
        Catch eUnzip As Exception
            If Not objStream Is Nothing Then objStream.Close()
            If Not zipStream Is Nothing Then zipStream.Close()
            MsgBox("Unable to expand offline directory for " & theForms.MainForm.SelectedCountry & Chr(13) & "Sorry, please try to install the PelnoMex Helper later.")
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        End Try

        If System.IO.File.Exists(RootLocation & "\JiOffLine.zip") Then
            IO.File.Delete(RootLocation & "\JiOffLine.zip")
        End If
        BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarMax)
        BeginInvoke(Sub() Label1.Text = "Creating Wi-Fi Hotspot Finder shortcuts...")
        'In this implementation we will take out all zip dependencies and encrypt the few files we have.
        BeginInvoke(Sub() Label2.Text = "Installing PelnoMex Wi-Fi Hotspot Finder.")
        BeginInvoke(Sub() Label1.Text = "Checking offline database integrity, this should take a minute...")
        BeginInvoke(Sub() Label2.Text = "Finalizing PelnoMex Wi-Fi Hotspot Finder installation.")

        'encrypt the offline db
        Try
            Dim encryptDB As New Process
            encryptDB.StartInfo.Arguments = "offline.db"
            encryptDB.StartInfo.FileName = OfflineLocation & "\cgi-bin\jwEncryptDB.exe"
            encryptDB.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            encryptDB.StartInfo.CreateNoWindow = True
            encryptDB.StartInfo.WorkingDirectory = OfflineLocation & "\cgi-bin"
            encryptDB.Start()
            encryptDB.WaitForExit()
        Catch exEncryptDB As Exception

        End Try

        'encrypt the updatepref
        Try
            Dim encryptPref As New Process
            encryptPref.StartInfo.Arguments = "updatepref.db"
            encryptPref.StartInfo.FileName = OfflineLocation & "\cgi-bin\jwEncryptDB.exe"
            encryptPref.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            encryptPref.StartInfo.CreateNoWindow = True
            encryptPref.StartInfo.WorkingDirectory = OfflineLocation & "\cgi-bin"
            encryptPref.Start()
            encryptPref.WaitForExit()
        Catch exEncryptPref As Exception

        End Try

        'Install Hotspot Finder
        BeginInvoke(Sub() Label1.Text = "Creating Wi-Fi Hotspot Finder shortcuts...")
        BeginInvoke(Sub() Label2.Text = "Finalizing PelnoMex Wi-Fi Hotspot Finder installation.")
        'check for running jwFinderSvc
        If Not CheckRunningProcess("jwFinderSvc") Then
            Try
                Dim finder As New Process
                finder.StartInfo.FileName = OfflineLocation & "\jwFinderSvc.exe"
                finder.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                finder.StartInfo.WorkingDirectory = OfflineLocation
                finder.Start()
            Catch exJwFinder As Exception

            End Try
        End If

        'start the download process for oHelper
        If theForms.MainForm.Helper = "Skipped" Then
            If theForms.MainForm.IEToolbar = "Install" Then
                IEInstallerRunning()
            Else
                'Use a methodinvoker
                Dim mi As New MethodInvoker(AddressOf Me.FinishIt)
                Me.BeginInvoke(mi)
            End If
        Else
            DoDownloadHelper()
        End If

        'Cleaning up files from the install
        'delete the encryption dll
        Try
            File.Delete(OfflineLocation & "\cgi-bin\jwEncryptDB.exe")
            File.Delete(OfflineLocation & "\Notify.exe")

            'delete finder installer
            File.Delete(OfflineLocation & "\HotspotFinderSetup.exe")
        Catch deleteOfflineInstaller As Exception

        End Try

    End Sub
#End Region

#Region "IEInstaller"
    'we need to run the installer that is marshalled to debug on the target machine
    Private Sub IEInstallerRunning()
        'install the IE Toolbar
        BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarMax - XtraProgressBar2.BarMax * 0.5)
        BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.8)

        'force the user to close the IE before they get to the Artwork picker
        If CheckRunningProcess("IEXPLORE") Then
            Dim intAnswer As MsgBoxResult
            Dim msgString As String = "For optimal configuration, the PelnoMex installer needs to close all Internet Explorer windows to install the PelnoMex IE toolbar." & Chr(13) & Chr(13)
            msgString &= "May I close your open internet explorer windows now?"
            intAnswer = MsgBox(msgString, MsgBoxStyle.YesNo, "PelnoMex Hotspot Helper Installer")
            If intAnswer = vbYes Then
                KillRunningProcess("IEXPLORE")
            End If
        End If

        BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.81)
        If File.Exists(SystemLocation & "\PelnoMexIE.dll") Then
            Try
                BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.83)
                BeginInvoke(Sub() Label1.Text = "Removing a prior verion of PelnoMex's IE Toolbar...")
                BeginInvoke(Sub() Label2.Text = "Uninstalling a prior PelnoMex Wi-Fi IE Toolbar installation")
                CallProcess("regsvr32", "Yes", "/u /s """ & SystemLocation & "\PelnoMexIE.dll" & """")

                'kill the dir also
                If System.IO.Directory.Exists(SystemLocation) Then
                    Try
                        System.IO.Directory.Delete(SystemLocation, True)
                    Catch ex As Exception

                    End Try
                End If
            Catch eIEUninst As Exception
            End Try
        End If

        BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.87)
        BeginInvoke(Sub() Label1.Text = "Installing the PelnoMex Wi-Fi IE Toolbar")
        BeginInvoke(Sub() Label2.Text = "Installing Internet Explorer Wi-Fi Toolbar")

        ' start explorer, create a redirect of standard output to the output stream.
        Dim psInfo As New System.Diagnostics.ProcessStartInfo(InstallerLocation & "\PelnoMexIE.exe")
        psInfo.RedirectStandardOutput = True
        psInfo.WindowStyle = ProcessWindowStyle.Hidden
        psInfo.UseShellExecute = False

        ' start the new process
        Dim toolbarSetup As Process = System.Diagnostics.Process.Start(psInfo)
        ' Get the output stream
        Dim reader As StreamReader = toolbarSetup.StandardOutput
        ' Read in the background, so that a full pipe never holds the toolbar installer up.
        reader.ReadToEndAsync()

        BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarMax)
        BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.96)
        toolbarSetup.WaitForExit(15000)

        If toolbarSetup.HasExited Then
            BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.98)
            Try
                BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.99)
                Dim mi As New MethodInvoker(AddressOf Me.FinishIt)
                Me.BeginInvoke(mi)
                Registry.LocalMachine.DeleteSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall\XBTB08562.XBTB08562Toolbar", False)
            Catch exDeleteSetup As Exception
            End Try
        Else
            ' Still running after 15 s: it goes on by itself, and the installer finishes.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.FinishIt))
        End If
    End Sub
#End Region

#Region "PelnoMex Services"
    Public Sub FinishIt()
        theForms.MainForm.Opacity = 1
        Timer2.Enabled = True
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try
            theForms.MainForm.Opacity = theForms.MainForm.Opacity - 0.1
            If Timer1.Interval > 5 And theForms.MainForm.Opacity < 0.3 Then
                Timer1.Interval = Timer1.Interval - 5
            End If
            If theForms.MainForm.Opacity < 0.15 Then
                Parent.Controls.Add(Finish.GetInstance)
                Parent.Controls.Remove(GetInstance)
                Timer2.Enabled = False
                Timer4.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Try
            theForms.MainForm.Opacity = theForms.MainForm.Opacity + 0.1
            If theForms.MainForm.Opacity > 0.95 Then
                theForms.MainForm.Opacity = 1
                Timer4.Enabled = False
                theForms.MainForm.Refresh()
                Me.Parent.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "PelnoMex Services"
    Sub InstallService()
        'please note that this is a workaround for the bug in the current VB.Net IDE
        'Manifest is not build-able from within the IDE so this hack removes the manifest version of the executeable when installing from
        'our setup package.

        If File.Exists(InstallerLocation & "\SynoVikTemp.exe") Then
            Try
                File.Delete(RootLocation & "\SynoVik.exe")
            Catch moveError As Exception

            End Try
            File.Move(InstallerLocation & "\SynoVikTemp.exe", RootLocation & "\SynoVik.exe")
        End If


        Try
            BeginInvoke(Sub() XtraProgressBar2.BarValue = 50)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 4)
            psInfo.WindowStyle = ProcessWindowStyle.Hidden
            Dim myProcess As Process = Process.Start(psInfo)
            myProcess.WaitForExit()
            myController.Refresh()
            BeginInvoke(Sub() XtraProgressBar2.BarValue = 55)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 4)
        Catch exServiceInstall As Exception
            MsgBox("Could not start the PelnoMex Wi-Fi monitoring service" & Chr(13) & exServiceInstall.Message, MsgBoxStyle.Critical, "PelnoMex Wi-Fi Services")
            Application.ExitThread()
            Application.Exit()
        End Try

        Try
            myController.Start()
            BeginInvoke(Sub() XtraProgressBar2.BarValue = 60)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 4)

            myController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)

            WriteStartUpKey()

            BeginInvoke(Sub() XtraProgressBar2.BarValue = 100)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 5)

            'Pelnomex Finder
            ' add extra sanity check on killing this process ..
            Try
                KillRunningProcess("jwFinderSvc")
            Catch ex As Exception

            End Try

            BeginInvoke(Sub() XtraProgressBar1.BarMax = DownloadSize)
            BeginInvoke(Sub() XtraProgressBar1.BarValue = XtraProgressBar1.BarMax * 0.06) ' arbitraty we'll fake it later

            If theForms.MainForm.FFToolbar = "Install" And theForms.MainForm.FirfoxInstalled = True Then
                BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarMax * 0.2)
                BeginInvoke(Sub() Label1.Text = "Installing the PelnoMex Wi-Fi Firefox Toolbar")
                BeginInvoke(Sub() Label2.Text = "Installing Firefox Wi-Fi Toolbar")
                BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarMax * 0.35)

                ' install the .xpi as option off
                CallProcess(InstallerLocation & "\PelnoMexFirefox.exe", "Yes")
                BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarMax * 0.9)
            End If

            'start the offline db and wifi hotspot finder download
            If theForms.MainForm.OfflineDirectory = "Skipped" Then
                If theForms.MainForm.Helper = "Install" Then
                    DoDownloadHelper()
                Else
                    If theForms.MainForm.IEToolbar = "Install" Then
                        IEInstallerRunning()
                    Else
                        'Use a methodinvoker
                        Dim mi As New MethodInvoker(AddressOf Me.FinishIt)
                        Me.BeginInvoke(mi)
                    End If
                End If
            Else
                DoDownloadFinder()
            End If
        Catch exError As Exception
            MsgBox(exError.Message & "Could not start the PelnoMex Wi-Fi monitoring service", MsgBoxStyle.Critical, "PelnoMex Wi-Fi Services")
            Application.ExitThread()
            Application.Exit()
        End Try
    End Sub

    Sub UnInstallService()
        'Stop services
        BeginInvoke(Sub() XtraProgressBar2.BarValue = 35)

        'winxp fix, uninstall first
        psInfo.Arguments = """" & RootLocation & "\SynoVik.exe" & """" & " /u"
        Try
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 3)
            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + XtraProgressBar2.BarMax * 0.1)
            psInfo.WindowStyle = ProcessWindowStyle.Hidden
            Dim myProcess As Process = Process.Start(psInfo)
            myProcess.WaitForExit()
            myController.Refresh()
            BeginInvoke(Sub() XtraProgressBar1.BarValue = 4)
            BeginInvoke(Sub() XtraProgressBar2.BarValue = XtraProgressBar2.BarValue + XtraProgressBar2.BarMax * 0.1)
        Catch exServiceUnload As Exception
            Try
                psInfo.WindowStyle = ProcessWindowStyle.Hidden
                Dim myProcess As Process = Process.Start(psInfo)
                myProcess.WaitForExit()
                myController.Refresh()
            Catch exRetry As Exception
            End Try
            MsgBox("Could not uninstall the PelnoMex Wi-Fi monitoring service" & Chr(13) & exServiceUnload.Message, MsgBoxStyle.Critical, "PelnoMex Wi-Fi Services")
        End Try
    End Sub

    Private Function InstUtilDir() As String
        Dim sReturn As String
        Dim sLoc As String = GetWindowsDirectory() + "\Microsoft.NET\Framework\v"
        If File.Exists(sLoc & "2.0.50727\InstallUtil.exe") Then
            sReturn = sLoc & "2.0.50727\InstallUtil.exe"
        ElseIf File.Exists(sLoc & "1.1.4322\InstallUtil.exe") Then
            sReturn = sLoc & "1.1.4322\InstallUtil.exe"
        ElseIf File.Exists(sLoc & "1.0.3705\InstallUtil.exe") Then
            sReturn = sLoc & "1.0.3705\InstallUtil.exe"
        Else
            sReturn = ""
        End If
        If sReturn = "" Then
            MsgBox("We faild to find your .Net framework.  The .Net frameword is required to install this widget." & Chr(13) & _
                   "Please email us at support@hotspot-vendor.example for support.")
            Return ""
        Else
            Return sReturn
        End If
    End Function

    Private Function GetWindowsDirectory() As String
        Dim sNull As String = New String(Convert.ToChar(0), 260)
        Dim iBytes As Integer = GetWindowsDirectoryA(sNull, 260)
        Return sNull.Substring(0, iBytes)
    End Function

    Public Sub WriteStartUpKey()
        'This clutters the startup, and also caused a few conflicts with strait reg editing
        'have to restrict writes a bit more.  Maybe use the winxp user only registration bypass at a later time
        'or just implement the service as a managed start up service.  The InstallUtil option
        'just doesn't make things like controlling the service start up time very approachable.
        Try
            Dim regKey As RegistryKey
            regKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunServices", True)
            regKey.SetValue("PelnoMex", SystemLocation & "\SynoVik.exe")
            regKey.Close()
        Catch eWrtRegKey As Exception

        End Try
    End Sub

    Private Function GetFrameworkVersion() As String
        Dim dVersion As String
        Try
            dVersion = Environment.Version.ToString
        Catch
            dVersion = ""
        End Try
        Return dVersion
    End Function

    'Proceedure to close a running process
    Function KillRunningProcess(ByVal strProcess)
        Dim p As Process
        For Each p In Process.GetProcessesByName(strProcess)
            If UCase(p.ProcessName) = UCase(strProcess) Then
                p.Kill()
            End If
        Next p
    End Function

    Function CheckRunningProcess(ByVal strProcess) As Boolean
        Dim p As Process
        For Each p In Process.GetProcessesByName(strProcess)
            If UCase(p.ProcessName) = UCase(strProcess) Then
                Return True
            End If
        Next p
        Return False
    End Function

    'detect internet connection
    Public Function IsConnected() As Boolean
        Dim dwFlags As Integer = 0

        Return InternetGetConnectedState(dwFlags, 0)
    End Function

    'cycle the panel pictures while the installation is running
    Private Sub Timer3_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer3.Elapsed
        Try
            If PictureBox1.Visible = True Then
                PictureBox1.Visible = False
                PictureBox2.Visible = True
            ElseIf PictureBox2.Visible = True Then
                PictureBox2.Visible = False
                PictureBox3.Visible = True
            ElseIf PictureBox3.Visible = True Then
                PictureBox3.Visible = False
                PictureBox4.Visible = True
            ElseIf PictureBox4.Visible = True Then
                PictureBox4.Visible = False
                PictureBox5.Visible = True
            Else
                PictureBox5.Visible = False
                PictureBox1.Visible = True
                Timer3.Enabled = False
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "File Mapper"
    'Registry Read/Write Element
    Public Sub WriteRegKey(ByVal desc As String, ByVal value As String, ByVal key As String)
        Try
            Dim regKey As RegistryKey
            regKey = Registry.LocalMachine.OpenSubKey(key, True)
            regKey.SetValue(desc, value)
            regKey.Close()
        Catch eWrtRegKey As Exception

        End Try
    End Sub

    Public Function IsConnectionAvailable() As Boolean
        Dim objUrl As New System.Uri("http://www.google.com/")
        Dim objWebReq As System.Net.WebRequest
        objWebReq = System.Net.WebRequest.Create(objUrl)
        Dim objResp As System.Net.WebResponse

        Try
            'Attempt to get response and return True
            objResp = objWebReq.GetResponse
            objResp.Close()
            objWebReq = Nothing
            Return True
        Catch

            'Error, exit and return False
            If objResp IsNot Nothing Then objResp.Close()
            objWebReq = Nothing
            Return False
        End Try
    End Function
#End Region
End Class
