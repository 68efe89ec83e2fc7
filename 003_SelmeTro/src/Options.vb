' Drives one page of a setup wizard. On load it reads local-machine registry keys to hide the rows
' for components already present, lays the remaining checkbox rows out 22 pixels apart, and fills
' the country list from a text file. When the next button is clicked, each choice is copied into
' shared MainForm fields as "Install" or "Skipped", along with download addresses. Changing page
' is a two-timer fade: Timer1 dims theForms.MainForm and then swaps this page in its parent for
' another page's shared instance, and Timer2 brightens the form again and re-enables the buttons.
Imports Microsoft.Win32
Public Class Options

    ''' <summary>
    ''' The single shared page object. GetInstance creates it on first use, and Timer1_Tick removes
    ''' this same object from the parent when it changes page.
    ''' </summary>
    Private Shared WithEvents panelInstance As Options
    ''' <summary>
    ''' Holds "Next" or "Back". InstallIt and Button3_Click set it before starting Timer1, and
    ''' Timer1_Tick reads it once the fade-out ends to choose the page to show.
    ''' </summary>
    Dim direction As String

    ''' <summary>
    ''' Creates the page lazily on the first call and returns the same object after that, so the
    ''' page keeps its control state each time it is shown again.
    ''' </summary>
    Public Shared Function GetInstance() As Options
        If panelInstance Is Nothing Then
            panelInstance = New Options()
        End If
        GetInstance = panelInstance
    End Function

    Public Sub New()
        ' CountryBox is assigned before InitializeComponent runs, so it already holds a ComboBox
        ' while the designer code executes.
        CountryBox = New ComboBox
        InitializeComponent()

    End Sub


    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            ' The browser toolbar counts as "Install" only when its box is checked and
            ' Options_Load found the browser. A checked box with FirfoxInstalled False still gives
            ' "Skipped".
            If CheckBox4.CheckState = CheckState.Checked And MainForm.FirfoxInstalled = True Then
                MainForm.FFToolbar = "Install"
            Else
                MainForm.FFToolbar = "Skipped"
            End If

            If CheckBox5.CheckState = CheckState.Checked Then
                MainForm.YWidget = "Install"
            Else
                MainForm.YWidget = "Skipped"
            End If

            If CheckBox2.CheckState = CheckState.Checked Then
                MainForm.Helper = "Install"
            Else
                MainForm.Helper = "Skipped"
            End If

            If CheckBox3.CheckState = CheckState.Checked Then
                MainForm.IEToolbar = "Install"
            Else
                MainForm.IEToolbar = "Skipped"
            End If


            ' The country fields are set only when the offline directory is chosen, so
            ' SelectedCountry and CountryURL keep their earlier values when it is skipped.
            If CheckBox1.CheckState = CheckState.Checked Then
                MainForm.OfflineDirectory = "Install"
                MainForm.SelectedCountry = ComboBox1.Text
                ' The download address puts the combo box's selected value, not its display text,
                ' between the fixed path parts.
                MainForm.CountryURL = "http://download.hotspot.example/finder/1/" & ComboBox1.SelectedValue & "/finderdb.zip"
                ' Long names are cut for display. For example, a 30-character name keeps its first
                ' 25 characters plus "..", which gives 27 characters.
                If MainForm.SelectedCountry.Length > 25 Then
                    MainForm.SelectedCountry = MainForm.SelectedCountry.Substring(0, 25) & ".."
                End If
            Else
                MainForm.OfflineDirectory = "Skipped"
            End If

            ' Index 1 and index 2 each select their own helper setup file. Index 0, which
            ' Options_Load sets, and any other index fall back to the default file.
            If ComboBox2.SelectedIndex = 1 Then
                MainForm.HelperURL = "http://download.hotspot.example/HelperInstaller/1.0/HotspotHelperSetup99.exe"
            ElseIf ComboBox2.SelectedIndex = 2 Then
                MainForm.HelperURL = "http://download.hotspot.example/HelperInstaller/1.0/HotspotHelperSetup2.exe"
            Else
                MainForm.HelperURL = "http://download.hotspot.example/HelperInstaller/1.0/HotspotHelperSetup.exe"
            End If

            ' InstallIt is queued on the UI thread to run after this click handler returns, rather
            ' than being called inline.
            Me.BeginInvoke(New MethodInvoker(AddressOf InstallIt))


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Disables both navigation buttons so the user cannot start a second fade. Timer2_Tick turns
    ''' them back on when the fade-in completes.
    ''' </summary>
    Sub InstallIt()
        Try
            Button1.Enabled = False
            Button3.Enabled = False
            Me.direction = "Next"
            Me.Timer1.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only Button3 is disabled here. Setting direction to "Back" makes Timer1_Tick show the
    ''' Agreement page when the fade-out ends.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try

            Me.Button3.Enabled = False
            Me.direction = "Back"
            Me.Timer1.Enabled = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Raised whenever a child control is added to this page, and it records "Options" as
    ''' MainForm's current tab each time.
    ''' </summary>
    Private Sub Options_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Try
            MainForm.CurrentTab = "Options"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each tick lowers the form's opacity by 0.1. Once opacity drops below 0.3, each tick also
    ''' shortens the interval by 5 ms while the interval is still above 5, so the last steps speed
    ''' up.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            theForms.MainForm.Opacity = theForms.MainForm.Opacity - 0.1
            If Timer1.Interval > 5 And (theForms.MainForm.Opacity < 0.3) Then
                Me.Timer1.Interval = Me.Timer1.Interval - 5
            End If

            ' The page swap happens only below 0.15, while the form is almost transparent. Timer1
            ' then stops and Timer2 starts the fade back in.
            If theForms.MainForm.Opacity < 0.15 Then
                If Me.direction = "Next" Then
                    Dim mypassword As Byte()
                    Dim myusername As Byte()
                    Try
                        Dim regkey1 As RegistryKey
                        ' If this subkey is missing, regkey1 is Nothing and GetValue throws. The
                        ' empty catch then leaves both byte arrays as Nothing.
                        regkey1 = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\PelnoMex Hotspot Helper", False)
                        ' The values are taken as byte arrays. If a value is missing, the ""
                        ' default is a String that cannot be cast, which also throws here.
                        mypassword = regkey1.GetValue("PW", "")
                        myusername = regkey1.GetValue("UN", "")
                        regkey1.Close()
                    Catch ex As Exception
                    End Try
                    Try
                        ' Either value longer than one byte sends the user to the Install page.
                        ' Otherwise they go to the Registeration page.
                        If mypassword.Length > 1 OrElse myusername.Length > 1 Then
                            Me.Parent.Controls.Add(Install.GetInstance)
                            Me.Parent.Controls.Remove(Options.GetInstance)
                        Else
                            Me.Parent.Controls.Add(Registeration.GetInstance)
                            Me.Parent.Controls.Remove(Options.GetInstance)
                        End If
                    Catch ex As Exception
                        Me.Parent.Controls.Add(Registeration.GetInstance)
                        Me.Parent.Controls.Remove(Options.GetInstance)
                    End Try

                Else
                    ' The new page is added before this one is removed, so the parent always holds
                    ' one of the two.
                    Me.Parent.Controls.Add(Agreement.GetInstance)
                    Me.Parent.Controls.Remove(Options.GetInstance)
                End If
                Me.Timer1.Enabled = False
                Me.Timer2.Enabled = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Raises opacity by 0.1 per tick. Once it passes 0.95 it snaps to exactly 1, stops, re-enables
    ''' both buttons and repaints the form and the parent.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try
            theForms.MainForm.Opacity = theForms.MainForm.Opacity + 0.1

            If theForms.MainForm.Opacity > 0.95 Then
                theForms.MainForm.Opacity = 1
                Me.Timer2.Enabled = False
                Me.Button1.Enabled = True
                Me.Button3.Enabled = True
                theForms.MainForm.Refresh()
                Me.Parent.Refresh()

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        Try
            ' Each button uses a pair of ImageList1 entries: the higher index while the mouse is
            ' over it, the lower index after it leaves. Button2 uses 0 and 1, Button3 uses 2 and
            ' 3, and Button1 uses 4 and 5.
            Button1.BackgroundImage = ImageList1.Images(5)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        Try
            Button1.BackgroundImage = ImageList1.Images(4)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseEnter
        Try
            Button2.BackgroundImage = ImageList1.Images(1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseLeave
        Try
            Button2.BackgroundImage = ImageList1.Images(0)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.MouseEnter
        Try
            Button3.BackgroundImage = ImageList1.Images(3)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.MouseLeave
        Try
            Button3.BackgroundImage = ImageList1.Images(2)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MainForm.DoExit()
    End Sub

    Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The y-coordinate of the next visible row. Each shown row takes 22 pixels, and its
            ' label sits 1 pixel lower at x 468.
            Dim reglocation As Integer = 87
            REM Check whether finder, helper, ie toolbar, ff toolbar or Yahoo widget installed or not
            Dim findereregkey As RegistryKey
            Dim helperregkey As RegistryKey
            Dim ietoolbarkey As RegistryKey
            Dim fftoolbarkey As RegistryKey
            Dim winservicekey As RegistryKey

            ' A key that exists means the component is installed, and its row is hidden.
            ' OpenSubKey returns Nothing for a missing key.
            findereregkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Finder", False)
            helperregkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Helper", False)
            ietoolbarkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\IE Toolbar", False)
            fftoolbarkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Firefox Toolbar", False)
            winservicekey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Windows Service", False)
            If Not findereregkey Is Nothing Then

                CheckBox1.CheckState = CheckState.Unchecked
                CheckBox1.Visible = False
                Label2.Visible = False
                MainForm.OfflineDirectory = "Skipped"
            Else
                CheckBox1.CheckState = CheckState.Checked
                CheckBox1.Visible = True
                Label2.Visible = True
                CheckBox1.Location = New Point(187, reglocation)
                Label2.Location = New Point(468, reglocation + 1)
                ' The finder row advances the position only when the helper row will be hidden. If
                ' both are missing, CheckBox2 sits at the same point as CheckBox1, and
                ' CheckBox2_CheckedChanged drives CheckBox1's state. Example: with both missing,
                ' both rows sit at y 87 and the IE row goes to 109.
                If Not helperregkey Is Nothing Then
                    reglocation = reglocation + 22
                End If

            End If

            If Not helperregkey Is Nothing Then
                CheckBox2.CheckState = CheckState.Unchecked
                CheckBox2.Visible = False
                Label6.Visible = False
                MainForm.Helper = "Skipped"
            Else
                CheckBox2.CheckState = CheckState.Checked
                CheckBox2.Visible = True
                Label6.Visible = True
                CheckBox2.Location = New Point(187, reglocation)
                Label6.Location = New Point(468, reglocation + 1)
                reglocation = reglocation + 22
            End If

            If Not ietoolbarkey Is Nothing Then
                CheckBox3.CheckState = CheckState.Unchecked
                CheckBox3.Visible = False
                Label4.Visible = False
                MainForm.IEToolbar = "Skipped"
            Else
                ' Unlike the other rows, this branch leaves CheckBox3's check state as set in the
                ' designer.
                CheckBox3.Visible = True
                Label4.Visible = True
                CheckBox3.Location = New Point(187, reglocation)
                Label4.Location = New Point(468, reglocation + 1)
                reglocation = reglocation + 22

            End If
            Dim firefoxkey As RegistryKey

            Try
                ' The browser counts as installed when its App Paths entry exists. That result
                ' sets MainForm.FirfoxInstalled, which Button1's click handler needs.
                firefoxkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\firefox.exe", False)
            Catch ex As Exception
            End Try
            If fftoolbarkey Is Nothing Then

                If firefoxkey Is Nothing Then
                    MainForm.FirfoxInstalled = False
                    CheckBox4.Visible = False
                    Label5.Visible = False
                    MainForm.FFToolbar = "Skipped"
                Else
                    MainForm.FirfoxInstalled = True
                    CheckBox4.Visible = True
                    Label5.Visible = True
                    CheckBox4.Location = New Point(187, reglocation)
                    Label5.Location = New Point(468, reglocation + 1)
                    reglocation = reglocation + 22
                End If

            Else
                MainForm.FirfoxInstalled = False
                CheckBox4.Visible = False
                Label5.Visible = False
                MainForm.FFToolbar = "Skipped"
            End If

            Dim yahoowidgetkey As RegistryKey

            Try
                yahoowidgetkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\AppID\YahooWidgetEngine.exe", False)
            Catch ex As Exception
            End Try

            ' Both branches give the same result: the widget row is hidden and
            ' YahooWidgetInstalled is False.
            If yahoowidgetkey Is Nothing Then
                MainForm.YahooWidgetInstalled = False
                CheckBox5.Visible = False
                Label7.Visible = False
            Else

                MainForm.YahooWidgetInstalled = False
                CheckBox5.Visible = False
                Label7.Visible = False
            End If

            ' Every key opened above is closed. The Nothing check covers keys that were missing or
            ' never opened.
            For Each key As RegistryKey In New RegistryKey() {findereregkey, helperregkey, ietoolbarkey, fftoolbarkey, winservicekey, firefoxkey, yahoowidgetkey}
                If Not key Is Nothing Then key.Close()
            Next
            ' Only these five keys decide whether everything is installed; the browser and widget
            ' keys are not part of the test. When all five exist, the user is told and the
            ' application exits.
            If Not findereregkey Is Nothing And Not helperregkey Is Nothing And Not ietoolbarkey Is Nothing And Not fftoolbarkey Is Nothing And Not winservicekey Is Nothing Then
                MsgBox("You already have all PelnoMex Hotspot Helper's components installed." & Chr(13) & Chr(13) & "If you would like to reinstall a PelnoMex Helper component, please run uninstall first to remove and reinstall that component.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "PelnoMex Hotspot Helper Installer")
                Application.ExitThread()
                Application.Exit()
                ' Exit Try skips GetCountries, but control still reaches the line after End Try.
                Exit Try
            End If

            GetCountries()

        Catch ex As Exception
        End Try

        ' This runs after the Try block even when loading failed or exit was requested, so the
        ' helper choice always starts at the default setup file.
        ComboBox2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Copies the helper box's state onto the finder box, which shows or hides the country
    ''' controls. A real state change also raises CheckBox1_CheckedChanged, which repeats the same
    ''' visibility work.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.CheckState = CheckState.Checked Then
            CheckBox1.CheckState = CheckState.Checked
        Else
            CheckBox1.CheckState = CheckState.Unchecked
        End If
        If CheckBox1.CheckState = CheckState.Checked Then
            MainForm.OfflineDirectory = "Install"
            Label3.Visible = True
            Label1.Visible = True
            ComboBox1.Visible = True
        Else
            MainForm.OfflineDirectory = "Skipped"
            Label3.Visible = False
            Label1.Visible = False
            ComboBox1.Visible = False
        End If
    End Sub

    Private Sub OpenURL(ByVal URL As String)
        Process.Start(URL)
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        OpenURL("http://www.hotspot.example/hotspot-helper.htm")
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        OpenURL("http://www.hotspot.example/hotspot-helper.htm")
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        OpenURL("http://www.hotspot.example/toolbar-firefox-download.htm")
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        OpenURL("http://www.hotspot.example/yahoo-widget.htm")
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        OpenURL("http://www.hotspot.example/toolbar-ie-download.htm")
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        ' Clicking Label8 reveals the helper-version combo box. Nothing shown here hides it again.
        ComboBox2.Visible = True
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Public WithEvents CountryBox As ComboBox

    ''' <summary>
    ''' Each line of InstallerCountries.txt is read as "id|country". The EU and WW rows are inserted
    ''' right after the first file row, so they appear second and third in the list. AddedRows goes
    ''' from 0 to 2, which limits that insertion to a single time. An empty file adds neither row. A
    ''' line without "|" throws on temp(1), and loading ends at that line.
    ''' </summary>
    Public Sub GetCountries()
        ' Any failure, such as a missing file or a line without "|", is swallowed. Rows added
        ' before the failure stay in DataTable1.
        Try
            Dim AddedRows As Integer = 0

            ' The list file is read from the folder held in MainForm.InstallerLocation.
            Using objFile2 As System.IO.StreamReader = System.IO.File.OpenText(MainForm.InstallerLocation & "\InstallerCountries.txt")
                While objFile2.Peek <> -1
                    Dim strLine As String = objFile2.ReadLine
                    Dim sep(0) As Char
                    sep(0) = "|"c
                    Dim temp As String() = strLine.Split(sep)
                    Dim newrow As DataRow = DataTable1.NewRow
                    newrow.Item("id") = temp(0)
                    newrow.Item("country") = temp(1)
                    DataTable1.Rows.Add(newrow)
                    If AddedRows = 0 Then
                        Dim newrow2 As DataRow = DataTable1.NewRow
                        newrow2.Item("id") = "EU"
                        newrow2.Item("country") = "European Union"
                        DataTable1.Rows.Add(newrow2)
                        AddedRows = AddedRows + 1

                        Dim newrow3 As DataRow = DataTable1.NewRow
                        newrow3.Item("id") = "WW"
                        newrow3.Item("country") = "All Countries"
                        DataTable1.Rows.Add(newrow3)
                        AddedRows = AddedRows + 1
                    End If

                End While
            End Using
            ComboBox1.Update()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any change shows a message and forces the box unchecked. Setting the state that is already
    ''' set raises no further event, so this does not loop.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        MainForm.DoMessage("Not available in this beta version")
        CheckBox5.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Toggles the helper checkbox, which through CheckBox2_CheckedChanged also sets the finder
    ''' box.
    ''' </summary>
    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox2.CheckState = CheckState.Checked Then
            CheckBox2.CheckState = CheckState.Unchecked
        Else
            CheckBox2.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Keeps MainForm.OfflineDirectory and the visibility of the country label and combo box in
    ''' step with the finder checkbox.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.CheckState = CheckState.Checked Then
            MainForm.OfflineDirectory = "Install"
            Label3.Visible = True
            Label1.Visible = True
            ComboBox1.Visible = True
        Else
            MainForm.OfflineDirectory = "Skipped"
            Label3.Visible = False
            Label1.Visible = False
            ComboBox1.Visible = False
        End If
    End Sub

End Class
