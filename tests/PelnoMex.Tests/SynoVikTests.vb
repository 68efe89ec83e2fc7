Imports Microsoft.Win32
Imports System.Xml.Linq

Public Class SynoVikTests
    Implements IDisposable

    Private ReadOnly service As New Service()

    Public Sub New()
        Service.Prepare()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        service.Stop()
        service.Dispose()
        Service.Prepare()
    End Sub

    <Fact>
    Public Sub StartTakesASnapshotThenStartsTimer1()
        service.Start()

        Assert.Equal("PelnoCafe", Service.Slots()(0))
        Assert.True(service.Timer("Timer1").Enabled)
        Assert.Equal(8000.0, service.Timer("Timer1").Interval)
    End Sub

    <Fact>
    Public Sub OnlineSnapshotFillsEverySlot()
        IO.Directory.CreateDirectory(Service.Folder & "/SpotLock Security")
        IO.File.WriteAllText(Service.Folder & "/SpotLock Security/PelnoMexVPN.dll", "")
        IO.Directory.CreateDirectory(Service.Folder & "/Hotspot Helper")
        IO.File.WriteAllText(Service.Folder & "/Hotspot Helper/jiwirestatus.log", "Connected" & vbCr)
        Registry.LocalMachine.CreateSubKey("SOFTWARE\PelnoMex").SetValue("username", "traveller")
        Registry.LocalMachine.CreateSubKey("SOFTWARE\PelnoMex\PelnoMex Hotspot Helper").SetValue("Mode", "Auto")
        Try
            Using Service.Browser("SpotLockDP")
                service.GetWiFiInfo()
            End Using
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\PelnoMex")
        End Try

        Assert.Equal(New String() {"PelnoCafe", "80", "Intel(R) PRO/Wireless 3945ABG Net...", "WPA2", "0", "192.0.2.23",
                                   "00:13:CE:12:34:56", "Off", "0", "0", "Infrastructure", "6", "00:1A:2B:0C:4D:5E", "0",
                                   "Installed", "Yes", "Full", "cafe.example", CStr(New Date(2006, 10, 25, 9, 30, 0)),
                                   "192.0.2.53", "192.0.2.1", "Connected", "", "", "traveller", "Auto"}, Service.Slots())
    End Sub

    <Fact>
    Public Sub TrafficReadingsWhileARefreshRunsLeaveItsQueriesAlone()
        Using Service.Browser("firefox")
            service.GetWiFiInfo()
            Dim expected As String() = Service.Slots()
            Dim reading As Boolean = True
            Dim timer2 As New Threading.Thread(Sub()
                                                   While reading
                                                       service.GetDataRcvd()
                                                   End While
                                               End Sub)
            timer2.Start()
            Try
                For i As Integer = 1 To 20
                    service.GetWiFiInfo()
                    Assert.Equal(expected, Service.Slots())
                Next
            Finally
                reading = False
                timer2.Join()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAWirelessSsidOnlyTheConnectionStateIsWritten()
        Service.Prepare(Sub(r) r.Root.Elements("namespace").First().RemoveNodes())
        IO.Directory.CreateDirectory(Service.Folder)
        IO.File.WriteAllText(Service.Folder & "/SynoVik.txt", "")

        service.GetWiFiInfo()

        Dim slots As String() = Service.Slots()
        Assert.Equal(If(service.IsConnected(), "Online", "Offline"), slots(22))
        Assert.All(slots.Where(Function(s, i) i <> 22), Sub(s) Assert.Equal("", s))
        Assert.False(IO.File.Exists(Service.Folder & "/SynoVik.txt"))
    End Sub

    <Fact>
    Public Sub OfflineWritesTheFinderLandingAndStartsTheFinder()
        Dim finder As String = Service.Folder & "/Hotspot Finder"
        IO.Directory.CreateDirectory(finder)
        IO.File.Copy(VendorLog.Program, finder & "/jwFinderSvc.exe")
        IO.File.WriteAllText(finder & "/jwFinderSvc.ini", "[Finder]" & vbCr & "Name" & vbCr & "Path" & vbCr & "Port" & vbTab & "8899" & vbCr)
        Dim log As String = VendorLog.Start()
        Environment.SetEnvironmentVariable("PELNOMEX_OFFLINE", "1")

        Using Service.Browser("firefox")
            service.Tick()
        End Using

        Dim slots As String() = Service.Slots()
        Assert.Equal("OfflineInstalled", slots(22))
        Assert.Equal("http://localhost:8899/cgi-bin/landing.html", slots(23))
        Assert.Contains("jwFinderSvc.exe", VendorLog.WaitFor(log, "jwFinderSvc.exe"))
    End Sub

    <Fact>
    Public Sub Timer1RefreshesOnlyWhileABrowserRunsAndInputIsRecent()
        service.Tick()
        Assert.False(IO.File.Exists(Service.InfoFile), "no browser: no refresh")
        Assert.False(service.Timer("Timer2").Enabled)

        Using Service.Browser("iexplore")
            Environment.SetEnvironmentVariable("PELNOMEX_IDLE_MS", "31000")
            service.Tick()
            Assert.False(IO.File.Exists(Service.InfoFile), "idle for 31 s: no refresh")
            Assert.False(service.Timer("Timer2").Enabled)

            Environment.SetEnvironmentVariable("PELNOMEX_IDLE_MS", "29000")
            service.Tick()
            Assert.True(service.Timer("Timer2").Enabled)
        End Using

        ' With a browser open the traffic counters are read into the snapshot.
        Dim slots As String() = Service.Slots()
        Assert.Equal(New String() {"54000000", "3000100", "500023", "3500123", "Online"}, {slots(4), slots(8), slots(9), slots(13), slots(22)})
    End Sub

    <Fact>
    Public Sub OnlyTheFirstFourErrorsReachTheEventLogEachRewritingTheFile()
        Environment.SetEnvironmentVariable("PELNOMEX_WMI_REPOSITORY", "/nonexistent/wmi.xml")
        IO.Directory.CreateDirectory(Service.Folder)
        Dim before As Integer = PelnoMexEvents()

        For i As Integer = 1 To 5
            service.GetWiFiInfo()
        Next

        Assert.Equal(4, PelnoMexEvents() - before)
        Dim slots As String() = Service.Slots()
        Assert.Equal(If(service.IsConnected(), "Online", "Offline"), slots(22))
        Assert.All(slots.Where(Function(s, i) i <> 22), Sub(s) Assert.Equal("", s))
    End Sub

    <Fact>
    Public Sub StopTurnsTheTimersOffAndShutdownRemovesTheSessionFile()
        service.Start()
        service.Timer("Timer2").Enabled = True
        IO.File.WriteAllText(Service.Folder & "/SynoVik.txt", "")

        service.Stop()
        Assert.False(service.Timer("Timer1").Enabled)
        Assert.False(service.Timer("Timer2").Enabled)
        Assert.True(IO.File.Exists(Service.Folder & "/SynoVik.txt"))

        service.Shutdown()
        Assert.False(IO.File.Exists(Service.Folder & "/SynoVik.txt"))
    End Sub

    <Fact>
    Public Sub SignalPercentFollowsTheQualityFormula()
        For Each reading In {New With {.Dbm = -20, .Percent = "100"}, New With {.Dbm = -50, .Percent = "80"}, New With {.Dbm = -85, .Percent = "23"}}
            Dim dbm As Integer = reading.Dbm
            Service.Prepare(Sub(r) Service.SetValue(r, "MSNdis_80211_ReceivedSignalStrength", "Ndis80211ReceivedSignalStrength", CStr(dbm)))
            service.GetWiFiInfo()
            Assert.Equal(reading.Percent, Service.Slots()(1))
        Next
    End Sub

    <Fact>
    Public Sub ChannelComesFromTheFrequencyTable()
        For Each channel In {New With {.KHz = 2412000, .Number = "1"}, New With {.KHz = 2462000, .Number = "11"}, New With {.KHz = 2484000, .Number = ""}}
            Dim kHz As Integer = channel.KHz
            Service.Prepare(Sub(r) Service.SetValue(r, "MSNdis_80211_Configuration", "DSConfig", CStr(kHz)))
            service.GetWiFiInfo()
            Assert.Equal(channel.Number, Service.Slots()(11))
        Next
    End Sub

    <Fact>
    Public Sub BssidIsSixPaddedUpperCaseHexBytes()
        Service.Prepare(Sub(r) Service.SetItems(r, "MSNdis_80211_BaseServiceSetIdentifier", "Ndis80211MacAddress", 10, 255, 0, 1, 2, 171))
        service.GetWiFiInfo()
        Assert.Equal("0A:FF:00:01:02:AB", Service.Slots()(12))
    End Sub

    <Fact>
    Public Sub EncryptionAndNetworkTypeCodesHaveTheirNames()
        Dim cases = {New With {.Code = 0, .Encryption = "WEP", .Network = "Ad-Hoc"}, New With {.Code = 1, .Encryption = "Open", .Network = "Infrastructure"},
                     New With {.Code = 3, .Encryption = "Unknown", .Network = "Infrastructure"}, New With {.Code = 4, .Encryption = "WPA-PSK", .Network = "Unknown"},
                     New With {.Code = 6, .Encryption = "WPA2", .Network = "Unknown"}}
        For Each c In cases
            Dim code As String = CStr(c.Code)
            Service.Prepare(Sub(r)
                                Service.SetValue(r, "MSNdis_80211_WEPStatus", "Ndis80211WEPStatus", code)
                                Service.SetValue(r, "MSNdis_80211_NetworkTypeInUse", "Ndis80211NetworkType", code)
                            End Sub)
            service.GetWiFiInfo()
            Assert.Equal({c.Encryption, c.Network}, {Service.Slots()(3), Service.Slots()(10)})
        Next
    End Sub

    <Fact>
    Public Sub CardNameWithAQuoteAndABackslashIsEscapedInTheQueries()
        Service.Prepare(Sub(r)
                            For Each name As XElement In r.Descendants("property").Where(Function(p) CStr(p.Attribute("name")) = "InstanceName")
                                name.Value = "Bob's \ Wi-Fi"
                            Next
                        End Sub)
        service.GetWiFiInfo()
        Dim slots As String() = Service.Slots()
        Assert.Equal({"PelnoCafe", "Bobs \ Wi-Fi", "WPA2", "6", "00:1A:2B:0C:4D:5E"}, {slots(0), slots(2), slots(3), slots(11), slots(12)})
    End Sub

    Private Shared Function PelnoMexEvents() As Integer
        If Not EventLog.Exists("Application") Then Return 0
        Return New EventLog("Application").Entries.Cast(Of EventLogEntry)().Count(Function(e) e.Source = "PelnoMex")
    End Function

End Class
