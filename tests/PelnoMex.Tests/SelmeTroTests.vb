Imports Microsoft.Win32
Imports System.Reflection
Imports SelmeTro

Public Class SelmeTroTests
    Implements IDisposable

    Private Const Products As String = "SOFTWARE\PelnoMex"
    Private Const FirefoxPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\firefox.exe"

    Public Sub New()
        Gui.ResetShared(GetType(MainForm), GetType(theForms), GetType(Welcome), GetType(Agreement), GetType(Options), GetType(Registeration), GetType(Install), GetType(Finish))
        Environment.SetEnvironmentVariable("PELNOMEX_WINDIR", ServiceInstallTests.WindowsFolder)
        IO.Directory.CreateDirectory("/PelnoMex/Installer")
        IO.File.WriteAllText("/PelnoMex/Installer/InstallerCountries.txt", "1|United States" & vbCrLf & "2|United Kingdom" & vbCrLf & "3|Germany" & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(Products, False)
        Registry.LocalMachine.DeleteSubKeyTree(FirefoxPath, False)
    End Sub

    ''' <summary>The page the main window shows.</summary>
    Private Shared Function Shown(ByVal ui As Gui) As Control
        Return ui.Form.Controls("Panel1").Controls.Cast(Of Control)().LastOrDefault()
    End Function

    ''' <summary>True once the page is shown and the window has faded back in.</summary>
    Private Shared Function Reaches(ByVal ui As Gui, ByVal page As Control) As Boolean
        Return ui.WaitFor(Function() Shown(ui) Is page AndAlso ui.Form.Opacity = 1)
    End Function

    <Fact>
    Public Sub TheShapedWindowFadesInOnWelcomeAndNextAndBackWalkThePages()
        Using ui As New Gui(Function() New MainForm())
            Assert.True(Reaches(ui, Welcome.GetInstance()))
            Assert.NotNull(ui.Do(Function() ui.Form.Region))
            ui.Click(Welcome.GetInstance(), "Button1")
            Assert.True(Reaches(ui, Agreement.GetInstance()))
            ui.Click(Agreement.GetInstance(), "Button1")
            Assert.True(Reaches(ui, Options.GetInstance()))
            ui.Click(Options.GetInstance(), "Button3")
            Assert.True(Reaches(ui, Agreement.GetInstance()))
            ui.Click(Agreement.GetInstance(), "Button3")
            Assert.True(Reaches(ui, Welcome.GetInstance()))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOffersWhatIsNotInstalledWithTheCountriesOrEndsWhenAllIs()
        Registry.LocalMachine.CreateSubKey(Products & "\Hotspot Helper")
        Registry.LocalMachine.CreateSubKey(FirefoxPath)
        Using ui As New Gui(Function() New MainForm())
            ui.Show(Options.GetInstance())
            Dim page As Options = Options.GetInstance()
            Assert.Equal({True, False, True, True}, ui.Do(Function() {"CheckBox1", "CheckBox2", "CheckBox3", "CheckBox4"}.Select(Function(n) page.Controls(n).Visible).ToArray()))
            Dim ids As String() = ui.Do(Function() CType(page.Controls("ComboBox1"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("id"))).ToArray())
            Assert.Equal({"1", "EU", "WW", "2", "3"}, ids)
        End Using

        Gui.ResetShared(GetType(MainForm), GetType(Welcome), GetType(Agreement), GetType(Options))
        For Each product As String In {"Hotspot Finder", "IE Toolbar", "Firefox Toolbar", "Windows Service"}
            Registry.LocalMachine.CreateSubKey(Products & "\" & product)
        Next
        Using ui As New Gui(Function() New MainForm())
            Assert.True(Reaches(ui, Welcome.GetInstance()))
            ui.Click(Welcome.GetInstance(), "Button1")
            Assert.True(Reaches(ui, Agreement.GetInstance()))
            ui.Click(Agreement.GetInstance(), "Button1")
            Assert.True(ui.Ended(10000))
            Assert.True(ui.MessageShown("You already have all PelnoMex Hotspot Helper's components installed."))
        End Using
    End Sub

    <Fact>
    Public Sub NextAsksForTheIdOnlyWhenTheHelperHasNoStoredCredentials()
        For Each stored As Boolean In {False, True}
            Gui.ResetShared(GetType(MainForm), GetType(Options), GetType(Registeration), GetType(Install), GetType(Finish))
            If stored Then
                Dim helper As RegistryKey = Registry.LocalMachine.CreateSubKey(Products & "\PelnoMex Hotspot Helper")
                helper.SetValue("UN", New Byte() {1, 2, 3}, RegistryValueKind.Binary)
                helper.SetValue("PW", New Byte() {4, 5, 6}, RegistryValueKind.Binary)
            End If
            Using ui As New Gui(Function() New MainForm())
                ui.Show(Options.GetInstance())
                Dim page As Options = Options.GetInstance()
                ui.Do(Sub()
                          For Each box As String In {"CheckBox1", "CheckBox2", "CheckBox3"}
                              CType(page.Controls(box), CheckBox).Checked = False
                          Next
                      End Sub)
                ui.Click(page, "Button1")
                Assert.True(ui.WaitFor(Function() Shown(ui) IsNot page))
                If Not stored Then
                    Assert.Same(Registeration.GetInstance(), Shown(ui))
                    ui.Do(Sub()
                              Registeration.GetInstance().Controls("TextBox1").Text = "traveller"
                              Registeration.GetInstance().Controls("TextBox2").Text = "secret"
                          End Sub)
                    ui.Click(Registeration.GetInstance(), "Button1")
                    Assert.True(ui.WaitFor(Function() Not TypeOf Shown(ui) Is Registeration))
                    Assert.Equal({"traveller", "secret", "1"}, {MainForm.PelnoMexID, MainForm.PelnoMexPassword, MainForm.HelperAcive})
                End If
                Assert.IsType(Of Install)(Shown(ui))
                Assert.True(Reaches(ui, Finish.GetInstance()))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CloseAsksFirstMinimizeGoesToTheTrayAndTheStripDragsTheWindow()
        Using ui As New Gui(Function() New MainForm())
            Assert.True(Reaches(ui, Welcome.GetInstance()))
            Dim exitScreen As Func(Of ExitScreen) = Function() Application.OpenForms.OfType(Of ExitScreen)().FirstOrDefault()

            For Each answer As String In {"Button2", "Button1"}
                ui.Click(ui.Form, "Button2")
                Assert.True(ui.WaitFor(Function() exitScreen() IsNot Nothing))
                Assert.Equal("Are you sure you want to exit the PelnoMex Helper setup?", ui.Do(Function() exitScreen().Controls("Label3").Text))
                ui.Click(ui.Do(exitScreen), answer)
                Assert.Equal(answer = "Button1", ui.Ended(3000))
                If answer = "Button2" Then
                    Dim start As Point = ui.Do(Function() ui.Form.Location)
                    ui.Raise(ui.Form, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 10, 0))
                    ui.Raise(ui.Form, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 60, 12, 0))
                    Assert.Equal(New Point(start.X + 10, start.Y + 2), ui.Do(Function() ui.Form.Location))

                    ui.Click(ui.Form, "Button1")
                    Assert.True(ui.WaitFor(Function() Not ui.Form.Visible))
                    Dim tray As Object = GetType(HansBlomme.Windows.Forms.NotifyIcon).GetField("_tray", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ui.Form.GetType().GetField("_NotifyIcon1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ui.Form))
                    ui.Raise(tray, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    Assert.True(ui.WaitFor(Function() ui.Form.Visible AndAlso ui.Form.Opacity = 1))
                End If
            Next
        End Using
    End Sub

    <Fact>
    Public Sub WebDownloadSavesTheFileAndReportsEachStep()
        VendorServer.Start()
        Dim local As String = IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-download.exe")
        For Each remote As String In {"http://download.example/HelperInstaller/1.0/HotspotHelperSetup.exe", "http://download.example/HelperInstaller/1.0/Missing.exe"}
            Dim download As New WebDownload With {.RemoteFile = remote, .LocalFile = local, .Buffersize = 1000, .Timeout = 10000, .ThreadName = "TestDownload"}
            Dim steps As New List(Of String)
            Dim finished As New Threading.ManualResetEvent(False)
            AddHandler download.DownloadStarted, Sub() steps.Add("started " & download.FileLength & " " & Threading.Thread.CurrentThread.Name)
            AddHandler download.DownloadProgress, Sub(count, position, length) steps.Add("progress " & count & " " & position & " " & length)
            AddHandler download.DownloadComplete, Sub()
                                                      steps.Add("complete")
                                                      finished.Set()
                                                  End Sub
            AddHandler download.DownloadError, Sub(message)
                                                   steps.Add("error " & message)
                                                   finished.Set()
                                               End Sub
            download.DownloadToFile()
            Assert.True(finished.WaitOne(20000))

            If remote.EndsWith("Missing.exe") Then
                Assert.Equal({"error The remote server returned an error: (404) Not Found."}, steps)
            Else
                Dim expected As Byte() = IO.File.ReadAllBytes(VendorLog.Program)
                Assert.Equal(expected, IO.File.ReadAllBytes(local))
                Assert.Equal("started " & expected.Length & " TestDownload", steps.First())
                Assert.Equal("complete", steps.Last())
                ' Each read is at most the buffer; the positions add the reads up to the length.
                Dim position As Integer = 0
                For Each [step] As String In steps.Skip(1).Take(steps.Count - 2)
                    Dim parts As Integer() = [step].Split(" "c).Skip(1).Select(Function(p) CInt(p)).ToArray()
                    position += parts(0)
                    Assert.Equal({position, expected.Length}, {parts(1), parts(2)})
                    Assert.InRange(parts(0), 1, 1000)
                Next
                Assert.Equal(expected.Length, position)
            End If
        Next
    End Sub

End Class
