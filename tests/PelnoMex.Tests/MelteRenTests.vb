Imports Microsoft.Win32
Imports MelteRen

Public Class MelteRenTests
    Implements IDisposable

    Private Const Root As String = "/PelnoMex"
    ''' <summary>The suite's Start Menu folder (the Start Menu folder is "" under Mono).</summary>
    Private Const StartMenuFolder As String = "/Programs/PelnoMex Hotspot Helper"
    Private Const SuiteKey As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall\PelnoMexHotspotSuite"

    Public Sub New()
        Restart()
        Environment.SetEnvironmentVariable("PELNOMEX_WINDIR", ServiceInstallTests.WindowsFolder)
        If IO.Directory.Exists(Root) Then IO.Directory.Delete(Root, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Control.CheckForIllegalCrossThreadCalls = False
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\PelnoMex", False)
        Registry.LocalMachine.DeleteSubKeyTree(SuiteKey, False)
    End Sub

    ''' <summary>The program starts anew: its pages and what they share are as at the first start.</summary>
    Private Shared Sub Restart()
        Gui.ResetShared(GetType(Form1), GetType(Options), GetType(Progress), GetType(Finish))
    End Sub

    Private Shared Sub Installed(ByVal ParamArray products() As String)
        For Each product As String In products
            Registry.LocalMachine.CreateSubKey("SOFTWARE\PelnoMex\" & product).SetValue("Version", "2.1")
        Next
    End Sub

    <Fact>
    Public Sub StartListsTheInstalledComponentsOrSaysThereAreNone()
        Using ui As New Gui(Function() New Form1())
            Assert.True(ui.Ended(10000))
            Assert.True(ui.MessageShown("no PelnoMex Components were found"))
        End Using

        Restart()
        Installed("Hotspot Finder", "Hotspot Helper", "PelnoMex Hotspot Helper", "Windows Service", "IE Toolbar", "Firefox Toolbar")
        Using ui As New Gui(Function() New Form1())
            Dim boxes As String() = ui.Do(Function() Options.GetInstance().Controls.OfType(Of CheckBox)().OrderBy(Function(c) c.Top).Select(Function(c) c.Text).ToArray())
            Assert.Equal({"PelnoMex Wi-Fi Hotspot Finder 2.1", "PelnoMex Hotspot Helper 2.1", "PelnoMex Wi-Fi Windows Service 2.1",
                          "PelnoMex Toolbar for Internet Explorer 2.1", "PelnoMex Toolbar for Firefox 2.1"}, boxes)
        End Using
    End Sub

    <Fact>
    Public Sub TickingTheServiceTicksTheToolbarsAndCancelExits()
        Installed("Windows Service", "IE Toolbar", "Firefox Toolbar")
        Using ui As New Gui(Function() New Form1())
            Dim page As Options = Options.GetInstance()
            ui.Do(Sub() page.JiService_t.Checked = True)
            Assert.True(ui.Do(Function() page.IE_t.Checked AndAlso page.FF_t.Checked))
            Assert.True(ui.WaitFor(Function() ui.MessageShown("- PelnoMex Toolbar for Firefox")))

            ui.Do(Sub() page.JiService_t.Checked = False)
            Assert.False(ui.Do(Function() page.IE_t.Checked OrElse page.FF_t.Checked))

            ui.Click(page, "Button5")
            Assert.True(ui.Ended(10000))
        End Using
    End Sub

    <Fact>
    Public Sub UninstallRemovesTheChosenComponentsWithProgress()
        Installed("Hotspot Finder", "Hotspot Helper", "PelnoMex Hotspot Helper", "Windows Service", "IE Toolbar")
        Registry.LocalMachine.CreateSubKey(SuiteKey).SetValue("DisplayName", "PelnoMex")
        IO.Directory.CreateDirectory(StartMenuFolder)
        For Each remover As String In {"Hotspot Finder/Uninstall.exe", "Hotspot Helper/Uninstall.exe", "PelnoMexIE/IERemove.exe", "PelnoMexIE/PelnoMexIE.dll", "JHSUinstall.exe"}
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Root & "/" & remover))
            IO.File.Copy(VendorLog.Program, Root & "/" & remover)
        Next
        For Each part As String In {"SynoVik.exe", "SynoVik.exe.config", "libpelnowinapi.so", "PelnoMex.Stubs.Management.dll", "wmi-repository.xml"}
            IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(VendorLog.Program), part), Root & "/" & part)
        Next
        Assert.Equal(0, ServiceInstallTests.InstallUtil(Root & "/SynoVik.exe"))
        Dim controller As Object = ServiceInstallTests.Controller()
        controller.Start()
        controller.WaitForStatus(4)
        Dim service As String = "/proc/" & IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetTempPath(), "PelnoMex.lock")).Trim()
        Dim log As String = VendorLog.Start()
        ' As .NET checks with a debugger attached: the page's controls are its window's thread's alone.
        Control.CheckForIllegalCrossThreadCalls = True

        Using ui As New Gui(Function() New Form1())
            Dim page As Options = Options.GetInstance()
            ui.Do(Sub()
                      page.Finder_t.Checked = True
                      page.Helper_t.Checked = True
                      page.JiService_t.Checked = True
                  End Sub)
            ui.Click(page, "Button4")
            Assert.True(ui.WaitFor(Function() Form1.CurrentTab = "Finish", 60000))

            Dim bar As Object = Progress.GetInstance().Controls("XtraProgressBar2")
            ' Four components weigh 25 each, and the suite's remover 25 more.
            Assert.Equal({125, 125}, {CInt(bar.BarValue), CInt(bar.BarMax)})
        End Using
        Assert.False(IO.Directory.Exists(service), "the service's process still runs")
        ' With the suite's last product gone, its remover runs (without being waited for).
        Assert.Equal({"IERemove.exe", "JHSUinstall.exe", "Uninstall.exe", "Uninstall.exe"}, VendorLog.Runs(log, "JHSUinstall").OrderBy(Function(l) l).ToArray())
        Assert.False(IO.Directory.Exists(StartMenuFolder))
        For Each key As String In {"SOFTWARE\PelnoMex\Hotspot Finder", "SOFTWARE\PelnoMex\Hotspot Helper", "SOFTWARE\PelnoMex\Windows Service",
                                   "SOFTWARE\PelnoMex\IE Toolbar", "System\CurrentControlSet\Services\PelnoMex", SuiteKey}
            Assert.Null(Registry.LocalMachine.OpenSubKey(key))
        Next
        Assert.False(IO.File.Exists(Root & "/SynoVik.exe"))
        Assert.False(IO.Directory.Exists(Root & "/PelnoMexIE"))
    End Sub

    <Fact>
    Public Sub FinishChecksTheAddressThenSendsTheFeedbackAndExits()
        VendorServer.Start()
        Installed("Hotspot Finder")
        Registry.LocalMachine.CreateSubKey("SOFTWARE\PelnoMex").SetValue("Version", "2.2.0.0")
        Using ui As New Gui(Function() New Form1())
            Dim page As Finish = Finish.GetInstance()
            ui.Show(page)
            ui.Do(Sub() page.Controls("TextBox1").Text = "Too slow & loud")
            For Each address In {New With {.Text = "", .Message = "Please enter your email address"}, New With {.Text = "me@nowhere", .Message = "Please enter a valid email address"}}
                Dim text As String = address.Text
                ui.Do(Sub() page.Controls("TextBox2").Text = text)
                ui.Click(page, "Button1")
                Assert.True(ui.WaitFor(Function() ui.MessageShown(address.Message)))
                Assert.False(ui.Ended(500))
            Next

            ui.Do(Sub() page.Controls("TextBox2").Text = "traveller@mail.net")
            ui.Click(page, "Button1")
            Assert.True(ui.Ended(20000))
        End Using
        Dim feedback As String = IO.File.ReadAllText(IO.Directory.GetFiles(VendorServer.Feedback).Single())
        Assert.StartsWith("From: traveller@mail.net" & vbCrLf & "Version: 2.2.0.0" & vbCrLf & vbCrLf & "Too slow & loud", feedback)
        Assert.Contains("Finder Version: 2.1", feedback)
    End Sub

    <Fact>
    Public Sub FinishWithoutAMessageExitsAskingToRestartWhenTheHelperWentToo()
        Installed("Hotspot Finder")
        For Each helperRemoved As Boolean In {False, True}
            Restart()
            Form1.Uninstall_Helper = helperRemoved
            Using ui As New Gui(Function() New Form1())
                ui.Do(Sub() ui.Form.Controls("Panel1").Controls.Add(Finish.GetInstance()))
                ui.Click(Finish.GetInstance(), "Button1")
                Assert.True(ui.Ended(10000))
                Assert.Equal(helperRemoved, ui.MessageShown("a restart is required"))
            End Using
        Next
    End Sub

End Class
