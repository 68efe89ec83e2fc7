Imports Microsoft.Win32
Imports SelmeTro

''' <summary>The Install page as MainForm hosts it, against the vendor server stand-in.</summary>
Public Class InstallTests
    Implements IDisposable

    Private Const Common As String = "/usr/share/PelnoMex"
    Private Const Installer As String = Common & "/Installer"
    Private Shared ReadOnly Output As String = IO.Path.GetDirectoryName(VendorLog.Program)
    Private ReadOnly log As String

    Public Sub New()
        ' ResetShared records each class's Shared fields the first time it sees that class and
        ' puts those values back on every later call. So it runs here, before any MainForm or page
        ' exists in this test, so each test starts from the program's starting values.
        Gui.ResetShared(GetType(MainForm), GetType(theForms), GetType(Welcome), GetType(Agreement), GetType(Options), GetType(Registeration), GetType(Install), GetType(Finish))
        VendorServer.Start()
        Environment.SetEnvironmentVariable("PELNOMEX_WINDIR", ServiceInstallTests.WindowsFolder)
        ' Both trees are deleted with their contents, so files an earlier test's install left (the
        ' finder's database, the helper) cannot satisfy a later test's checks.
        For Each folder As String In {Common, "/PelnoMex"}
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Next
        ' What the installer finds in its folders, as 003_SelmeTro/start.sh stages it.
        IO.Directory.CreateDirectory(Installer)
        IO.Directory.CreateDirectory("/PelnoMex/Installer")
        ' Lines take the form "id|name". Germany's id 3 is what the first test expects in the
        ' finder database request, /finder/1/3/finderdb.zip.
        IO.File.WriteAllText("/PelnoMex/Installer/InstallerCountries.txt", "1|United States" & vbCrLf & "3|Germany" & vbCrLf)
        IO.File.Copy(Output & "/SynoVik.exe", Installer & "/SynoVikTemp.exe")
        For Each part As String In {"SynoVik.exe.config", "PelnoMex.Stubs.Management.dll", "libpelnowinapi.so", "wmi-repository.xml"}
            IO.File.Copy(Output & "/" & part, Common & "/" & part)
        Next
        For Each part As String In IO.Directory.GetFiles(Output, "System.*.dll")
            IO.File.Copy(part, Installer & "/" & IO.Path.GetFileName(part))
        Next
        IO.File.Copy(Output & "/Notify.exe", Installer & "/Notify1.exe")
        IO.File.Copy(Output & "/Notify.exe.config", Installer & "/Notify1.exe.config")
        ' The toolbar test overwrites this copy with a shell script of its own.
        IO.File.Copy(VendorLog.Program, Installer & "/PelnoMexIE.exe")
        ' Started from a path with backslashes, Mono does not find a program's folder: MONO_PATH does.
        Environment.SetEnvironmentVariable("MONO_PATH", Installer)
        ' log is the path VendorLog.Start returns; each test reads the runs recorded there through
        ' VendorLog.Runs.
        log = VendorLog.Start()
        ' Tests that need the helper installed set this to "Install" themselves.
        MainForm.Helper = "Skipped"
        ' As .NET checks with a debugger attached: the pages' controls are their window's thread's alone.
        Control.CheckForIllegalCrossThreadCalls = True
    End Sub

    ''' <summary>
    ''' Puts the cross-thread check back for other test classes. DeleteSubKeyTree with False does
    ''' not throw when SOFTWARE\PelnoMex is absent.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Control.CheckForIllegalCrossThreadCalls = False
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\PelnoMex", False)
    End Sub

    ''' <summary>
    ''' Starts the installer on Options, ticks the components named (the finder with Germany) and
    ''' goes on with Next as the user does; without the helper's stored credentials, Registeration
    ''' then takes the ID given and its Next leads to Install.
    ''' </summary>
    Private Shared Function Installing(ByVal id As String, ByVal ParamArray boxes() As String) As Gui
        ' Gui's constructor returns once the window is shown (or after 30 s). Each step here goes
        ' on only once Opacity is 1 again.
        Dim ui As New Gui(Function() New MainForm())
        Assert.True(ui.WaitFor(Function() ui.Form.Opacity = 1))
        Dim page As Options = Options.GetInstance()
        ui.Show(page)
        ui.Do(Sub()
                  ' All four boxes are set, not only the named ones, so a box ticked by default is
                  ' cleared unless it is named.
                  For Each box As String In {"CheckBox1", "CheckBox2", "CheckBox3", "CheckBox4"}
                      CType(page.Controls(box), CheckBox).Checked = boxes.Contains(box)
                  Next
                  Dim countries As ComboBox = CType(page.Controls("ComboBox1"), ComboBox)
                  ' FindStringExact gives -1 when no item matches, which leaves no country
                  ' selected. Germany comes from the countries file the constructor writes.
                  countries.SelectedIndex = countries.FindStringExact("Germany")
              End Sub)
        ui.Click(page, "Button1")
        ' Nothing skips the Registeration step; the toolbar test passes Nothing after storing the
        ' helper's credentials in the registry.
        If id IsNot Nothing Then
            Dim registration As Registeration = Registeration.GetInstance()
            ' A Parent shows that MainForm has placed the page in Panel1; clicking earlier would
            ' act on a page that is not shown.
            Assert.True(ui.WaitFor(Function() registration.Parent IsNot Nothing AndAlso ui.Form.Opacity = 1))
            ui.Do(Sub()
                      registration.Controls("TextBox1").Text = id
                      registration.Controls("TextBox2").Text = "secret"
                  End Sub)
            ui.Click(registration, "Button1")
        End If
        Return ui
    End Function

    ''' <summary>
    ''' Allows 60 s, since downloads, expansion and the vendor setups all run before Finish is
    ''' shown.
    ''' </summary>
    Private Shared Function Finished(ByVal ui As Gui) As Boolean
        Return ui.WaitFor(Function() ui.Form.Controls("Panel1").Controls.Contains(Finish.GetInstance()) AndAlso ui.Form.Opacity = 1, 60000)
    End Function

    <Fact>
    Public Sub FinderAndHelperAreDownloadedExpandedAndSetUp()
        Using ui As Gui = Installing("traveller", "CheckBox1", "CheckBox2")
            Assert.True(Finished(ui))
            ' The labels are read through Do, on the window's thread, because the constructor
            ' turns CheckForIllegalCrossThreadCalls on.
            Dim listed As String() = ui.Do(Function() Finish.GetInstance().Controls.OfType(Of Label)().Select(Function(l) l.Text).ToArray())
            Assert.Contains(Chr(187) & "   PelnoMex Hotspot Helper", listed)
            Assert.Contains(Chr(187) & "   PelnoMex Wi-Fi Hotspot Finder", listed)
        End Using
        Dim cgi As String = Common & "/Hotspot Finder/cgi-bin/db"
        ' The vendor server writes the request path into each database entry, so this text proves
        ' the zip was fetched for country 3 and expanded into the finder's cgi-bin/db folder.
        Assert.Equal("PelnoMex hotspot database /finder/1/3/finderdb.zip", IO.File.ReadAllText(cgi & "/offline.db"))
        Assert.True(IO.File.Exists(cgi & "/updatepref.db"))
        ' The finder's setup runs first, then jwEncryptDB for each database, then the finder
        ' service, then the helper setup with the ID and password typed on Registeration.
        Assert.Equal({"HotspotFinderSetup.exe", "jwEncryptDB.exe offline.db", "jwEncryptDB.exe updatepref.db", "jwFinderSvc.exe", "HotspotHelperSetup.exe /UN=traveller /PW=secret"},
                     VendorLog.Runs(log, "HotspotHelperSetup"))
        ' Notify1.exe is the copy of Notify.exe the constructor places in the installer's folder.
        Assert.True(Running("Notify1.exe", True), "the Notify popup did not show")
    End Sub

    <Fact>
    Public Sub WithTheIEToolbarTheServiceIsInstalledAndStartedFirst()
        ' With UN and PW stored, Installing is called with Nothing, and the flow goes on without
        ' Registeration.
        Dim helper As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\PelnoMex\PelnoMex Hotspot Helper")
        helper.SetValue("UN", New Byte() {1, 2, 3}, RegistryValueKind.Binary)
        helper.SetValue("PW", New Byte() {4, 5, 6}, RegistryValueKind.Binary)
        ' A toolbar setup that reports much on its output and goes on for longer than the 15 s waited for.
        IO.File.WriteAllText(Installer & "/PelnoMexIE.exe", "#!/bin/sh" & vbLf & "seq 20000 && echo PelnoMexIE.exe >> ""$PELNOMEX_VENDOR_LOG""" & vbLf & "sleep 20" & vbLf)
        ' The script has no .exe content, so it needs the execute bit to be started as a program.
        Process.Start("chmod", "+x """ & Installer & "/PelnoMexIE.exe""").WaitForExit()
        ' ServiceInstallTests.Controller returns an Object, so the calls below are late-bound. The
        ' 1 passed to WaitForStatus is ServiceControllerStatus.Stopped.
        Dim controller As Object = ServiceInstallTests.Controller()
        Try
            Using ui As Gui = Installing(Nothing, "CheckBox2", "CheckBox3")
                Assert.True(Finished(ui))
            End Using
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\PelnoMex")
                Assert.Equal("PelnoMex Wi-Fi Service © 2006 - Version 092506", key.GetValue("Description"))
            End Using
            ' The status is compared by its name as text.
            Assert.Equal("Running", controller.Status.ToString())
            Assert.True(IO.File.Exists(Service.InfoFile))
            ' The helper setup's run is logged before the toolbar script's. The script logs only
            ' after its seq output has been written.
            Assert.Equal({"HotspotHelperSetup.exe", "PelnoMexIE.exe"}, VendorLog.Runs(log, "PelnoMexIE"))
        Finally
            ' Stops and uninstalls the service whatever the outcome, so later tests neither find
            ' it registered nor leave its process running.
            controller.Stop()
            controller.WaitForStatus(1)
            ServiceInstallTests.InstallUtil(Common & "/SynoVik.exe", "/u")
        End Try
    End Sub

    <Fact>
    Public Sub AServiceThatInstallUtilCannotRemoveIsReported()
        ' Common holds no InstallUtil, so uninstalling the service this test registers fails.
        Environment.SetEnvironmentVariable("PELNOMEX_WINDIR", Common)
        ' This key alone makes the service count as installed; ImagePath names the program the
        ' uninstall works on.
        Registry.LocalMachine.CreateSubKey("System\CurrentControlSet\Services\PelnoMex").SetValue("ImagePath", Common & "/SynoVik.exe")
        ' With the toolbar to install, the Install page first has the existing service removed.
        MainForm.IEToolbar = "Install"
        ' Mono's message box disables the program's window from the thread that shows it.
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            Using ui As New Gui(Function() New MainForm())
                Dim page As Install = ui.Do(Function() Install.GetInstance())
                ui.Show(page)
                ' The page's thread goes on to the install, which fails too without InstallUtil.
                Dim worker As Reflection.FieldInfo = GetType(Install).GetField("m_clsThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' The page creates its worker thread only once it runs. Polling until the field is
                ' set avoids joining a thread that does not exist yet.
                Assert.True(ui.WaitFor(Function() worker.GetValue(page) IsNot Nothing))
                ' Both messages are checked only after the worker has ended, since the second
                ' failure comes later on the same thread.
                Assert.True(CType(worker.GetValue(page), Threading.Thread).Join(20000))
                Assert.True(ui.MessageShown("We faild to find your .Net framework."))
                Assert.True(ui.MessageShown("Could not uninstall the PelnoMex Wi-Fi monitoring service"))
            End Using
        Finally
            ' Removes the service key even when an assertion above failed, so the next test does
            ' not find a service installed.
            Registry.LocalMachine.DeleteSubKeyTree("System\CurrentControlSet\Services\PelnoMex", False)
        End Try
    End Sub

    <Fact>
    Public Sub ADownloadTheServerDoesNotHaveEndsTheProgram()
        MainForm.Helper = "Install"
        ' The request goes through the proxy to the local vendor server, which answers 404 for any
        ' path it does not list.
        MainForm.HelperURL = "http://download.example/HelperInstaller/1.0/Missing.exe"
        Using ui As New Gui(Function() New MainForm())
            ui.Show(Install.GetInstance())
            ' A download that fails must end the program's message loop within 20 s, not leave the
            ' window waiting.
            Assert.True(ui.Ended(20000))
        End Using
        SyncLock VendorServer.Requests
            Assert.Contains("GET http://download.example/HelperInstaller/1.0/Missing.exe HTTP/1.1 404 Not Found", VendorServer.Requests)
        End SyncLock
    End Sub

    <Fact>
    Public Sub FinishWithTheBoxTickedStartsTheHelperAndEnds()
        ' Places a copy of the vendor program as the helper, at the folder and name the Finish
        ' page starts it from.
        IO.Directory.CreateDirectory("/PelnoMex/Hotspot Helper")
        IO.File.Copy(VendorLog.Program, "/PelnoMex/Hotspot Helper/PelnoMexHotspotHelper.exe")
        MainForm.Helper = "Install"
        Using ui As New Gui(Function() New MainForm())
            Dim page As Finish = Finish.GetInstance()
            ' The page is added beside Panel1's current content, not in its place as Show would
            ' do, since only its own controls are used.
            ui.Do(Sub() ui.Form.Controls("Panel1").Controls.Add(page))
            Assert.True(ui.Do(Function() CType(page.Controls("CheckBox1"), CheckBox).Checked))
            ui.Click(page, "Button1")
            Assert.True(ui.Ended(10000))
        End Using
        ' Exactly one run is expected: the helper, started once by the click.
        Assert.Equal({"PelnoMexHotspotHelper.exe"}, VendorLog.Runs(log, "PelnoMexHotspotHelper"))
    End Sub

    ''' <summary>True once whether a process runs the program (as mono runs it) is as expected, within 20 s.</summary>
    Private Shared Function Running(ByVal program As String, ByVal expected As Boolean) As Boolean
        ' The check is repeated every 100 ms for up to 20 s. It returns True as soon as the state
        ' matches, so with expected False it succeeds at once when nothing runs the program.
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < 20000
            Dim found As Boolean = False
            ' Only /proc folders named all in digits are processes; their cmdline holds the
            ' arguments, and a program run by mono appears there as an argument.
            For Each cmdline As String In IO.Directory.GetDirectories("/proc").Where(Function(d) IO.Path.GetFileName(d).All(AddressOf Char.IsDigit)).Select(Function(d) d & "/cmdline")
                Try
                    ' A process can end between listing /proc and reading its cmdline; the
                    ' IOException that gives is skipped, and the next pass looks again.
                    found = found OrElse IO.File.ReadAllText(cmdline).Contains(program)
                Catch ex As IO.IOException
                End Try
            Next
            If found = expected Then Return True
            Threading.Thread.Sleep(100)
        End While
        Return False
    End Function

End Class
