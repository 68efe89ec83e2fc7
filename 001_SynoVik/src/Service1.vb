Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System
Imports System.Net
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Data
Imports System.Threading
Imports System.Management
Imports system.collections

Public Class Service1
    Inherits System.ServiceProcess.ServiceBase

#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

    End Sub

    'Service overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ''' <summary>
    ''' Holds "Online", "Offline" or "OfflineInstalled" and is written to slot 22.
    ''' </summary>
    Dim UserConneced As String = ""
    Dim SpotLock As String = ""
    Dim SpotLockIsInstalled As Boolean
    Dim SpotLockRunning As String
    ''' <summary>
    ''' Signal limits in dBm used by the quality formula.
    ''' </summary>
    Dim PERFECT_RSSI As Integer = -20
    Dim WORST_RSSI As Integer = -85
    Dim SpotLockVersion As String = ""
    Dim WindowsTempDir As String = ""

    Dim PelnoMexLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\PelnoMex\SpotLock Security"
    Dim HelperLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\PelnoMex\Hotspot Helper"
    Dim FinderLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\PelnoMex\Hotspot Finder"
    Dim oDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\PelnoMex"
    Dim CurrDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\PelnoMex\PelnoMexIE"
    Dim ErrorCount As Integer = 0
    Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpdwFlags As Int32, ByVal dwReserved As Int32) As Int32
    Public Const InternetIsOffline As Int32 = &H20

#Region "IdleTime variables"
    ''' <summary>
    ''' The layout must match the Win32 structure: two 32-bit fields, 8 bytes, passed ByRef.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure LASTINPUTINFO
        Public cbSize As Int32
        Public dwTime As Int32
    End Structure

    Private Declare Function GetLastInputInfo Lib "User32.dll" (ByRef lii As LASTINPUTINFO) As Boolean
#End Region

    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
                  ByVal lpKeyName As String, _
                  ByVal lpDefault As String, _
                  ByVal lpReturnedString As String, _
                  ByVal nSize As Int32, _
                  ByVal lpFileName As String) As Int32

    Dim Qc As ManagementObjectCollection
    Dim query As ManagementObjectSearcher
    Dim Oq As ObjectQuery
    Dim Ms As ManagementScope
    Dim Ms1 As ManagementScope
    Dim Co As ConnectionOptions
    Dim Mo As ManagementObject
    Dim signal_quality As Integer = 0
    Dim ssid As String = ""
    Dim TheCard As String = ""
    Dim TheCard1 As String = ""
    Dim Speed As UInt32
    Dim DataRecieved As UInt32
    Dim DataSent As UInt32
    Dim CurrentBaud As UInt64

    ''' <summary>
    ''' Has the same name as the parameterless Sub. The argument count decides which one a call
    ''' uses.
    ''' </summary>
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents Timer2 As System.Timers.Timer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Timer1 = New System.Timers.Timer()
        Me.Timer2 = New System.Timers.Timer()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer2, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Timer1
        '
        Me.Timer1.Interval = 8000
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Service1
        '
        Me.ServiceName = "PelnoMex"
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer2, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    Private m_clsThread As Thread

    ''' <summary>
    ''' Takes a first snapshot before Timer1 starts, so OnStart lasts as long as the WMI queries.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        GetWiFiInfo()
        Me.Timer1.Enabled = True
    End Sub

    Protected Overrides Sub OnStop()
        Me.Timer1.Enabled = False
        Me.Timer2.Enabled = False
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on thread-pool threads, so this handler and Timer2's can
    ''' overlap; Timer2's GetDataRcvd keeps its WMI query objects to itself.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Try
            ' Work is done only while Internet Explorer or Firefox runs and the last input was at
            ' most 30000 ms ago. Otherwise Timer2 stops, and with no browser the working set is
            ' trimmed as well.
            If IsCheckProcess("iexplore") Or IsCheckProcess("firefox") Then
                Me.Timer2.Enabled = True
                If IdleTimeInTicks <= 30000 Then
                    Me.Timer2.Enabled = True
                    Try
                        If Not IsConnected() Then
                            UserConneced = "Offline"
                            GetWiFiInfoOffline()
                        Else
                            UserConneced = "Online"
                            GetWiFiInfo()
                        End If
                    Catch ex As Exception
                        WriteToEventLog("Error", ex.Message, 148)
                    End Try
                Else
                    Me.Timer2.Enabled = False
                End If
            Else
                Me.Timer2.Enabled = False
                Me.SetProcessWorkingSetSize()
            End If
        Catch ex As Exception
            WriteToEventLog("Error", ex.Message, 221)
        End Try
    End Sub

    Private Sub Timer2_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer2.Elapsed
        GetDataRcvd()
    End Sub

#Region "IdleTime"
    ''' <summary>
    ''' Milliseconds since the last keyboard or mouse input. cbSize must be set before the call. If
    ''' GetLastInputInfo fails, 0 is returned and the user counts as active.
    ''' </summary>
    Public Shared ReadOnly Property IdleTimeInTicks() As Integer
        Get
            Dim lastIn As New LASTINPUTINFO
            lastIn.cbSize = Marshal.SizeOf(lastIn)
            If GetLastInputInfo(lastIn) Then
                Return Environment.TickCount - lastIn.dwTime
            End If
            Return 0
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Only removes SynoVik.txt. The timers are not stopped here.
    ''' </summary>
    Protected Overrides Sub OnShutdown()
        CleanUpSession()
    End Sub

    Public Sub GetDataRcvd()
        ' Stops Timer2 and trims memory once no browser is found, so Timer2 does not keep polling
        ' on its own.
        If IsCheckProcess("iexplore") Or IsCheckProcess("firefox") Then
            Me.Timer2.Enabled = True
        Else
            Me.Timer2.Enabled = False
            Me.SetProcessWorkingSetSize()
            Exit Sub
        End If
        Dim theFixedCard As String = TheCard.Replace("#", "_")
        ' Its own query objects: Timer1's refresh uses the fields of these names on another thread.
        Dim Oq As ObjectQuery, query As ManagementObjectSearcher, Qc As ManagementObjectCollection, Mo As ManagementObject
        Try
            ' Timer2 runs this every second while a browser is open. The results go into shared
            ' fields that the next GetWiFiInfo writes out as slots 4, 8, 9 and 13.
            Oq = New ObjectQuery("SELECT * FROM Win32_PerfRawData_Tcpip_NetworkInterface")
            query = New ManagementObjectSearcher(Ms1, Oq)
            Qc = query.Get()
            For Each Mo In query.Get()
                ' DirectCast needs the boxed value to be exactly UInt32. Any other type throws and
                ' ends in the catch with event 109.
                Speed = DirectCast(Mo("CurrentBandwidth"), UInt32)
                CurrentBaud = DirectCast(Mo("BytesTotalPerSec"), UInt64)
                DataRecieved = DirectCast(Mo("BytesReceivedPersec"), UInt32)
                DataSent = DirectCast(Mo("BytesSentPersec"), UInt32)
                ' Stops at the first interface whose received and sent counters both have two or
                ' more digits, that is 10 or more. If none qualifies, the last interface's values
                ' stay in the fields. These are raw counters, so they hold running byte totals,
                ' not per-second rates.
                If CStr(DataRecieved).Length > 1 And CStr(DataSent).Length > 1 Then
                    Exit For
                End If
            Next
            ' Makes sure the folder for PelnoZaInfo.js exists before any writer uses it.
            If Not IO.Directory.Exists(oDir) Then
                IO.Directory.CreateDirectory(oDir)
            End If
            SetProcessWorkingSetSize()
        Catch ex As Exception
            WriteToEventLog("Error", ex.Message, 109)
            SetProcessWorkingSetSize()
        End Try
    End Sub

    Public Sub GetWiFiInfoOffline()
        Dim Reader As IO.StreamReader
        Dim IniText As String
        Dim strSplit As Char
        Dim FoundSplit(), Column() As String
        Dim WiFiHelperInfo As String = ""
        Try
            Dim JavascriptFile As String
            If IO.File.Exists(Me.FinderLocation + "\" + "jwFinderSvc.exe") Then
                ' Becomes "OfflineInstalled" when the finder executable exists. Both callers set
                ' "Offline" just before calling, so the suffix does not pile up.
                UserConneced = UserConneced + "Installed"
                If IO.File.Exists(Me.FinderLocation + "\" + "jwFinderSvc.ini") Then
                    Reader = New IO.StreamReader(Me.FinderLocation + "\" + "jwFinderSvc.ini")
                    IniText = Reader.ReadToEnd
                    Reader.Close()
                    strSplit = ControlChars.Cr
                    ' The ini needs at least four CR-separated lines, and the fourth must contain
                    ' a tab. The text after the first tab is used as the port after "localhost:".
                    ' Otherwise indexing throws, event 142 is logged and no file is written.
                    FoundSplit = IniText.Split(strSplit)
                    strSplit = ControlChars.Tab
                    Column = FoundSplit(3).Split(strSplit)
                    WiFiHelperInfo = "http://localhost:" + Column(1).Trim + "/cgi-bin/landing.html"
                End If
            End If
            JavascriptFile = "var WiFiInfoArray = new Array();" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[0] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[1] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[2] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[3] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[4] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[5] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[6] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[7] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[8] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[9] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[10] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[11] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[12] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[13] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[14] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[15] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[16] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[17] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[18] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[19] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[20] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[21] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[22] = '" + UserConneced + "'" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[23] = '" + WiFiHelperInfo + "'" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[24] = ''" + ";" + ControlChars.Cr
            JavascriptFile = JavascriptFile + "WiFiInfoArray[25] = ''" + ";" + ControlChars.Cr
            Dim VerFile As IO.StreamWriter = IO.File.CreateText(oDir + "\PelnoZaInfo.js")
            VerFile.WriteLine(JavascriptFile)
            VerFile.Close()
        Catch ex As Exception
            WriteToEventLog("Error", ex.Message, 142)
        End Try
        ' This runs even when writing the file failed. The finder starts only if no process is
        ' named jwFinderSvc (compared case-insensitively), and its handle is released at once
        ' without waiting.
        If IO.File.Exists(Me.FinderLocation + "\" + "jwFinderSvc.exe") Then
            Dim Finder As System.Diagnostics.Process
            If Not CheckRunningProcess("jwFinderSvc") Then
                Try
                    Finder = New System.Diagnostics.Process()
                    Finder.StartInfo.FileName = Me.FinderLocation + "\" + "jwFinderSvc.exe"
                    Finder.StartInfo.UseShellExecute = True
                    Finder.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    Finder.StartInfo.WorkingDirectory = Me.FinderLocation
                    Finder.Start()
                    Finder.Close()
                Catch ex As Exception
                    WriteToEventLog("Error", ex.Message, 145)
                End Try
            End If
        End If
    End Sub

    Public Sub GetWiFiInfo()
        ' The first existing folder among E:, D: and C: wins. C: is the fallback only when no
        ' earlier call set a value.
        If IO.Directory.Exists("E:\WINDOWS\TEMP\") Then
            Me.WindowsTempDir = "E:\WINDOWS\TEMP\"
        ElseIf IO.Directory.Exists("D:\WINDOWS\TEMP\") Then
            Me.WindowsTempDir = "D:\WINDOWS\TEMP\"
        ElseIf IO.Directory.Exists("C:\WINDOWS\TEMP\") Then
            Me.WindowsTempDir = "C:\WINDOWS\TEMP\"
        ElseIf (Me.WindowsTempDir = "") Then
            Me.WindowsTempDir = "C:\WINDOWS\TEMP\"
        End If
        Me.SetProcessWorkingSetSize()
        ' Timer2 is paused for the refresh. GetDataRcvd turns it back on only if a browser still
        ' runs, and it refreshes the traffic fields before they are written.
        Me.Timer2.Enabled = False
        GetDataRcvd()
        Dim Signal As Integer = WORST_RSSI
        Dim EncryptionMode As String = ""
        Try
            Try
                ' Full when only PelnoMexVPN.dll is in the SpotLock folder, Lite when PelnoMexVPN2.dll
                ' is there. Helper replaces either when the Helper folder has PelnoMexVPN.dll.
                If IO.File.Exists(PelnoMexLocation + "\" + "PelnoMexVPN.dll") Or (IO.File.Exists(PelnoMexLocation + "\" + "PelnoMexVPN2.dll")) Or (IO.File.Exists(HelperLocation + "\" + "PelnoMexVPN.dll")) Then
                    Me.SpotLock = "Installed"
                    Me.SpotLockIsInstalled = True
                    If ((IO.File.Exists(PelnoMexLocation + "\" + "PelnoMexVPN.dll")) And Not (IO.File.Exists(PelnoMexLocation + "\" + "PelnoMexVPN2.dll"))) Then
                        EncryptionMode = "Full"
                    Else
                        EncryptionMode = "Lite"
                    End If
                    If IO.File.Exists(HelperLocation + "\" + "PelnoMexVPN.dll") Then
                        EncryptionMode = "Helper"
                    End If
                Else
                    Me.SpotLockIsInstalled = False
                    Me.SpotLock = "Not Installed"
                End If
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message + " SpotLock Check", 100)
                Me.SpotLockIsInstalled = False
                Me.SpotLock = "Not Installed"
            End Try
            Dim dpRunning As String
            Try
                If IsCheckProcess("SpotLockDP") Then
                    dpRunning = "Yes"
                Else
                    dpRunning = "No"
                End If
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message + " SpotLock Active", 101)
                dpRunning = "No"
            End Try
            Try
                ' Without this scope none of the wireless classes can be queried, so the refresh
                ' ends.
                Ms = New ManagementScope("\\" + Environment.MachineName + "\root\wmi")
                Ms.Options.Impersonation = CType(-1, ImpersonationLevel)
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message + " ManagmentScope on: " + Environment.MachineName, 102)
                Exit Sub
            End Try
            Try
                Oq = New ObjectQuery("SELECT * FROM MSNdis_80211_ReceivedSignalStrength Where active=true")
                query = New ManagementObjectSearcher(Ms, Oq)
                Qc = query.Get()
                ' Takes the first active adapter not named WAN, Miniport, 1394 or VMware that
                ' yields an SSID longer than one character. The names are regular expressions, and
                ' the trailing spaces are part of them.
                For Each Mo In query.Get()
                    If Not (matchIt(Mo("InstanceName"), "WAN ") Or matchIt(Mo("InstanceName"), "Miniport") Or matchIt(Mo("InstanceName"), "1394 ") Or matchIt(Mo("InstanceName"), "VMware ")) Then
                        Dim sig As Integer = CInt(Mo("Ndis80211ReceivedSignalStrength"))
                        TheCard = CStr(Mo("InstanceName"))
                        ' The adapter name goes inside a quoted WQL literal, so it is escaped
                        ' first.
                        Dim theQ As New ObjectQuery("SELECT * FROM MSNdis_80211_ServiceSetIdentifier WHERE Active = True AND InstanceName ='" + EscapeWql(CStr(Mo("InstanceName"))) + "'")
                        Dim Mos2 As New ManagementObjectSearcher(Ms, theQ)
                        Dim Moc2 As ManagementObjectCollection = Mos2.Get()
                        ssid = ""
                        For Each TheHs As ManagementObject In Mos2.Get()
                            ' Bytes outside 32..126, zeros included, are dropped, so only the
                            ' printable ASCII part of the SSID is kept.
                            For Each SsidByte As Decimal In TheHs("Ndis80211SsId")
                                If SsidByte > 31 And SsidByte < 127 Then
                                    ssid = ssid + Chr(Convert.ToInt32(SsidByte))
                                End If
                            Next
                            ' Converts the reading sig (dBm) to a percentage over a fixed -20 to
                            ' -85 span, with Signal holding the -85 floor. Let D = -20 - (-85) =
                            ' 65 and d = -20 - sig. Then sig -20 gives 100, sig -50 gives 337450 /
                            ' 4225 = 79.87, stored as 80, and sig -85 gives 23. Nothing clamps the
                            ' result, so a reading stronger than -20 gives more than 100.
                            signal_quality = (100 * (PERFECT_RSSI - Signal) * (PERFECT_RSSI - Signal) - (PERFECT_RSSI - sig) * (15 * (PERFECT_RSSI - Signal) + 62 * (PERFECT_RSSI - sig))) / ((PERFECT_RSSI - Signal) * (PERFECT_RSSI - Signal))
                        Next
                    End If
                    If ssid.Length > 1 Then
                        Exit For
                    End If
                Next
                ' No wireless SSID was found. When offline, GetWiFiInfoOffline runs first. Then a
                ' file holding only the connection state is written, SynoVik.txt is removed and
                ' the refresh stops.
                If (ssid.Length < 1) Then
                    If Not IO.Directory.Exists(oDir) Then
                        IO.Directory.CreateDirectory(oDir)
                    End If
                    Try
                        If Not IsConnected() Then
                            UserConneced = "Offline"
                            GetWiFiInfoOffline()
                        Else
                            UserConneced = "Online"
                        End If
                    Catch ex As Exception
                        WriteToEventLog("Error", ex.Message, 175)
                    End Try
                    Dim MyJavascipt As String
                    MyJavascipt = "var WiFiInfoArray = new Array();" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[0] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[1] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[2] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[3] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[4] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[5] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[6] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[7] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[8] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[9] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[10] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[11] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[12] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[13] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[14] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[15] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[16] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[17] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[18] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[19] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[20] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[21] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[22] = '" + UserConneced + "'" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[23] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[24] = ''" + ";" + ControlChars.Cr
                    MyJavascipt = MyJavascipt + "WiFiInfoArray[25] = ''" + ";" + ControlChars.Cr
                    Dim VerFile As IO.StreamWriter = IO.File.CreateText(oDir + "\PelnoZaInfo.js")
                    VerFile.WriteLine(MyJavascipt)
                    VerFile.Close()
                    CleanUpSession()
                    Exit Sub
                End If
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 104)
                Exit Sub
            End Try
            Oq = New ObjectQuery("SELECT * FROM MSNdis_80211_WEPStatus WHERE  Active = True and InstanceName='" + EscapeWql(TheCard) + "'")
            Dim EncType As String = ""
            Try
                query = New ManagementObjectSearcher(Ms, Oq)
                Qc = query.Get()
                For Each Mo In query.Get()
                    ' Codes 0, 1, 2, 4 and 6 map to names and any other code gives "Unknown". The
                    ' last row wins, and with no row EncType stays empty.
                    Dim EncTypeNew As UInt32 = DirectCast(Mo("Ndis80211WEPStatus"), UInt32)
                    Select Case EncTypeNew.ToString
                        Case "0"
                            EncType = "WEP"
                        Case "1"
                            EncType = "Open"
                        Case "2"
                            EncType = "Open"
                        Case "4"
                            EncType = "WPA-PSK"
                        Case "6"
                            EncType = "WPA2"
                        Case Else
                            EncType = "Unknown"
                    End Select
                Next
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 105)
            End Try
            Dim The_Network_Type_In_Use As String = ""
            Try
                Oq = New ObjectQuery("SELECT * FROM MSNdis_80211_NetworkTypeInUse WHERE Active = True AND InstanceName ='" + EscapeWql(TheCard) + "'")
                query = New ManagementObjectSearcher(Ms, Oq)
                Qc = query.Get()
                For Each Mo In query.Get()
                    Dim NetTypeInUse As ManagementBaseObject = CType(Mo("Ndis80211NetworkTypeInUse"), ManagementBaseObject)
                    Dim NetTypeNew As UInt32 = DirectCast(NetTypeInUse("Ndis80211NetworkType"), UInt32)
                    ' 0 maps to Ad-Hoc, 1 or 3 to Infrastructure, and anything else to Unknown.
                    ' With no row the value stays empty.
                    If NetTypeNew.ToString = "0" Then
                        The_Network_Type_In_Use = "Ad-Hoc"
                    ElseIf NetTypeNew.ToString = "1" Or NetTypeNew.ToString = "3" Then
                        The_Network_Type_In_Use = "Infrastructure"
                    Else
                        The_Network_Type_In_Use = "Unknown"
                    End If
                Next
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 106)
            End Try
            Oq = New ObjectQuery("SELECT * FROM MSNdis_80211_Configuration WHERE Active = True AND InstanceName ='" + EscapeWql(TheCard) + "'")
            Dim Frequency As Integer() = {2412000, 2417000, 2422000, 2427000, 2432000, 2437000, 2442000, 2447000, 2452000, 2457000, 2462000}
            Dim Channel As String = ""
            Try
                query = New ManagementObjectSearcher(Ms, Oq)
                Qc = query.Get()
                For Each Mo In query.Get()
                    Dim Configuration As ManagementBaseObject = CType(Mo("Ndis80211Config"), ManagementBaseObject)
                    Dim Freq As UInt32 = DirectCast(Configuration("DSConfig"), UInt32)
                    Dim I As Integer = 0
                    ' The table holds channels 1 to 11 in kHz, 5000 kHz apart, so 2437000 matches
                    ' index 5, which is channel 6. Any other frequency leaves Channel empty.
                    For I = 0 To UBound(Frequency)
                        If (Freq = Frequency(I)) Then
                            Channel = CStr(I + 1)
                        End If
                    Next
                Next
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 107)
            End Try
            Oq = New ObjectQuery("SELECT * FROM MSNdis_80211_BaseServiceSetIdentifier WHERE Active = True AND InstanceName='" + EscapeWql(TheCard) + "'")
            Dim TheBSSID As Byte = 0
            Dim BSSID As String = ""
            Dim BSSIDPosition As Integer = 0
            Try
                query = New ManagementObjectSearcher(Ms, Oq)
                Qc = query.Get()
                For Each Mo In query.Get()
                    For Each TheBSSID In Mo("Ndis80211MacAddress")
                        ' Each byte becomes two upper-case hex digits, padded with a zero below
                        ' 16, so 10 gives "0A". A colon follows only the first five bytes, so six
                        ' bytes give 17 characters in the form XX:XX:XX:XX:XX:XX.
                        If TheBSSID < 16 Then
                            BSSID = BSSID + "0"
                        End If
                        BSSID = BSSID + Hex(TheBSSID)
                        If BSSIDPosition < 5 Then
                            BSSID = BSSID + ":"
                            BSSIDPosition = BSSIDPosition + 1
                        End If
                    Next
                Next
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 108)
            End Try
            Oq = New ObjectQuery("select * from Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")
            Dim DNS As String = ""
            Dim IPAddress As String = ""
            Dim GatewayMacAddress As String = ""
            Dim AdapterDescription As String = ""
            Dim DNSDomain As String = ""
            Dim GatewayIPAddress As String = ""
            Dim LeaseObtained As String = ""
            Dim PPPOnOrOff As String = "Off"
            Try
                query = New ManagementObjectSearcher(Ms1, Oq)
                Qc = query.Get()
                For Each Mo In query.Get()
                    ' Set to On when any adapter with a usable first address has "PPP" in its
                    ' description. Later adapters never set it back to Off.
                    If Mo("IPAddress")(0) <> "0.0.0.0" And Mo("IPAddress")(0) <> "" Then
                        AdapterDescription = Mo("Description")
                        If InStr(AdapterDescription, "PPP") <> 0 Then
                            PPPOnOrOff = "On"
                        End If
                    End If
                Next
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 111)
            End Try
            Try
                Dim this_searcher As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")
                Dim this_info As ManagementObject
                For Each this_info In this_searcher.Get()
                    ' Only adapters with both a DHCP lease and a DNS domain count, and the last
                    ' such adapter wins. The inner Try keeps the IP and lease already read when
                    ' the gateway or DNS array is missing.
                    If this_info("DHCPLeaseObtained") <> "" Then
                        If this_info("DNSDomain") <> "" Then
                            IPAddress = this_info("IPAddress")(0)
                            LeaseObtained = WMIDateToString(this_info("DHCPLeaseObtained"))
                            Try
                                GatewayIPAddress = this_info("DefaultIPGateway")(0)
                                GatewayMacAddress = this_info("MACAddress")
                                DNSDomain = this_info("DNSDomain")
                                DNS = this_info("DNSServerSearchOrder")(0)
                            Catch ex As Exception
                                WriteToEventLog("Error", ex.Message, 221)
                            End Try
                        End If
                    End If
                Next
                Try
                    If Not CLng(IPAddress) Then
                        IPAddress = "Unknown"
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not CLng(GatewayIPAddress) Then
                        GatewayIPAddress = "Unknown"
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not CLng(GatewayMacAddress) Then
                        GatewayMacAddress = "Unknown"
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not CLng(DNSDomain) Then
                        DNSDomain = "Unknown"
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not CLng(LeaseObtained) Then
                        LeaseObtained = "Unknown"
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not CLng(DNS) Then
                        DNS = "Unknown"
                    End If
                Catch ex As Exception
                End Try
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 128)
            End Try
            Try
                ' Without an address from such an adapter, no file is written here and SynoVik.txt
                ' is removed instead.
                If IPAddress.Length > 2 Then
                    Dim HelperStatusInfo As String = "OFF"
                    If IO.File.Exists(HelperLocation + "\" + "jiwirestatus.log") Then
                        Dim objReader As IO.TextReader = IO.File.OpenText(HelperLocation + "\" + "jiwirestatus.log")
                        HelperStatusInfo = objReader.ReadToEnd
                        objReader.Close()
                    End If
                    If Not IO.Directory.Exists(oDir) Then
                        IO.Directory.CreateDirectory(oDir)
                    End If
                    HelperStatusInfo = HelperStatusInfo.Replace(vbCr, "")
                    ' Cuts the card name to 33 characters plus "...", 36 at most. TheCard is a
                    ' field, so the short name stays until the next scan sets it.
                    If TheCard.Length > 33 Then
                        TheCard = TheCard.Substring(0, 33) + "..."
                    End If
                    Dim UserName As String = ""
                    Try
                        ' A missing key makes OpenSubKey return Nothing. The call on it then
                        ' throws and the value stays empty.
                        Dim SubKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex", False)
                        UserName = CStr(SubKey.GetValue("username"))
                        SubKey.Close()
                    Catch ex As Exception
                    End Try
                    Dim clientMode As String = ""
                    Try
                        Dim SubKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\PelnoMex Hotspot Helper", False)
                        clientMode = CStr(SubKey.GetValue("Mode"))
                        SubKey.Close()
                    Catch ex As Exception
                    End Try
                    Dim JavascriptFile As String
                    ' The slot numbers are the layout of PelnoZaInfo.js, and all four writers
                    ' must keep them: 0 SSID, 1 signal percent, 2 adapter, 3 encryption, 4
                    ' bandwidth, 5 IP, 6 adapter MAC, 7 PPP, 8 bytes received, 9 bytes sent, 10
                    ' network type, 11 channel, 12 BSSID, 13 total bytes, 14 SpotLock, 15
                    ' SpotLockDP, 16 encryption mode, 17 DNS domain, 18 lease, 19 DNS server, 20
                    ' gateway, 21 helper status, 22 connection state, 23 finder page, 24 user
                    ' name, 25 mode. Lines end with CR only.
                    JavascriptFile = "var WiFiInfoArray = new Array();" + ControlChars.Cr
                    ' Apostrophes are removed and backslashes doubled so the value cannot close the
                    ' JavaScript string literal early.
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[0] = '" + ssid.Replace("'", "").Replace("\", "\\") + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[1] = '" + CStr(signal_quality) + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[2] = '" + TheCard.Replace("'", "") + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[3] = '" + EncType + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[4] = '" + Speed.ToString + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[5] = '" + IPAddress + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[6] = '" + GatewayMacAddress + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[7] = '" + PPPOnOrOff + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[8] = '" + DataRecieved.ToString + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[9] = '" + DataSent.ToString + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[10] = '" + The_Network_Type_In_Use + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[11] = '" + Channel + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[12] = '" + BSSID + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[13] = '" + CurrentBaud.ToString + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[14] = '" + SpotLock + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[15] = '" + dpRunning + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[16] = '" + EncryptionMode + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[17] = '" + DNSDomain.Replace("\", "\\").Replace("'", "\'") + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[18] = '" + LeaseObtained + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[19] = '" + DNS + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[20] = '" + GatewayIPAddress + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[21] = '" + HelperStatusInfo.Replace(vbCr, "").Trim + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[22] = '" + UserConneced + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[23] = ''" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[24] = '" + UserName + "'" + ";" + ControlChars.Cr
                    JavascriptFile = JavascriptFile + "WiFiInfoArray[25] = '" + clientMode + "'" + ";" + ControlChars.Cr
                    ' CreateText replaces the whole file each time.
                    Dim VerFile As IO.StreamWriter = IO.File.CreateText(oDir + "\PelnoZaInfo.js")
                    VerFile.WriteLine(JavascriptFile)
                    VerFile.Close()
                    Me.SetProcessWorkingSetSize()
                Else
                    CleanUpSession()
                End If
            Catch ex As Exception
                WriteToEventLog("Error", ex.Message, 112)
                CleanUpSession()
            End Try
        Catch ex As Exception
            WriteToEventLog("Error", ex.Message, 999)
        End Try

    End Sub

    Public Sub GetLanInfo()
    End Sub

    ''' <summary>
    ''' Any nonzero return counts as connected. The flags it returns are not examined.
    ''' </summary>
    Public Function IsConnected() As Boolean
        Dim CoState As Int32 = 0
        Return InternetGetConnectedState(CoState, 0) <> 0
    End Function

    ''' <summary>
    ''' Passing -1 for both limits asks Windows to trim the working set as far as it can.
    ''' </summary>
    Public Sub SetProcessWorkingSetSize()
        Try
            Dim Proc As Process = Process.GetCurrentProcess
            SetProcessWorkingSetSize(Proc.Handle, -1, -1)
        Catch ex As Exception
            WriteToEventLog("Error", ex.Message, 113)
        End Try
    End Sub

    ''' <summary>
    ''' Uses powers of 1024 with two decimals, so 1536 gives "1.50KB" and 1048576 gives "1.00MB".
    ''' Negative input gives "".
    ''' </summary>
    Private Function FormatBytes(ByVal dblBytes As Double) As String
        Dim myString As String
        Try
            Select Case dblBytes
                Case Is >= 1073741824
                    myString = FormatNumber(dblBytes / 1073741824, 2) + "GB"
                Case 1048576 To 1073741823
                    myString = FormatNumber(dblBytes / 1048576, 2) + "MB"
                Case 1024 To 1048575
                    myString = FormatNumber(dblBytes / 1024, 2) + "KB"
                Case 0 To 1023
                    myString = FormatNumber(dblBytes, 2) + "bytes"
                Case Else
                    myString = ""
            End Select
        Catch
            myString = ""
        End Try
        Return myString
    End Function

    ''' <summary>
    ''' matchTo is a case-insensitive regular expression. The result is False when either string is
    ''' shorter than two characters, the match is shorter than two, or the pattern is invalid.
    ''' </summary>
    Function matchIt(ByVal strData As String, ByVal matchTo As String) As Boolean
        If strData.Length > 1 And matchTo.Length > 1 Then
            Try
                Dim Match As System.Text.RegularExpressions.Match
                Dim Regex As New System.Text.RegularExpressions.Regex(matchTo, Text.RegularExpressions.RegexOptions.IgnoreCase)
                Match = Regex.Match(strData)
                If Match.Value.Length > 1 Then
                    Return True
                Else
                    Return False
                End If
            Catch objException As Exception
                WriteToEventLog("Error", objException.Message, 114)
                Return False
            End Try
        End If
    End Function

    Private Function EscapeWql(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        ' Backslashes must be doubled before the quotes are escaped. In the other order, the
        ' backslash added before each quote would be doubled too. For example, a\b'c becomes
        ' a\\b\'c. Nothing becomes an empty string.
        Return value.Replace("\", "\\").Replace("'", "\'")
    End Function

    ''' <summary>
    ''' Removes SynoVik.txt. Called on shutdown and whenever no usable SSID or address is found.
    ''' </summary>
    Public Sub CleanUpSession()
        Try
            If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\SynoVik.txt") Then
                IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\SynoVik.txt")
            End If
        Catch objException As Exception
            WriteToEventLog("Error", objException.Message, 115)
        End Try
    End Sub

    ''' <summary>
    ''' Exact, case-sensitive comparison with ProcessName.
    ''' </summary>
    Public Function IsCheckProcess(ByVal sAppName As String) As Boolean
        Dim arrProcess() As Process
        arrProcess = Process.GetProcessesByName(sAppName)
        Dim myProcess As Process
        For Each myProcess In arrProcess
            If myProcess.ProcessName = sAppName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Case-insensitive version of IsCheckProcess. The untyped argument is compared through UCase.
    ''' </summary>
    Public Function CheckRunningProcess(ByVal strProcess) As Boolean
        Dim objProcess As Process
        For Each objProcess In Process.GetProcessesByName(strProcess)
            If UCase(objProcess.ProcessName) = UCase(strProcess) Then
                CheckRunningProcess = True
                Exit Function
            End If
        Next objProcess
        CheckRunningProcess = False
    End Function

    ''' <summary>
    ''' Reads a DMTF datetime: characters 1-4 are the year, 5-6 the month, 7-8 the day and 9-14 the
    ''' hours, minutes and seconds. The fraction and UTC offset are ignored. CDate parses the
    ''' month/day/year text in the current culture, and the result is returned as a string. Text it
    ''' cannot parse throws.
    ''' </summary>
    Public Function WMIDateToString(ByVal dtmDate As String) As String
        Dim di As String
        di = Mid(dtmDate, 5, 2) & "/" &
        Mid(dtmDate, 7, 2) & "/" &
        Left(dtmDate, 4) & " " &
        Mid(dtmDate, 9, 2) & ":" &
        Mid(dtmDate, 11, 2) & ":" &
        Mid(dtmDate, 13, 2)
        WMIDateToString = CDate(di)
    End Function

    ''' <summary>
    ''' Only the first four errors of a service run reach the event log, and ErrorCount is never
    ''' reset. Each of them also rewrites PelnoZaInfo.js with empty slots and the current
    ''' connection state. Later errors only trim the working set. "Info" messages have no limit.
    ''' </summary>
    Private Sub WriteToEventLog(ByVal MessageType As String, ByVal TheMessage As String, ByVal EventID As Integer)
        If MessageType = "Info" Then
            System.Diagnostics.EventLog.WriteEntry("PelnoMex", TheMessage, EventLogEntryType.Information, EventID)
        End If
        If MessageType = "Error" Then
            If ErrorCount < 4 Then
                System.Diagnostics.EventLog.WriteEntry("PelnoMex", TheMessage, EventLogEntryType.Error, EventID)
                ErrorCount = ErrorCount + 1
                Try
                    If Not IsConnected() Then
                        UserConneced = "Offline"
                    Else
                        UserConneced = "Online"
                    End If
                Catch ex As Exception
                    ' This recursion is bounded because ErrorCount was already increased.
                    WriteToEventLog("Error", ex.Message, 175)
                End Try
                Dim MyJavascipt As String
                MyJavascipt = "var WiFiInfoArray = new Array();" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[0] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[1] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[2] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[3] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[4] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[5] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[6] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[7] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[8] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[9] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[10] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[11] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[12] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[13] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[14] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[15] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[16] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[17] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[18] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[19] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[20] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[21] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[22] = '" + UserConneced + "'" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[23] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[24] = ''" + ";" + ControlChars.Cr
                MyJavascipt = MyJavascipt + "WiFiInfoArray[25] = ''" + ";" + ControlChars.Cr
                Dim VerFile As IO.StreamWriter = IO.File.CreateText(oDir + "\PelnoZaInfo.js")
                VerFile.WriteLine(MyJavascipt)
                VerFile.Close()
            Else
                Me.SetProcessWorkingSetSize()
                Exit Sub
            End If
        End If
    End Sub

End Class
